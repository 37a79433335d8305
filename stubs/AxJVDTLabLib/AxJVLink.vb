'****************************************************************************************
'　JV-Link スタブ (代替品)
'　JRA-VAN の JV-Link (Windows の ActiveX コントロール) と、その先の DataLab. サーバーの代わり。
'　本物はこの環境では入手できないため、環境変数 JVLINK_DATA が指すフォルダを「サーバー」とする。
'　サーバーにはデータ種別(4文字)ごとのフォルダ (RACE, YSCH, RCOV, 0B12, 0B13) があり、
'　各ファイルは JV-Data のレコードを Shift-JIS で1行に1件ずつ持つ。
'　ﾀﾞｳﾝﾛｰﾄﾞ済みのﾌｧｲﾙはユーザーのローカルアプリケーションデータ (JVLink\cache) に置く。
'　サービスキーは本物と同じくこのマシンに保存する (JRA-VAN の認証の代わりで、空でなければ受け付ける)。
'****************************************************************************************
Imports System.ComponentModel
Imports System.IO

Namespace AxJVDTLabLib

    ''' <summary>
    ''' Derives from Control rather than AxHost, as an aximp-generated wrapper would, so no ActiveX
    ''' control is created or hosted behind it.
    ''' </summary>
    Public Class AxJVLink
        Inherits Control
        Implements ISupportInitialize

        Private Const REG_APP As String = "JVLink"
        Private Const REG_SECTION As String = "Settings"
        Private Const REG_KEY_SERVICE_KEY As String = "ServiceKey"
        'JVOpenで扱うデータ種別
        Private Shared ReadOnly OpenSpecs() As String = {"RACE", "YSCH", "RCOV"}
        Private Shared ReadOnly SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

        Private _SID As String
        Private _OcxState As AxHost.State
        '取得対象のﾌｧｲﾙ(ｻｰﾊﾞｰ側)
        Private _Files As New List(Of String)
        Private _FileNo As Integer
        '読込中のﾚｺｰﾄﾞ
        Private _Lines As List(Of String)
        Private _LineNo As Integer

        Public Sub New()
            '本物と同じく実行時には表示しない
            Visible = False
        End Sub

        Public Property OcxState() As AxHost.State
            Get
                Return _OcxState
            End Get
            Set(ByVal Value As AxHost.State)
                ' Only stores the value in this stub, whereas AxHost applies a set OcxState to the
                ' hosted ActiveX control.
                _OcxState = Value
            End Set
        End Property

        Private Shared ReadOnly Property ServerDir() As String
            Get
                Return If(Environment.GetEnvironmentVariable("JVLINK_DATA"), "")
            End Get
        End Property

        Private Shared Function CachePath(ByVal ServerFile As String) As String
            Dim sSpec As String = Path.GetFileName(Path.GetDirectoryName(ServerFile))
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "JVLink", "cache", sSpec, Path.GetFileName(ServerFile))
        End Function

        Public Function JVInit(ByVal sid As String) As Integer
            _SID = sid
            Return 0
        End Function

        ''' <summary>JV-Link設定。サービスキーを入力させて保存する。ｷｬﾝｾﾙ時は元のキーのまま</summary>
        Public Function JVSetUIProperties() As Integer
            Dim sKey As String = InputBox("サービスキーを入力してください。", "JV-Link設定", GetSetting(REG_APP, REG_SECTION, REG_KEY_SERVICE_KEY, ""))
            If sKey <> "" Then SaveSetting(REG_APP, REG_SECTION, REG_KEY_SERVICE_KEY, sKey)
            Return 0
        End Function

        ''' <summary>蓄積系データを開く。fromtimeより新しいﾌｧｲﾙが対象</summary>
        Public Function JVOpen(ByVal dataspec As String, ByVal fromtime As String, ByVal [option] As Integer, ByRef readcount As Integer, ByRef downloadcount As Integer, ByRef lastfiletimestamp As String) As Integer
            JVClose()
            If GetSetting(REG_APP, REG_SECTION, REG_KEY_SERVICE_KEY, "") = "" Then Return -303
            lastfiletimestamp = fromtime
            For i As Integer = 0 To dataspec.Length - 1 Step 4
                Dim sSpec As String = Mid(dataspec, i + 1, 4)
                If Array.IndexOf(OpenSpecs, sSpec) < 0 Then
                    JVClose()
                    Return -111
                End If
                Dim sDir As String = Path.Combine(ServerDir, sSpec)
                If Directory.Exists(sDir) Then
                    Dim aFiles() As String = Directory.GetFiles(sDir)
                    Array.Sort(aFiles, StringComparer.Ordinal)
                    For Each sFile As String In aFiles
                        Dim sStamp As String = File.GetLastWriteTime(sFile).ToString("yyyyMMddHHmmss")
                        If String.CompareOrdinal(sStamp, fromtime) > 0 Then
                            _Files.Add(sFile)
                            If String.CompareOrdinal(sStamp, lastfiletimestamp) > 0 Then lastfiletimestamp = sStamp
                        End If
                    Next
                End If
            Next
            readcount = _Files.Count
            downloadcount = _Files.FindAll(Function(f) Not File.Exists(CachePath(f))).Count
            Return 0
        End Function

        ''' <summary>次の未ﾀﾞｳﾝﾛｰﾄﾞﾌｧｲﾙを1件ﾀﾞｳﾝﾛｰﾄﾞし、ﾀﾞｳﾝﾛｰﾄﾞ済みのﾌｧｲﾙ数を返す</summary>
        Public Function JVStatus() As Integer
            Dim sFile As String = _Files.Find(Function(f) Not File.Exists(CachePath(f)))
            If sFile IsNot Nothing Then
                Directory.CreateDirectory(Path.GetDirectoryName(CachePath(sFile)))
                File.Copy(sFile, CachePath(sFile))
            End If
            Return _Files.FindAll(Function(f) File.Exists(CachePath(f))).Count
        End Function

        ''' <summary>速報系データを開く。開催日(12～19ﾊﾞｲﾄ目)がkeyのﾚｺｰﾄﾞが対象</summary>
        Public Function JVRTOpen(ByVal dataspec As String, ByVal key As String) As Integer
            JVClose()
            _Lines = New List(Of String)
            Dim sDir As String = Path.Combine(ServerDir, dataspec)
            If Directory.Exists(sDir) Then
                For Each sFile As String In Directory.GetFiles(sDir)
                    For Each sLine As String In ReadRecords(sFile)
                        Dim b() As Byte = SJIS.GetBytes(sLine)
                        If b.Length >= 19 AndAlso SJIS.GetString(b, 11, 8) = key Then _Lines.Add(sLine)
                    Next
                Next
            End If
            If _Lines.Count = 0 Then
                JVClose()
                Return -1
            End If
            Return 0
        End Function

        ''' <summary>ﾚｺｰﾄﾞを1件渡す。戻り値:ﾊﾞｲﾄ数、-1:ﾌｧｲﾙの切り替わり、0:全ﾌｧｲﾙ読込終了、-3:ﾀﾞｳﾝﾛｰﾄﾞ中</summary>
        Public Function JVRead(ByRef buff As String, ByRef size As Integer, ByRef filename As String) As Integer
            If _Lines Is Nothing Then
                If _FileNo >= _Files.Count Then Return 0
                If Not File.Exists(CachePath(_Files(_FileNo))) Then Return -3
                _Lines = ReadRecords(CachePath(_Files(_FileNo)))
            End If
            If _LineNo < _Lines.Count Then
                buff = _Lines(_LineNo)
                _LineNo += 1
                If _FileNo < _Files.Count Then filename = Path.GetFileName(_Files(_FileNo))
                size = SJIS.GetByteCount(buff)
                Return size
            End If
            _Lines = Nothing
            _LineNo = 0
            _FileNo += 1
            If _FileNo >= _Files.Count Then Return 0
            Return -1
        End Function

        Public Function JVClose() As Integer
            _Files.Clear()
            _FileNo = 0
            _Lines = Nothing
            _LineNo = 0
            Return 0
        End Function

        Private Shared Function ReadRecords(ByVal sFile As String) As List(Of String)
            Return New List(Of String)(File.ReadAllLines(sFile, SJIS)).FindAll(Function(s) s <> "")
        End Function

        ''' <summary>
        ''' Both methods are empty here, while AxHost uses the BeginInit/EndInit pair to defer and
        ''' then finish setting up the hosted control during designer initialization.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
