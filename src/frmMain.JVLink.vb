' Runs the form's side of the JV-Link data session: startup, downloading and reading the stored
' and non-stored race data, real-time reads, and showing race-day tabs. At startup, LoadUntilMode
' checks settings, folders and JV-Link init, then calls ExecLoading, which opens the stored data
' through JVLinkInitLoading. When that open reports files still to download, tmrOpen polls
' JVStatus until they are done, then JVGets reads every record and saves it. JVClose refuses to
' close while tmrOpen is running, so each open first calls WaitProc to let any pending download
' finish. The flags DLFinished, DLOnly, DLModeISCov, IsReget and NextGettingMode, and the counts
' rcnt and dcnt, are shared across these methods.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>ランタイムモード</summary>
    Private Function ExecLoading(Optional ByVal GetFromTime As String = "00000000000000") As Boolean

        ' The start key is the saved last time on normal startup, or the caller's key on a re-get.
        ' A key of fourteen zeros selects the saved value.
        Dim BufLT As String
        If GetFromTime = "00000000000000" Then
            BufLT = cAppConfig.NowSettings.JVLinkLastTime
        Else
            'backgroundReget
            BufLT = GetFromTime
        End If
        ' Both stamps are read as 14-digit numbers and subtracted, so the result is a numeric gap
        ' between packed digit strings, not a true count of seconds.
        Dim ElapsedSecond As Long = CLng(Now.ToString("yyyyMMddhhmmss")) - CLng(BufLT)

        ' With no last time saved, the user is always asked before the full initial download.
        ' Otherwise the user is asked only when the gap above exceeds the threshold. Declining
        ' returns True and nothing is opened.
        If cAppConfig.JVNoLastTime = True Then
            If MessageBox.Show("JRA-VAN DataLab.初期ﾃﾞｰﾀをﾀﾞｳﾝﾛｰﾄﾞ後に起動可能です。" & vbCrLf & _
                    "これにはしばらくかかりますが、よろしいですか？", "JVLink初期ﾃﾞｰﾀ取得", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return True
            End If
        Else
            If ElapsedSecond > 300000000 Then
                If MessageBox.Show("JRA-VAN DataLab.ﾃﾞｰﾀのﾀﾞｳﾝﾛｰﾄﾞを開始します。" & vbCrLf & _
                        "これにはしばらくがかかりますが、よろしいですか？", "JVLinkﾃﾞｰﾀ取得", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return True
                End If
            End If
        End If

        ' This marks the non-stored data as the next step to fetch after the stored data finishes
        ' loading.
        NextGettingMode = GettingMode.LoadCoV

        ' JVLinkInitLoading returns True only for open codes -301, -302 and -303. Those codes end
        ' the application here. Other open failures are reported inside that call and return
        ' False.
        If JVLinkInitLoading(BufLT) Then
            MessageBox.Show("JRA-VAN JV-Linkｻｰﾋﾞｽｷｰが設定されていないと起動できません。", "起動できません", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End
        End If

    End Function


    ''' <summary>
    ''' Startup sequence for the fixed year-month mode. The order matters: settings must exist
    ''' before Init reads them, the first-run settings dialog comes before the folder check, and
    ''' JV-Link must be initialised before any data is opened.
    ''' </summary>
    Private Sub LoadUntilMode()


        ' These are created before Init because Init reads cAppConfig.NowSettings.
        cAppConfig = New AppConfig
        aDaySCH = New ArrayList

        LogOut("■■■起動■■■ 年月固定モード", Nothing)
        Init()

        Me.Text = cAppConfig.AppText & " :U Ver." & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
        Me.Show()
        ' The splash is shown after the main form so it can be brought to the front over it during
        ' loading.
        frmSplash = New SplashScreen
        frmSplash.Show()
        frmSplash.Refresh()
        frmSplash.BringToFront()

        '試用期間チェック
        If System.DateTime.Compare(Today, CDate("2007/03/31")) > 0 Then

            ' When the trial period has ended, every menu button except btnEnd is disabled and
            ' startup stops here, so no data is loaded.
            MessageBox.Show("試用期間が切れています", "試用期間切れ", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○試用期間が切れています。Me.barLabelShare.Text=" & barLabelShare.Text, Nothing)

            For Each c As Control In pnlMenu.Controls
                If TypeOf (c) Is Button Then
                    If c.Name <> "btnEnd" Then c.Enabled = False
                End If
            Next

            Exit Sub
        Else
            barLabelShare.Text = "試用期間は2007/03/31までです。"
        End If


        ' On first run the settings dialog receives the JV-Link control. Cancelling ends the
        ' application without saving settings.
        If cAppConfig.IsFirstExec Then

            '初期起動
            LogOut("○アプリ初期起動。", Nothing)

            With frmSetting
                .JVLink = JVLink
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.Cancel Then

                    cAppConfig.DontSaveSettings = True
                    End
                End If
            End With

        End If

        'Dir環境チェック
        If cAppConfig.CheckDirs() Then
            LogOut("○フォルダ環境チェックでエラーのため、終了", Nothing)
            ' DontSaveSettings is set before every End in this method, so a failed startup does
            ' not write partial settings.
            cAppConfig.DontSaveSettings = True
            End
        End If


        ' A failed JVInit is fatal only on first run. On later runs its result is ignored and
        ' loading continues.
        If cAppConfig.IsFirstExec Then
            '初期起動
            If JVIniting() Then
                frmSplash.Hide()
                Me.BringToFront()
                LogOut("○JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", Nothing)
                MessageBox.Show("JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", "起動できません", MessageBoxButtons.OK, MessageBoxIcon.Hand)

                cAppConfig.DontSaveSettings = True
                End
            End If
        Else
            '初期起動ではない
            JVIniting()
        End If

        ' The form stays disabled while data loads. Nothing in this method re-enables it.
        Me.Enabled = False

        barHelp.Text = "起動用のﾃﾞｰﾀを取得しています。[蓄積差分ﾃﾞｰﾀ]"
        NextGettingMode = GettingMode.LoadNone
        frmSplash.BringToFront()

        IsReget = False
        ' A True result means the user declined the download. The app cannot start without the
        ' data, so it exits.
        If ExecLoading("00000000000000") Then
            frmSplash.Hide()
            LogOut("○JVLinkInitLoadingで実行ｷｬﾝｾﾙ", Nothing)
            MessageBox.Show("初期ﾃﾞｰﾀをﾀﾞｳﾝﾛｰﾄﾞしないと起動できません。", "起動できません", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            cAppConfig.DontSaveSettings = True
            End
        End If

    End Sub

    ''' <summary>
    ''' Restores the saved window bounds, clears both tab strips, and sets tooltips and sort-menu
    ''' captions. A zero saved height or width means no size was ever stored, so the designer size
    ''' is kept.
    ''' </summary>
    Private Sub Init()
        Dim ns As Settings = cAppConfig.NowSettings
        '初期起動でもメインウインドウを開いた後なら、寸法情報がある

        If ns.MainHeight = 0 Or ns.MainWidth = 0 Then

        Else
            Me.Top = CInt(ns.MainTop)
            Me.Left = CInt(ns.MainLeft)
            Me.Height = CInt(ns.MainHeight)
            Me.Width = CInt(ns.MainWidth)
        End If

        tabDays.TabPages.Clear()
        tabRaces.TabPages.Clear()

        TabDaysHideOrDisp(False)

        tipMain.SetToolTip(btnThisWeek, "今週開催の開催ｽｹｼﾞｭｰﾙを表示します。")
        tipMain.SetToolTip(btnDays, "開催日を選択しての開催ｽｹｼﾞｭｰﾙを表示します。")
        tipMain.SetToolTip(btnEnd, cAppConfig.AppText & "を終了します。")
        tipMain.SetToolTip(btnReget, "JRA-VAN DataLab.ﾃﾞｰﾀを再取得します。")
        tipMain.SetToolTip(btnJVSetKey, "JRA-VAN JV-Link設定画面を開きます。")
        tipMain.SetToolTip(btnDaysHide, "開催日ｽｹｼﾞｭｰﾙﾀﾌﾞの表示/非表示を切り替えます。")
        tipMain.SetToolTip(tabDays, "開催日ﾀﾌﾞを閉じるﾒﾆｭｰは右ｸﾘｯｸで開きます。")
        tipMain.SetToolTip(tabRaces, "ﾚｰｽ情報ﾀﾌﾞを閉じるﾒﾆｭｰは右ｸﾘｯｸで開きます。")

        ' Each sort menu caption joins its radio button's text with the group caption, so the menu
        ' matches the radio labels.
        SortModeDefault.Text = rbtnSortDefault.Text & "で" & grpSort.Text
        SortModeMining.Text = rbtnMining.Text & "で" & grpSort.Text
        SortModeNo.Text = rbtnNo.Text & "で" & grpSort.Text

        SortModeSkill.Text = rbtnSkill.Text & "で" & grpSort.Text

        '丸秘は消す
        SortModeMining.Visible = False
        rbtnMining.Visible = False
        ClearHRLabels()
        btnRangeKey.Visible = False
    End Sub


    '初期起動時の取得モード

    ''' <summary> JV-Linkを初期化してｹﾞｯﾄする </summary>
    Private Function JVLinkInitLoading(ByVal FromTime As String) As Boolean

        ' Opens the stored race and schedule data from FromTime. It returns True only for open
        ' codes -301, -302 and -303, so the caller can treat them as fatal. Other failures and
        ' exceptions raise EndJVGetting or CancelJVGetting and return False.
        LogOut("○JVData非同期取得", Nothing)

        ' WaitProc must run before JVClose, because JVClose does nothing while tmrOpen is enabled.
        WaitProc()
        Call JVClose("JVLinkInitLoading - Init")

        Dim rtn As Long
        Dim LastTime As String

        Try

            DLModeISCov = False

            Dim Dataspec As String = "RACEYSCH"

            LogOut("JVLink.JVOpen dataspec=" & Dataspec & " JVLinkLastTime=" & FromTime, Nothing)

            ' JVOpen fills rcnt, dcnt and LastTime by reference. dcnt is the number of files still
            ' to download, and the tick handler compares against it.
            rtn = JVLink.JVOpen(Dataspec, FromTime, 1, rcnt, dcnt, LastTime)

            LogOut("└rtn=" & rtn & " rcnt=" & rcnt & " dcnt=" & dcnt & " LastTime=" & LastTime, Nothing)

            DLFinished = False

            If rtn < 0 Then
                If rtn = -301 Or rtn = -302 Or rtn = -303 Then
                    Call modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVOpen)
                    Call JVClose("JVLinkInitLoading rtn = -301 Or rtn = -302 Or rtn = -303 ")
                    Return True
                End If

                Call modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVOpen)

                Call JVClose("JVLinkInitLoading rtn = " & rtn)
                RaiseEvent EndJVGetting()
            Else

                barProg.Visible = True
                ' The new last time is saved as soon as the open succeeds, before any record is
                ' read.
                cAppConfig.NowSettings.JVLinkLastTime = LastTime

                ' With nothing to download, records are read and closed at once. Otherwise tmrOpen
                ' tracks the download, and btnDays stays disabled until it completes.
                If dcnt = 0 Then
                    barProg.Maximum = 100
                    barProg.Value = barProg.Maximum
                    barLabelProg.Text = "DataLab.ﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞ完了"
                    DLFinished = True

                    barProg.Value = 0
                    barProg.Visible = False

                    JVGets()
                    Call JVClose("JVLinkInitLoading dcnt=" & dcnt)
                Else
                    barLabelProg.Text = "DataLab.ﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞ中..."
                    barProg.Maximum = CInt(dcnt)
                    DLOnly = True
                    LogOut("○JVLinkIniLoading tmrOpenをOn", Nothing)
                    tmrOpen.Enabled = True
                    btnDays.Enabled = False
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JVLink初期ﾃﾞｰﾀ取得ｴﾗｰ", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○JVLink初期ﾃﾞｰﾀ取得に失敗", ex.Message)

            Call JVClose("JVLinkInitLoading - Exception")
            RaiseEvent CancelJVGetting()

        Finally
        End Try

    End Function

    ''' <summary> ﾀﾞｳﾝﾛｰﾄﾞの進捗。全ﾌｧｲﾙのﾀﾞｳﾝﾛｰﾄﾞ後に読込み、JV-Linkを閉じる </summary>
    Private Sub tmrOpen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrOpen.Tick
        ' Polls the download started by an open. JVStatus returns the number of files downloaded
        ' so far, or a negative error code. Example: with dcnt = 40 and JVStatus = 25, the bar
        ' shows 25 of 40; once it reaches 40, reading starts.
        Try
            Dim rtn As Long = JVLink.JVStatus()
            If rtn < 0 Then
                ' On an error the timer stops, so polling ends. Only the error is shown here.
                tmrOpen.Enabled = False
                Call modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVStatus)
            ElseIf rtn < dcnt Then
                barProg.Value = CInt(rtn)
                barLabelProg.Text = "DataLab.ﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞ中...(" & rtn & "/" & dcnt & ")"
            Else
                ' The timer is disabled before JVGets and JVClose. Because JVClose skips closing
                ' while tmrOpen is enabled, the order matters.
                tmrOpen.Enabled = False
                btnDays.Enabled = True
                barProg.Value = 0
                barProg.Visible = False
                barLabelProg.Text = "DataLab.ﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞ完了"
                DLFinished = True

                JVGets()
                Call JVClose("tmrOpen_Tick dcnt=" & dcnt)
            End If
        Catch ex As Exception
            tmrOpen.Enabled = False
            MessageBox.Show(ex.Message, "JVLinkﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞｴﾗｰ", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○JVLinkﾃﾞｰﾀﾀﾞｳﾝﾛｰﾄﾞに失敗", ex.Message)

            Call JVClose("tmrOpen_Tick - Exception")
            RaiseEvent CancelJVGetting()
        End Try
    End Sub

    ''' <summary>
    ''' Pumps UI messages until tmrOpen turns itself off, meaning any earlier download has been read
    ''' and closed. If no download is running, it returns at once.
    ''' </summary>
    Private Sub WaitProc()
        '前回の処理が完了するまで待つ
        Do Until Me.tmrOpen.Enabled = False
            Application.DoEvents()
        Loop
    End Sub


    ''' <summary> JV-Linkを初期化してｹﾞｯﾄする </summary>
    Private Sub JVLinkInitLoadingCov()

        ' Same flow as JVLinkInitLoading, but for the non-stored data. It sets DLModeISCov so the
        ' save step knows which kind of data it holds, and it keeps its own last time in
        ' JVLinkLastTimeCov.
        LogOut("○JVData非同期取得Cov", Nothing)

        WaitProc()
        Call JVClose("JVLinkInitLoadingCov - Init")

        barHelp.Text = "起動用のﾃﾞｰﾀを取得しています。[非蓄積ﾃﾞｰﾀ]"
        Dim rtn As Long
        Dim LastTimeCov As String
        Dim StartKey As String
        Try

            DLModeISCov = True

            Dim Dataspec As String = "RACERCOV"

            ' On a re-get the chosen start key is reused. Otherwise the saved non-stored last time
            ' is used. A missing key falls back to fourteen zeros on either path.
            If IsReget Then
                StartKey = mRegetFromTime
            Else
                StartKey = cAppConfig.NowSettings.JVLinkLastTimeCov
                If StartKey Is Nothing Then StartKey = "00000000000000"
            End If

            If StartKey Is Nothing Then StartKey = "00000000000000"

            LogOut("JVLink.JVOpen dataspec=" & Dataspec & " JVLinkLastTimeCov=" & StartKey, Nothing)
            ' This open uses option 2, where the stored-data open uses option 1.
            rtn = JVLink.JVOpen(Dataspec, StartKey, 2, rcnt, dcnt, LastTimeCov)

            LogOut("└rtn=" & rtn & " rcnt=" & rcnt & " dcnt=" & dcnt & " LastTime=" & LastTimeCov, Nothing)

            DLFinished = False

            If rtn < 0 Then
                modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVOpen)

                Call JVClose("JVLinkInitLoadingCov rtn=" & rtn)
                RaiseEvent EndJVGetting()
            Else

                barProg.Visible = True
                cAppConfig.NowSettings.JVLinkLastTimeCov = LastTimeCov

                If dcnt = 0 Then
                    barProg.Maximum = 100
                    barProg.Value = barProg.Maximum
                    barLabelProg.Text = "DataLab.ﾃﾞｰﾀ非蓄積ﾀﾞｳﾝﾛｰﾄﾞ完了"
                    DLFinished = True

                    barProg.Value = 0
                    barProg.Visible = False

                    JVGets()
                    Call JVClose("JVLinkInitLoadingCov dnct=" & dcnt)
                Else
                    barLabelProg.Text = "DataLab.ﾃﾞｰﾀ非蓄積ﾀﾞｳﾝﾛｰﾄﾞ中..."
                    barProg.Maximum = CInt(dcnt)
                    DLOnly = True
                    LogOut("○JVLinkIniLoadingCov tmrOpenをOn", Nothing)
                    tmrOpen.Enabled = True
                    btnDays.Enabled = False
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JVLink初期Covﾃﾞｰﾀ取得ｴﾗｰ", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○JVLink初期Covﾃﾞｰﾀ取得に失敗", ex.Message)

            Call JVClose("JVLinkInitLoadingCov Exception")
            RaiseEvent CancelJVGetting()

        Finally

        End Try

    End Sub


    ''' <summary>
    ''' Opens real-time data for DSpec and DayKey. No download count is returned, so the records are
    ''' read straight away without tmrOpen.
    ''' </summary>
    Private Sub JVRTOpenAndGets(ByVal DSpec As String, ByVal DayKey As String)

        Try

            WaitProc()
            Call JVClose("JVRTOpenAndGets - Init")

            LogOut("JVLink.JVRTOpen dataspec=" & DSpec & " DayKey=" & DayKey, Nothing)
            Dim rtn As Long = JVLink.JVRTOpen(DSpec, DayKey)
            LogOut("└rtn=" & rtn, Nothing)

            DLFinished = False

            If rtn < 0 Then
                Call modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVRTOpen)
                Call JVClose("JVRTOpenAndGets rtn =" & rtn)

                RaiseEvent EndJVGetting()
            Else

                barProg.Visible = True
                barProg.Maximum = 100
                barProg.Value = barProg.Maximum
                barLabelProg.Text = "DataLab.ﾃﾞｰﾀRTﾀﾞｳﾝﾛｰﾄﾞ完了"
                DLFinished = True


                barProg.Value = 0
                barProg.Visible = False
                JVGets()
                Call JVClose("JVRTOpenAndGets rtn =" & rtn)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "JVLink初期RTﾃﾞｰﾀ取得ｴﾗｰ", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○JVLink初期RTﾃﾞｰﾀ取得に失敗", ex.Message)

            Call JVClose("JVRTOpenAndGets -Exception")
            RaiseEvent CancelJVGetting()

        Finally

        End Try

    End Sub


    ''' <summary> JV-Linkの初期化 </summary>
    ''' <returns>True→失敗</returns>
    Private Function JVIniting() As Boolean
        ' Returns True on failure: any non-zero JVInit result.
        Dim rtn As Long = JVLink.JVInit(SID_SW)
        LogOut("JVLink.JVInit rtn=" & rtn, Nothing)
        Return rtn <> 0
    End Function

    ''' <summary>
    ''' Every close is logged with its reason, even when it is skipped. While tmrOpen is enabled,
    ''' the open handle belongs to the download in progress and must stay open until the tick
    ''' handler reads it.
    ''' </summary>
    Private Sub JVClose(ByVal Reason As String)
        LogOut("JVLink.JVClose " & Reason, Nothing)
        'ﾀﾞｳﾝﾛｰﾄﾞ中なのは次のJVLink処理が開いたものなので閉じない
        If tmrOpen.Enabled Then Exit Sub
        JVLink.JVClose()
    End Sub

    ''' <summary> 開いているJV-Linkの全ﾚｺｰﾄﾞを読込み、ﾛｰｶﾙに保存して次のJVLink処理へ </summary>
    Private Sub JVGets()
        ' Reads every record from the open JV-Link stream into a new JVReadData, sorted by the
        ' two-letter record type. Then it saves the data and raises EndJVGetting. This runs even
        ' when a read error stops the loop early, in which case ErrGetting is True.
        Dim rtn As Long
        Dim buff As String
        Dim size As Integer
        Dim fname As String

        ErrGetting = False
        JVNowRead = New JVReadData
        Do
            ' JVRead fills buff, size and fname by reference. A positive return is a record, 0 is
            ' the end of all files, -1 is a file change, and -3 means the data is still
            ' downloading.
            rtn = JVLink.JVRead(buff, size, fname)
            Select Case rtn
                Case Is > 0
                    'ﾚｺｰﾄﾞ種別ごとに格納
                    Select Case buff.Substring(0, 2)
                        Case "YS" : JVNowRead.YS.Add(New JV_YS(buff))
                        Case "RA" : JVNowRead.RA.Add(New JV_RA(buff))
                        Case "SE" : JVNowRead.SE.Add(New JV_SE(buff))
                        Case "HR" : JVNowRead.HR.Add(New JV_HR(buff))
                        Case "DM" : JVNowRead.DM.Add(New JV_DM(buff))
                    End Select
                Case -1
                    'ﾌｧｲﾙの切り替わり
                Case -3
                    'ﾀﾞｳﾝﾛｰﾄﾞ中
                    Application.DoEvents()
                Case 0
                    '全ﾌｧｲﾙ読込終了
                    Exit Do
                Case Else
                    ErrGetting = True
                    LogOut("○JVLink.JVRead rtn=" & rtn & " " & modJVErr.ShowJVErr(rtn, modJVErr.CallFunction.FromJVGets), Nothing)
                    Exit Do
            End Select
        Loop

        ' The progress bar and label are passed in so the save can report its own progress.
        JVNowRead.SaveDataLab(barProg, barLabelProg, DLModeISCov)
        RaiseEvent EndJVGetting()
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Sub btnJVSetKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJVSetKey.Click
        ' Opens JV-Link's own settings dialog, where the service key is set.
        JVLink.JVSetUIProperties()
    End Sub

    ''' <summary>
    ''' 期間を選んでDataLab.ﾃﾞｰﾀを再取得する
    ''' </summary>
    Private Sub btnReget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReget.Click
        ' Re-fetches data from a chosen day. The key is that day at midnight in yyyyMMdd000000
        ' form. IsReget makes the later non-stored open reuse the same key.
        With frmDayRange
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            LogOut("○DataLab.再取得 DatFrom=" & .DatFrom.ToString("yyyyMMdd"), Nothing)
            Me.Enabled = False
            barHelp.Text = "DataLab.ﾃﾞｰﾀを再取得しています。[蓄積差分ﾃﾞｰﾀ]"
            NextGettingMode = GettingMode.LoadNone

            IsReget = True
            mRegetFromTime = .DatFrom.ToString("yyyyMMdd") & "000000"
            ' Only a declined prompt re-enables the form here. On success the form stays disabled
            ' while loading runs.
            If ExecLoading(mRegetFromTime) Then
                '取得しない
                barHelp.Text = Nothing
                Me.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' 開催日を選択するＦｏｒｍを開く
    ''' </summary>
    Private Sub btnDays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDays.Click

        'ﾀﾌﾞの追加
        With frmDaysSelect

            .ShowDialog()
            Select Case .DialogResult
                Case Windows.Forms.DialogResult.OK
                    'ﾀﾌﾞ新規追加
                    Me.Enabled = False
                    Me.Cursor = Cursors.WaitCursor


                    ' Each selected day becomes a new tab. The form is disabled while the tabs are
                    ' built.
                    ShowDayTab(frmDaysSelect.rtnDays)

                    Me.Cursor = Cursors.Default
                    Me.Enabled = True

                Case Windows.Forms.DialogResult.Cancel
            End Select
        End With
    End Sub
    ''' <summary>開催日を表示するﾀﾌﾞを表示する</summary>
    Private Sub ShowDayTab(ByVal rtnDays As ArrayList)
        ' Builds one tab per selected day and selects the last tab added. A Nothing list adds no
        ' tabs. The list is first joined into a log line, for example " 選択開催日数=2 開催日=d1,d2".
        Me.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim Buf As String
        Dim cDSch As DaySchedule
        Try

            barHelp.Text = "開催日情報を開いています。"

            If Not (rtnDays Is Nothing) Then

                Buf &= " 選択開催日数=" & rtnDays.Count
                Buf &= " 開催日="
                For i = 0 To rtnDays.Count - 1
                    cDSch = rtnDays(i)
                    Buf &= cDSch.YMD
                    If i <> rtnDays.Count - 1 Then
                        Buf &= ","
                    End If
                Next

                LogOut("○開催日選択" & Buf, Nothing)


                For i = 0 To rtnDays.Count - 1
                    cDSch = rtnDays(i)
                    ShowDaySchedule(cDSch)
                Next


                tabDays.SelectedIndex = tabDays.TabCount - 1
                TabDaysHideOrDisp(False)
            End If
        Catch ex As Exception
            ' i and Buf are logged to show how far the loop got before the exception.
            LogOut("○ShowDayTab i=" & i & " Buf=" & Buf, ex.Message)
        Finally
            barHelp.Text = ""
        End Try

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>開催日をｸﾞﾘｯﾄﾞに追加</summary>
    ''' <param name="cDSch">開催日(ﾀｲﾄﾙ)</param>
    Private Sub ShowDaySchedule(ByVal cDSch As DaySchedule)


        ' Adds a tab with a grid for one race day. The grid has one column per course and one row
        ' per race number. The JV_RA behind each cell is kept in a 2-D array in the grid's Tag,
        ' indexed (race number - 1, column), so a double-click on a cell can find its race.
        Dim i As Integer

        Dim grdNewDay As New scrGrid


        Dim newTab As New TabPage

        '開催情報を取得する
        Dim aReturn As ArrayList = GetRAs(cDSch.YMD)

        Try
            'ﾀｲﾄﾙ
            Me.SuspendLayout()
            CType(grdNewDay, System.ComponentModel.ISupportInitialize).BeginInit()
            newTab.Controls.Add(grdNewDay)
            CType(grdNewDay, System.ComponentModel.ISupportInitialize).EndInit()
            tabDays.TabPages.Add(newTab)
            Me.ResumeLayout(False)

            ' The tab caption is the short date, and the tab's Tag holds the DaySchedule so tab
            ' handlers can recover the day.
            newTab.Text = cDSch.YMD.ToString("M/d(ddd)")
            newTab.Tag = cDSch


            AddHandler newTab.Click, AddressOf tabDay_Click
            AddHandler grdNewDay.DoubleClick, AddressOf grdDay_DblClick

            tipMain.SetToolTip(grdNewDay, "ﾀﾞﾌﾞﾙｸﾘｯｸでﾚｰｽの詳細画面を開きます。")
        Catch ex As Exception
            LogOut("○ShowDaySchedule TabPages cDSch.YMD=" & cDSch.YMD, ex.Message)
        End Try

        Try
            With grdNewDay
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect

                For i = 0 To .ColumnCount - 1
                    .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False

                .SuspendLayout()
                .RowHeadersVisible = False
                .ReadOnly = True
                .GridColor = .BackColor
                .Dock = DockStyle.Fill

                .Font = New System.Drawing.Font("ＭＳ ゴシック", 10)

                Dim arr(,) As JV_RA
                Dim RA As JV_RA
                Dim Info As JVData.RECORD_COMMON

                Dim rno As Integer
                Dim c As Integer

                If aReturn.Count > 0 Then
                    ' The column count comes from aYSs, and the headers from CorCaptionArrs.
                    .ColumnCount = cDSch.aYSs.Count

                    For c = 0 To cDSch.CorCaptionArrs.Count - 1
                        .Columns(c).HeaderText = cDSch.CorCaptionArrs(c)
                        .Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                    Next

                    ' Twelve rows are fixed. Each race goes to row RaceNo - 1, in the column that
                    ' GetCol returns for its course.
                    .RowCount = 12 'ﾚｰｽ数

                    ReDim Preserve arr(.RowCount - 1, .ColumnCount - 1)
                    For i = 0 To aReturn.Count - 1

                        RA = aReturn.Item(i)
                        Info = RA.Info

                        rno = Info.RaceNo
                        c = cDSch.GetCol(Info.Cor)

                        grdNewDay.Item(c, rno - 1).Value = GetRaceName(RA)
                        .Rows(rno - 1).Height = 35
                        '改行あり
                        .Columns(c).DefaultCellStyle.WrapMode = DataGridViewTriState.True

                        arr(rno - 1, c) = RA

                    Next

                    .Tag = arr
                Else
                    ' With no races for the day, a single cell shows a message pointing to the
                    ' re-get button.
                    .RowCount = 1
                    .ColumnCount = 1
                    grdNewDay.Item(0, 0).Value = "ﾚｰｽ情報が存在しません。起動時にJVLinkのｴﾗｰが発生した場合は、" & btnReget.Text & "を実行すると解消されることがあります。"
                End If

                ' The columns split the grid width, minus 20, evenly. Example: width 620 with 3
                ' columns gives (620 - 20) / 3 = 200 each.
                Dim NewWidth As Integer = CInt(((.Width) - 20) / .ColumnCount)
                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = NewWidth
                Next

            End With
        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ情報の表示に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ情報の表示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            LogOut("○ShowDaySchedule grdNewDay cDSch.YMD=" & cDSch.YMD, ex.Message)
        Finally
            ' Runs even after an error, so the grid is always made visible and its layout resumed.
            grdNewDay.Visible = True
            grdNewDay.ResumeLayout()
        End Try

    End Sub

End Class
