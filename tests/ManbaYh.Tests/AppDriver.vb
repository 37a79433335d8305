Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テストからプログラムを起動・操作する補助。JV-Linkスタブのサーバーは stubs/data の写しで、
''' 日付を今週の土日にずらしてある (ｻﾝﾌﾟﾙは2026/12/19・20の週)。
''' </summary>
Friend Module AppDriver

    ''' <summary>
    ''' Folder written into the settings as the program's root folder; it lives under the user's
    ''' temp path so tests can delete and recreate it freely.
    ''' </summary>
    Friend ReadOnly RootDir As String = Path.Combine(Path.GetTempPath(), "ManbaYhTest")
    ''' <summary>
    ''' Folder the stub treats as its server; PrepareServer rebuilds it on every call and points
    ''' JVLINK_DATA at it.
    ''' </summary>
    Friend ReadOnly ServerDir As String = Path.Combine(Path.GetTempPath(), "ManbaYhTestServer")
    Friend Const SERVICE_KEY_APP As String = "JVLink"
    ''' <summary>
    ''' Saturday of the sample data's week; Shifted moves every sample date by the gap between this
    ''' and ThisSaturday.
    ''' </summary>
    Private ReadOnly SampleSaturday As Date = #12/19/2026#
    Private ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>今週の土曜日(GetNextSCHが選ぶ日)</summary>
    Friend ReadOnly Property ThisSaturday As Date
        Get
            ' Weekday gives 1 for Sunday up to 7 for Saturday, so a Wednesday (4) adds 3 days, a
            ' Saturday adds 0, and a Sunday steps back 1 day to the Saturday just past.
            Return Today.AddDays(If(Weekday(Today) = 1, -1, 7 - Weekday(Today)))
        End Get
    End Property

    ''' <summary>ｻﾝﾌﾟﾙの日付 yyyyMMdd を今週にずらした日付文字列</summary>
    Friend Function Shifted(ByVal sampleYMD As String) As String
        ' Both ends are Saturdays at midnight, so the offset is a whole number of weeks; if
        ' ThisSaturday is 14 days after the sample Saturday, the sample Friday becomes the Friday
        ' just before ThisSaturday.
        Return Date.ParseExact(sampleYMD, "yyyyMMdd", Nothing).Add(ThisSaturday - SampleSaturday).ToString("yyyyMMdd")
    End Function

    ''' <summary>サーバー(JVLINK_DATA)を用意し、サービスキーを設定して、前回の設定を消す</summary>
    Friend Sub PrepareServer()
        Dim sample As String = Path.Combine(RepoRoot(), "stubs", "data")
        If Directory.Exists(ServerDir) Then Directory.Delete(ServerDir, True)
        For Each sFile As String In Directory.GetFiles(sample, "*", SearchOption.AllDirectories)
            Dim lines As New List(Of String)
            For Each sLine As String In File.ReadAllLines(sFile, SJIS)
                Dim b() As Byte = SJIS.GetBytes(sLine)
                ' The date sits in bytes 12 to 19 of the Shift-JIS record, so the line is cut by
                ' byte position rather than by character; a record of 19 bytes or fewer is copied
                ' unchanged.
                If b.Length > 19 Then sLine = SJIS.GetString(b, 0, 11) & Shifted(SJIS.GetString(b, 11, 8)) & SJIS.GetString(b, 19, b.Length - 19)
                lines.Add(sLine)
            Next
            ' Keeps the file's parent folder name (the data spec such as RACE) so the copy matches
            ' the folder-per-spec layout the stub reads.
            Dim dest As String = Path.Combine(ServerDir, Path.GetFileName(Path.GetDirectoryName(sFile)), Path.GetFileName(sFile))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            File.WriteAllLines(dest, lines, SJIS)
        Next
        ' Set for this process only; the stub reads the variable on each call, so it takes effect
        ' without restarting anything.
        Environment.SetEnvironmentVariable("JVLINK_DATA", ServerDir)
        ' ダウンロード済みのﾌｧｲﾙ(スタブのキャッシュ)も消して、毎回サーバーから取得させる
        Dim cache As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "JVLink", "cache")
        If Directory.Exists(cache) Then Directory.Delete(cache, True)
        ' The stub's JVOpen only checks that this key is non-empty; deleting the JVLink setting
        ' later makes it return -303.
        SaveSetting(SERVICE_KEY_APP, "Settings", "ServiceKey", "TEST-KEY")
    End Sub

    Friend Function RepoRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "stubs"))
            ' BaseDirectory ends with a separator, and GetDirectoryName of such a path returns the
            ' same folder, so the separator is trimmed first to move up one level on each pass.
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Friend ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(AppConfig).Assembly.Location), "Settings.config")
        End Get
    End Property

    ''' <summary>2回目以降の起動の設定: 1日前まで取得済み</summary>
    Friend Sub WriteSettings()
        ' Both last-fetch times are written as one day ago in yyyyMMddHHmmss; the files
        ' PrepareServer just wrote have a later write time, so the stub's JVOpen still lists them
        ' as new.
        File.WriteAllText(SettingsFile, "<?xml version=""1.0""?><Settings><JVLinkLastTime>" & Now.AddDays(-1).ToString("yyyyMMddHHmmss") &
                          "</JVLinkLastTime><JVLinkLastTimeCov>" & Now.AddDays(-1).ToString("yyyyMMddHHmmss") &
                          "</JVLinkLastTimeCov><RootDir>" & RootDir & "</RootDir></Settings>")
    End Sub

    ''' <summary>データを取得済みの2回目以降の起動</summary>
    Friend Function StartApp() As frmMain
        ' The server and service key must be ready before Start, because the program fetches
        ' through JV-Link while starting up.
        PrepareServer()
        WriteSettings()
        Return Start(New Answerer)
    End Function

    ''' <summary>起動し、起動処理の終わり(画面が有効でスプラッシュなし)まで待つ</summary>
    Friend Function Start(ByVal ans As Answerer) As frmMain
        Dim f As New frmMain
        ' The answerer's timer runs only while Show executes and again inside Pump, so dialogs
        ' raised at either point get answered.
        ans.Run(Sub() f.Show())
        ' Startup counts as finished once the main form is enabled again and no SplashScreen is
        ' open.
        Pump(Function() f.Enabled AndAlso Not OpenForm(Of SplashScreen)(), ans)
        Return f
    End Function

    ''' <summary>条件が満たされるまでメッセージを処理する</summary>
    Friend Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal ans As Answerer = Nothing)
        ' Wall-clock limit of 60 seconds, so a window nobody answers fails the test with a
        ' TimeoutException instead of hanging it.
        Dim limit As Date = Now.AddSeconds(60)
        ans?.Enable()
        Do Until done()
            If Now > limit Then Throw New TimeoutException("画面の処理が終わりません")
            ' DoEvents lets the form's own work and the answerer's timer ticks run on this thread;
            ' the short sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ans?.Disable()
    End Sub

    Friend Function OpenForm(Of T As Form)() As Boolean
        Return Application.OpenForms.OfType(Of T).Any()
    End Function

    ''' <summary>終了ボタンで閉じ、残ったスプラッシュも閉じる</summary>
    Friend Sub Finish(ByVal f As frmMain)
        ' A form the test has already closed is skipped.
        If Not f.IsDisposed Then f.btnEnd.PerformClick()
        ' ToList copies the list first because closing a form removes it from OpenForms.
        For Each s As SplashScreen In Application.OpenForms.OfType(Of SplashScreen).ToList()
            s.Close()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>ｸﾞﾘｯﾄﾞのｾﾙをﾀﾞﾌﾞﾙｸﾘｯｸする</summary>
    Friend Sub DoubleClickCell(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer)
        grid.CurrentCell = grid.Item(col, row)
        ' OnDoubleClick is protected, so it is invoked by reflection to raise the grid's
        ' DoubleClick event; CurrentCell is set first so the handler sees the intended cell.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Friend Function GridOf(ByVal page As TabPage) As scrGrid
        ' First throws when the page holds no scrGrid.
        Return page.Controls.OfType(Of scrGrid).First()
    End Function

    ''' <summary>モーダル画面(ﾒｯｾｰｼﾞﾎﾞｯｸｽ・ﾀﾞｲｱﾛｸﾞ)に答え、その見出しと文を記録する</summary>
    Friend Class Answerer
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, and modal windows keep pumping messages,
        ''' so Tick still runs while the code under test waits in a dialog.
        ''' </summary>
        Private WithEvents tmr As New Timer With {.Interval = 50}
        Private ReadOnly answer As Func(Of Form, Boolean)
        ''' <summary>
        ''' One entry per answered window: its title, a colon, then the message text or nothing.
        ''' </summary>
        Friend ReadOnly Seen As New List(Of String)

        ''' <param name="answer">答えたらTrue。Nothingまたは答えなかった画面は最初のﾎﾞﾀﾝ(はい・OK)を押す</param>
        Friend Sub New(Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
            Me.answer = answer
        End Sub

        Friend Sub Enable()
            tmr.Enabled = True
        End Sub

        Friend Sub Disable()
            tmr.Enabled = False
        End Sub

        ''' <summary>モーダル画面に答えながら動作を実行する</summary>
        Friend Sub Run(ByVal act As Action)
            ' Unlike Enable and Disable, Run keeps the timer on only for the duration of act.
            tmr.Enabled = True
            act()
            tmr.Enabled = False
        End Sub

        Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
            ' Only visible modal forms are answered; the list is copied because pressing a button
            ' can close the form.
            For Each f As Form In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                ' Text is read only from forms whose type has a non-public instance field named
                ' msgbox_text; for any other form nothing follows the colon.
                Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Seen.Add(f.Text & ":" & If(msg?.GetValue(f), ""))
                If answer Is Nothing OrElse Not answer(f) Then
                    ' The button with the lowest TabIndex is pressed; First throws if the form has
                    ' no button.
                    f.Controls.OfType(Of Button).OrderBy(Function(b) b.TabIndex).First().PerformClick()
                End If
            Next
        End Sub
    End Class

End Module
