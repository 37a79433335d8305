Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Holds application settings, trial status and the data-folder layout. The constructor order
''' matters: GetConfig must fill InitCanSelectDays before ReadSettings uses it, and ReadSettings
''' replaces the NowSettings created just before it. Every directory property derives from
''' NowSettings.RootDir, so those properties are only meaningful after construction.
''' </summary>
Public Class AppConfig
    ''' <summary>
    ''' LOCALE and TIMERES are bare file names, so opening them resolves against the process's
    ''' current directory, while IsOKLocaleFile checks their existence in the assembly's directory.
    ''' </summary>
    Private Const LOCALE As String = "Locale.config"
    Private Const TIMERES As String = "ManbaYh.res"
    Private Const SETTING_FILE As String = "Settings.config"
    ''' <summary>
    ''' Trial length used by IsOKLocaleFile; IsOKReg adds its own literal 30 days when computing
    ''' ShareEndYMD.
    ''' </summary>
    Private Const FREE_DAYS As Integer = 30
    ''' <summary>
    ''' Registry location read and written through the VB GetSetting and SaveSetting functions,
    ''' which keep values under the current user's VB and VBA Program Settings key.
    ''' </summary>
    Private Const REG_APP As String = "ManbaYh"
    Private Const REG_SECTION As String = "Share"
    Private Const REG_KEY_RANGE_KEY As String = "RangeKey"
    Private Const REG_KEY_SHAREENDYMD As String = "ShareEndYMD"

    ''' <summary>
    ''' Replaced wholesale by ReadSettings and written out by SaveSettings; its RootDir is the base
    ''' of every log and data path below.
    ''' </summary>
    Public NowSettings As Settings

    Public Enum SharedStatus As Byte
        DAYS30_OK
        KEY_NG
        KEY_OK
        DAYS30_NG
    End Enum

    Private _SharedOK As SharedStatus
    Private _AppText, _AppID As String
    Private _FreeDays As Integer
    Private _InitCanSelectDays, _LogCount, _InitLoad As Long
    ''' <summary>
    ''' Set by ReadSettings when no usable last fetch time was loaded; CheckDirs combines it with
    ''' _IsFirstExec to decide whether to wipe and rebuild the data folders.
    ''' </summary>
    Private _JVNoLastTime As Boolean

    Public Sub New()
        'ConfigファイルよりApp情報を取得
        GetConfig()
        'CurrentDirより Settings.config を取得する
        NowSettings = New Settings
        IsOKReg()
        ReadSettings()
    End Sub
    Public ReadOnly Property SharedOK() As SharedStatus
        Get
            Return _SharedOK
        End Get
    End Property
    Public ReadOnly Property AppText() As String
        Get
            Return _AppText
        End Get
    End Property
    Public ReadOnly Property AppID() As String
        Get
            Return _AppID
        End Get
    End Property
    Public ReadOnly Property FreeDays() As Integer
        Get
            Return _FreeDays
        End Get
    End Property
    Public ReadOnly Property InitCanSelectDays() As Long
        Get
            Return _InitCanSelectDays
        End Get
    End Property
    Public Property JVNoLastTime() As Boolean
        Get
            Return _JVNoLastTime
        End Get
        Set(ByVal Value As Boolean)
            _JVNoLastTime = Value
        End Set
    End Property
    Public ReadOnly Property Log() As String
        Get
            ' Gives a name such as RootDir\log\appOpeYYYYMMDD.log; KillOldLog parses this date
            ' stamp back out to judge a file's age.
            Return Path.Combine(NowSettings.RootDir, "log\" & "appOpe" & Today.ToString("yyyyMMdd") & ".log")
        End Get
    End Property
    Public ReadOnly Property OldLog(ByVal Index As Long) As String
        Get
            ' Numbered rotation slot: Format pads the index to two digits, so index 3 gives
            ' appOpe03.log.
            Return Path.Combine(NowSettings.RootDir, "log\" & "appOpe" & Format(Index, "00") & ".log")
        End Get
    End Property
    Public ReadOnly Property LogCount()
        Get
            Return _LogCount
        End Get
    End Property
    Public ReadOnly Property InitLoad()
        Get
            Return _InitLoad
        End Get
    End Property
    ''' <summary>
    ''' IsOKLocaleFile sets it from whether the start-date file existed, and ReadSettings forces it
    ''' True whenever it falls back to a default last fetch time.
    ''' </summary>
    Private _IsFirstExec As Boolean
    Public ReadOnly Property IsFirstExec() As Boolean
        Get
            Return _IsFirstExec
        End Get
    End Property
    Public ReadOnly Property DataDir() As String
        Get
            Return Path.Combine((Path.Combine(NowSettings.RootDir, "DataLab")), "RACE")
        End Get
    End Property
    Public ReadOnly Property LogDir() As String
        Get
            Return Path.Combine((NowSettings.RootDir), "log")
        End Get
    End Property
    Public ReadOnly Property YSDir() As String
        Get
            Return Path.Combine(DataDir, "YS")
        End Get
    End Property
    Public ReadOnly Property SEDir() As String
        Get
            Return Path.Combine(DataDir, "SE")
        End Get
    End Property
    Public ReadOnly Property RADir() As String
        Get
            Return Path.Combine(DataDir, "RA")
        End Get
    End Property
    Public ReadOnly Property HRDir() As String
        Get
            Return Path.Combine(DataDir, "HR")
        End Get
    End Property
    Public ReadOnly Property JVOldLastTime() As String
        Get
            Return _JVOldLastTime.PadLeft(14, CChar("0"))
        End Get
    End Property
    Public ReadOnly Property TCOVDir() As String
        Get
            Return Path.Combine(Path.Combine((NowSettings.RootDir), "DataLab"), "TCOV")
        End Get
    End Property
    Public ReadOnly Property RCOVDir() As String
        Get
            Return Path.Combine(Path.Combine((NowSettings.RootDir), "DataLab"), "RCOV")
        End Get
    End Property
    Public ReadOnly Property p0B12Dir() As String
        Get
            Return Path.Combine(Path.Combine((NowSettings.RootDir), "DataLab"), "0B12")
        End Get
    End Property
    Public ReadOnly Property p0B13Dir() As String
        Get
            Return Path.Combine(Path.Combine((NowSettings.RootDir), "DataLab"), "0B13")
        End Get
    End Property
    Public ReadOnly Property YS_RCOVDir() As String
        Get
            Return Path.Combine(RCOVDir, "YS")
        End Get
    End Property
    Public ReadOnly Property SE_RCOVDir() As String
        Get
            ' Resolves under DataDir rather than RCOVDir, giving the same folder as SEDir;
            ' RA_RCOVDir, HR_RCOVDir, SE_0B12Dir and RA_0B12Dir likewise resolve to RACE
            ' subfolders.
            Return Path.Combine(DataDir, "SE")
        End Get
    End Property
    Public ReadOnly Property SEINDEX_RCOVDir() As String
        Get
            Return Path.Combine(RCOVDir, "SEINDEX")
        End Get
    End Property
    Public ReadOnly Property RA_RCOVDir() As String
        Get
            Return Path.Combine(DataDir, "RA")
        End Get
    End Property
    Public ReadOnly Property HR_RCOVDir() As String
        Get
            Return Path.Combine(DataDir, "HR")
        End Get
    End Property
    Public ReadOnly Property SE_0B12Dir() As String
        Get
            Return Path.Combine(DataDir, "SE")
        End Get
    End Property
    Public ReadOnly Property RA_0B12Dir() As String
        Get
            Return Path.Combine(DataDir, "RA")
        End Get
    End Property
    Public ReadOnly Property DM_0B13Dir() As String
        Get
            Return Path.Combine(p0B13Dir, "DM")
        End Get
    End Property

    ''' <summary>
    ''' Overwrites the hidden start-date file with DES-encrypted text. The hidden attribute is
    ''' cleared first because StreamWriter cannot overwrite a hidden file, then restored; errors are
    ''' logged, not raised.
    ''' </summary>
    Public Sub SetResFile(ByVal sBuf As String)
        Try
            HiddenOrShowFile(TIMERES, False)
            Using writer As StreamWriter = New StreamWriter(TIMERES, False, System.Text.Encoding.GetEncoding("utf-8"))
                sBuf = DES.EncryptByDES(sBuf)
                writer.Write(sBuf)
                writer.Close()
            End Using
            HiddenOrShowFile(TIMERES, True)
        Catch ex As Exception
            LogOut("SetResFile", ex.Message)
        End Try
    End Sub
    '設定を保存しない場合
    Private _DontSaveSettings As Boolean
    Public Property DontSaveSettings() As Boolean
        Get
            Return _DontSaveSettings
        End Get
        Set(ByVal Value As Boolean)
            _DontSaveSettings = Value
        End Set
    End Property
    '取得するデータの期間
    Private _YMDFrom, _YMDTo As String
    ''' <summary>
    ''' The decrypted key holds two yyyyMMdd dates back to back: characters 0-7 are the start and
    ''' 8-15 the end. Any decryption error or shorter text yields Nothing.
    ''' </summary>
    Public ReadOnly Property YMDFrom() As String
        Get
            Try
                ' A Nothing or empty key counts as absent, because VB string comparison treats
                ' Nothing and "" as equal.
                If _RangeKey <> Nothing Then
                    Dim sBuf As String = DES.DecryptByDES(_RangeKey)
                    Return sBuf.Substring(0, 8)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property YMDTo() As String
        Get
            Try
                If _RangeKey <> Nothing Then
                    Dim sBuf As String = DES.DecryptByDES(_RangeKey)
                    Return sBuf.Substring(8, 8)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' True only when today lies within the decrypted range, inclusive at both ends. Comparing
    ''' yyyyMMdd strings works because equal-width digit strings sort in date order.
    ''' </summary>
    Public ReadOnly Property IsOKRangeToday() As Boolean
        Get
            If YMDFrom = Nothing Or YMDTo = Nothing Then
                Return False
            End If
            If YMDFrom <= Today.ToString("yyyyMMdd") And Today.ToString("yyyyMMdd") <= YMDTo Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private _RangeKey As String
    ''' <summary>
    ''' Holds the key exactly as stored in the registry, still encrypted; YMDFrom and YMDTo decrypt
    ''' it on demand, and SetRegRangeKey writes it back unchanged.
    ''' </summary>
    Public Property RangeKey() As String
        Get
            Return _RangeKey
        End Get
        Set(ByVal Value As String)
            _RangeKey = Value
        End Set
    End Property

    Private _ShareEndYMD As String
    ''' <summary>
    ''' Plain yyyyMMdd text filled by IsOKReg; assigning it does not touch the registry.
    ''' </summary>
    Public Property ShareEndYMD() As String
        Get
            Return _ShareEndYMD
        End Get
        Set(ByVal Value As String)
            _ShareEndYMD = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads appSettings once at construction; a non-numeric InitCanSelectDays, LogCount or
    ''' InitLoad makes CLng throw out of the constructor.
    ''' </summary>
    Private Sub GetConfig()
        _AppText = System.Configuration.ConfigurationSettings.AppSettings("AppText")
        _AppID = System.Configuration.ConfigurationSettings.AppSettings("AppID")
        _InitCanSelectDays = CLng(System.Configuration.ConfigurationSettings.AppSettings("InitCanSelectDays"))
        _LogCount = CLng(System.Configuration.ConfigurationSettings.AppSettings("LogCount"))
        _InitLoad = CLng(System.Configuration.ConfigurationSettings.AppSettings("InitLoad"))
    End Sub
    Private _JVOldLastTime As String      '復旧時にはりつける

    ''' <summary>
    ''' Returns True when startup should stop, either because the user declined the rebuild or
    ''' because a folder could not be prepared. On success it falls through to False, the default
    ''' for a Boolean function.
    ''' </summary>
    Public Function CheckDirs() As Boolean
        Try
            ' On a non-first run with no valid last fetch time, every data tree is discarded so
            ' the data is fetched again. The confirmation only appears if DataDir or RCOVDir
            ' already exists.
            If JVNoLastTime = True And _IsFirstExec = False Then
                If Directory.Exists(DataDir) = True Or Directory.Exists(RCOVDir) = True Then
                    If MessageBox.Show("前回終了時の正常な情報が見つからなかったため" & vbCrLf & _
                                    "全てのJVLinkデータをチェック後、再取得します。" & vbCrLf & _
                                    "この処理には数十分かかります。よろしいですか？", "ﾃﾞｰﾀ取得確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                        Return True
                    End If
                End If
                If Directory.Exists(DataDir) = True Then Directory.Delete(DataDir, True)
                If Directory.Exists(RCOVDir) = True Then Directory.Delete(RCOVDir, True)
                If Directory.Exists(p0B12Dir) = True Then Directory.Delete(p0B12Dir, True)
                If Directory.Exists(p0B13Dir) = True Then Directory.Delete(p0B13Dir, True)
            End If

            ' CreateDirectory also builds missing parents, so creating DataDir creates RootDir and
            ' DataLab too.
            If Directory.Exists(DataDir) = False Then Directory.CreateDirectory(DataDir)
            If Directory.Exists(YSDir) = False Then Directory.CreateDirectory(YSDir)
            If Directory.Exists(SEDir) = False Then Directory.CreateDirectory(SEDir)
            If Directory.Exists(RADir) = False Then Directory.CreateDirectory(RADir)
            If Directory.Exists(HRDir) = False Then Directory.CreateDirectory(HRDir)
            If Directory.Exists(RCOVDir) = False Then Directory.CreateDirectory(RCOVDir)
            If Directory.Exists(YS_RCOVDir) = False Then Directory.CreateDirectory(YS_RCOVDir)
            If Directory.Exists(SE_RCOVDir) = False Then Directory.CreateDirectory(SE_RCOVDir)
            If Directory.Exists(RA_RCOVDir) = False Then Directory.CreateDirectory(RA_RCOVDir)
            If Directory.Exists(HR_RCOVDir) = False Then Directory.CreateDirectory(HR_RCOVDir)
            If Directory.Exists(SEINDEX_RCOVDir) = False Then Directory.CreateDirectory(SEINDEX_RCOVDir)
            '0B13-02用
            If Directory.Exists(p0B12Dir) = False Then Directory.CreateDirectory(p0B12Dir)
            If Directory.Exists(RA_0B12Dir) = False Then Directory.CreateDirectory(RA_0B12Dir)
            If Directory.Exists(SE_0B12Dir) = False Then Directory.CreateDirectory(SE_0B12Dir)
            If Directory.Exists(p0B13Dir) = False Then Directory.CreateDirectory(p0B13Dir)
            If Directory.Exists(DM_0B13Dir) = False Then Directory.CreateDirectory(DM_0B13Dir)

            KillOldLog()
        Catch ex As Exception
            MessageBox.Show("Dataﾃﾞｨﾚｸﾄﾘのｱｸｾｽ権がありません。" & vbCrLf & "Datadir:" & DataDir & ex.Message, "起動できません", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Deletes appOpe*.log files whose stamp is older than LogCount days before now. The stamp is
    ''' the eight characters before ".log", taken from the last twelve characters YYYYMMDD.log. With
    ''' LogCount 7, a file stamped exactly seven days ago equals sStartYMD and is kept.
    ''' </summary>
    Private Sub KillOldLog()
        Dim sStartYMD As String
        Dim sFileYMD As String
        Dim sPath As String
        Dim aFiles() As String

        Try
            sStartYMD = Now.AddDays(_LogCount * -1).ToString("yyyyMMdd")
            sPath = LogDir
            If Directory.Exists(LogDir) = False Then Directory.CreateDirectory(LogDir)
            aFiles = Directory.GetFiles(sPath, "appOpe*.log")
            For Each sFilePath As String In aFiles
                Try
                    sFileYMD = sFilePath.Substring(sFilePath.Length - 12, 8)
                Catch ex As Exception
                    LogOut("KillOldLog", ex.Message)
                End Try
                If sFileYMD < sStartYMD Then Kill(sFilePath)
            Next

        Catch ex As Exception
            LogOut("KillOldLog" & _
                ex.Message & _
                " sPath=" & sPath & "sLimitYMD=" & sStartYMD, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shifts numbered logs up one slot and moves today's log into slot 01. The loop runs downward
    ''' so slot i+1 is already deleted before File.Copy, which does not overwrite, copies slot i
    ''' onto it. With LogCount 3: 03 is deleted, 02 becomes 03, 01 becomes 02, today's log becomes
    ''' 01.
    ''' </summary>
    Private Sub CopyOldLog()
        Try
            For i As Long = _LogCount To 1 Step -1
                If File.Exists(OldLog(i)) = True Then
                    If i <> _LogCount Then
                        File.Copy(OldLog(i), OldLog(i + 1))
                    End If
                    Kill(OldLog(i))
                End If
            Next
            If File.Exists(Log) = True Then
                File.Copy(Log, OldLog(1))
                Kill(Log)
            End If
        Catch ex As Exception
            LogOut("CopyOldLog", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' DirectoryInfo's Attributes setter works on file paths too. Assigning Hidden or Normal
    ''' replaces the whole attribute set, so flags such as read-only are cleared. Failures are
    ''' logged and swallowed.
    ''' </summary>
    Private Sub HiddenOrShowFile(ByVal FilePath As String, ByVal IsHidden As Boolean)
        Dim Attr As DirectoryInfo

        Try
            Attr = New DirectoryInfo(FilePath)
            System.Console.WriteLine(Attr.Attributes)
            If IsHidden = True Then
                '隠しファイルにする
                Attr.Attributes = FileAttributes.Hidden
            Else
                '隠しファイルを解除する
                Attr.Attributes = FileAttributes.Normal
            End If
        Catch ex As Exception
            LogOut("HiddenOrShowFile", ex.Message)
        End Try
    End Sub
    Public Function GetCurrentDir() As String
        Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' Derives trial status from the hidden start-date file and records the remaining free days and
    ''' whether this is a first run. A missing marker file is created, and the start date is written
    ''' with today. A missing start-date file is rebuilt with today, restarting the count.
    ''' </summary>
    Private Function IsOKLocaleFile() As SharedStatus

        Dim xmd As New System.Xml.XmlDocument
        'xls関連などCurrentDirによる失敗を防ぐため
        Dim sCurrent As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)

        Dim isExistLocale As Boolean = File.Exists(Path.Combine(sCurrent, LOCALE))
        Dim isExistMess As Boolean = File.Exists(Path.Combine(sCurrent, TIMERES))

        If isExistLocale = True Then
            HiddenOrShowFile(LOCALE, False)
        Else
            Dim writer As StreamWriter = New StreamWriter(LOCALE, False, System.Text.Encoding.GetEncoding("utf-8"))
            Try
                writer.Write("<Init>" & vbCrLf)
                writer.Write(vbTab & Today.ToShortDateString & vbCrLf)
                writer.Write("</Init>" & vbCrLf)
                writer.Close()
                HiddenOrShowFile(LOCALE, True)
                SetResFile(Today.ToShortDateString)
            Catch ex As Exception
                MessageBox.Show("起動に失敗しました。" & vbCrLf & ex.Message, "起動できません", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not writer Is Nothing Then
                    writer.Dispose()
                End If
            End Try
        End If
        If isExistMess = False Then
            '強制再構築
            SetResFile(Today.ToShortDateString)
        End If
        _IsFirstExec = Not isExistMess
        Dim reader As New StreamReader(TIMERES, System.Text.Encoding.GetEncoding("utf-8"))
        Dim sBuf As String
        Try
            sBuf = reader.ReadLine
            If sBuf Is Nothing Then
                IsOKLocaleFile = SharedStatus.KEY_NG
                _FreeDays = 0
            Else
                sBuf = DES.DecryptByDES(sBuf)
                ' The decrypted value 9999/99/99 marks a registered key rather than a date, so no
                ' days are counted.
                If sBuf = "9999/99/99" Then
                    IsOKLocaleFile = SharedStatus.KEY_OK
                    _FreeDays = 0
                Else
                    ' The date is written with ToShortDateString and read back with Date.Parse,
                    ' both in the current culture. Ten elapsed days give DAYS30_OK with 20 free
                    ' days, exactly 30 give DAYS30_OK with 0, and 31 give KEY_NG.
                    Dim dStartTime As Date = Date.Parse(sBuf)
                    Dim dNow As Date = CDate(Today.ToShortDateString)
                    Dim dSpan As System.TimeSpan = dNow.Subtract(dStartTime)
                    If dSpan.Days > FREE_DAYS Then
                        IsOKLocaleFile = SharedStatus.KEY_NG
                        _FreeDays = 0
                    Else
                        IsOKLocaleFile = SharedStatus.DAYS30_OK
                        _FreeDays = FREE_DAYS - dSpan.Days
                    End If
                End If
            End If
            reader.Close()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
        HiddenOrShowFile(TIMERES, True)
        HiddenOrShowFile(LOCALE, True)
    End Function

    ''' <summary>
    ''' Loads the share end date and the range key from the registry. On first use the end date is
    ''' set to 30 days after today and stored encrypted; later runs decrypt the stored value. The
    ''' range key stays encrypted.
    ''' </summary>
    Private Sub IsOKReg()
        Dim sBuf As String
        sBuf = GetSetting(REG_APP, REG_SECTION, REG_KEY_SHAREENDYMD, Nothing)
        _RangeKey = GetSetting(REG_APP, REG_SECTION, REG_KEY_RANGE_KEY, Nothing)
        If sBuf = Nothing Then
            _ShareEndYMD = DateAdd(DateInterval.Day, 30, Today).ToString("yyyyMMdd")
            sBuf = DES.EncryptByDES(_ShareEndYMD)
            SaveSetting(REG_APP, REG_SECTION, REG_KEY_SHAREENDYMD, sBuf)
        Else
            _ShareEndYMD = DES.DecryptByDES(sBuf)
        End If
    End Sub
    Public Sub SetRegRangeKey()
        SaveSetting(REG_APP, REG_SECTION, REG_KEY_RANGE_KEY, _RangeKey)
    End Sub

    ''' <summary>
    ''' Writes NowSettings as XML to Settings.config beside the assembly, truncating any earlier
    ''' file. An open failure propagates to the caller because the stream is opened before the Try;
    ''' a serialization failure is shown, logged and swallowed.
    ''' </summary>
    Public Sub SaveSettings()
        Dim xmlser As XmlSerializer
        Dim fs As FileStream

        xmlser = New XmlSerializer(GetType(Settings))
        fs = New FileStream(SettingPath, FileMode.Create)
        Try
            xmlser.Serialize(fs, NowSettings)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ファイルの保存に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("Settingﾌｧｲﾙ保存に失敗", ex.Message)
            Return
        Finally
            fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Whenever the settings file is missing, unreadable or lacks JVLinkLastTime, the last fetch
    ''' time is seeded to InitCanSelectDays days before now. JVNoLastTime and _IsFirstExec are then
    ''' set, which leads CheckDirs to rebuild the data folders.
    ''' </summary>
    Public Sub ReadSettings()
        Dim xmlser As XmlSerializer
        Dim fs As FileStream

        'ファイルパスの初期化
        If File.Exists(SettingPath) = False Then
            NowSettings.JVLinkLastTime = Now.AddDays(InitCanSelectDays * -1).ToString("yyyyMMddhhmmss")
            JVNoLastTime = True
            _IsFirstExec = True
        End If
        'シリアライザオブジェクトを作成する
        xmlser = New XmlSerializer(GetType(Settings))
        Try
            'XMLをファイルシステムから読み込む
            fs = New FileStream(SettingPath, FileMode.Open)
            '読み込んだXMLを、逆シリアル化してローカル変数に格納する
            NowSettings = CType(xmlser.Deserialize(fs), Settings)
            fs.Close()
            If NowSettings.JVLinkLastTime Is Nothing Then
                NowSettings.JVLinkLastTime = Now.AddDays(InitCanSelectDays * -1).ToString("yyyyMMddhhmmss")
                JVNoLastTime = True
                _IsFirstExec = True
            Else
                ' Restores leading zeros to the 14-digit timestamp, for example 123 becomes
                ' 00000000000123.
                NowSettings.JVLinkLastTime = NowSettings.JVLinkLastTime.PadLeft(14, CChar("0"))
            End If
            _JVOldLastTime = NowSettings.JVLinkLastTime

        Catch ex As Exception
            If fs IsNot Nothing Then fs.Close()
            LogOut("Settingﾌｧｲﾙ読み込みに失敗", ex.Message)
            NowSettings.JVLinkLastTime = Now.AddDays(InitCanSelectDays * -1).ToString("yyyyMMddhhmmss")
            JVNoLastTime = True
            _IsFirstExec = True
        End Try
        ' These defaults run after the Try whatever its outcome, so RootDir and MiningGetCount get
        ' usable values whether or not the file was read.
        If NowSettings.RootDir Is Nothing Then NowSettings.RootDir = "c:\ManbaYh"
        If NowSettings.MiningGetCount < 1 Then NowSettings.MiningGetCount = 10

    End Sub
    Private Function SettingPath() As String
        Return Path.Combine((GetCurrentDir), SETTING_FILE)
    End Function
End Class
