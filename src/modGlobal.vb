' Shared helpers for a program that keeps race records as text lines in per-day folders: they
' decode fixed-width byte fields, build and create the year/month/day (or split-ID) folder trees,
' and read RA, DM, HR and SE record lines back into record objects. Every folder path comes from
' the module-level cAppConfig, so it must be assigned before LogOut or any directory or reader
' function runs. The reader functions go through GetDayDir, which creates missing folders as a
' side effect. Read failures are logged through LogOut, and outer failures also show a message
' box, so callers get an empty list or Nothing rather than an exception.
Imports System.IO

Module modGlobal

    '------- SAVE
    Public cAppConfig As AppConfig
    ''' <summary>
    ''' List of DaySchedule objects, one per distinct date, rebuilt from scratch by each
    ''' YStoDaySchedule call.
    ''' </summary>
    Public aDaySCH As System.Collections.ArrayList

    '------- CONST
    Public Const SID_AUTHOR As String = "YOUR_SID_AUTHOR"
    Public Const SID_SW As String = "YOUR_SID_SW"
    Public Const SID_APP_NAME As String = "NeoHorse"
    Public Const SHARE_KEY As String = "YOUR_SHARE_KEY"
    ''' <summary>
    ''' Reader functions skip any line of this length or shorter, so blank or truncated lines never
    ''' reach a record constructor.
    ''' </summary>
    Public Const LIMIT_LEN As Integer = 20

    Public Const UNTIL_YMD As String = "2007/03/31"

    ''' <summary>
    ''' The active choice is fixed at build time by NOW_LOAD_MODE, so switching modes needs a
    ''' rebuild.
    ''' </summary>
    Public Enum Load_mode As Integer
        LoadShare
        LoadUntil
        LoadFromTo
        LoadRaceFromTo
    End Enum

    Public Const NOW_LOAD_MODE As Load_mode = Load_mode.LoadRaceFromTo  'LoadModeは上記から選択

    '年月指定形式
    Public Const RACE_FROM As Integer = 1
    Public Const RACE_TO As Integer = 4

    '地方成績
    Public Const COL_MINING As Integer = 4
    Public Const COL_MINING_TIME As Integer = 5
    '着順成績
    Public Const COL_CYAKU As Integer = 6
    Public Const COL_CYAKU_TIME As Integer = 7
    '脚質
    Public Const COL_SKILL_PRE As Integer = 8
    Public Const COL_SKILL_PRE_COMMENT As Integer = 9
    Public Const COL_SKILL As Integer = 10
    Public Const COL_SKILL_COMMENT As Integer = 12
    Public Const COL_SKILL_UPDOWN = 11
    '計算　前走
    Public Const COL_CALC_A_PRE As Integer = 13
    Public Const COL_CALC_B_PRE As Integer = 14
    Public Const COL_CALC_C_PRE As Integer = 15
    Public Const COL_CALC_D_PRE As Integer = 16
    Public Const COL_CALC_E_PRE As Integer = 17
    Public Const COL_CALC_F_PRE As Integer = 18
    Public Const COL_CALC_G_PRE As Integer = 19
    Public Const COL_CALC_H_PRE As Integer = 20
    Public Const COL_CALC_I_PRE As Integer = 21
    Public Const COL_CALC_J_PRE As Integer = 22
    Public Const COL_CALC_K_PRE As Integer = 23
    Public Const COL_CALC_L_PRE As Integer = 24
    Public Const COL_CALC_M_PRE As Integer = 25
    Public Const COL_CALC_N_PRE As Integer = 26
    Public Const COL_CALC_O_PRE As Integer = 27
    Public Const COL_CALC_P_PRE As Integer = 28
    Public Const COL_CALC_Q_PRE As Integer = 29
    Public Const COL_CALC_R_PRE As Integer = 30
    Public Const COL_CALC_F2_PRE As Integer = 31
    '計算　今走
    Public Const COL_CALC_A As Integer = 32
    Public Const COL_CALC_B As Integer = 33
    Public Const COL_CALC_C As Integer = 34
    Public Const COL_CALC_D As Integer = 35
    Public Const COL_CALC_E As Integer = 36
    Public Const COL_CALC_F As Integer = 37
    Public Const COL_CALC_G As Integer = 38
    Public Const COL_CALC_H As Integer = 39
    Public Const COL_CALC_I As Integer = 40
    Public Const COL_CALC_J As Integer = 41
    Public Const COL_CALC_K As Integer = 42
    Public Const COL_CALC_L As Integer = 43
    Public Const COL_CALC_M As Integer = 44
    Public Const COL_CALC_N As Integer = 45
    Public Const COL_CALC_O As Integer = 46
    Public Const COL_CALC_P As Integer = 47
    Public Const COL_CALC_Q As Integer = 48
    Public Const COL_CALC_R As Integer = 49
    Public Const COL_CALC_F2 As Integer = 50

    ''' <summary>
    ''' Loops from COL_CALC_START to COL_CALC_END cover both calculation blocks, 38 columns in all;
    ''' a column added outside 13 to 50 is not included.
    ''' </summary>
    Public Const COL_CALC_START As Integer = COL_CALC_A_PRE
    Public Const COL_CALC_END As Integer = COL_CALC_F2

    Public Enum CommentMode As Integer
        CM_ANAUMA
        CM_GEKISOU
        CM_TYUI
        CM_TYOUSI_P
        CM_NONE
        CM_TEPPAN
    End Enum

    Public Const COL_PILLAR As Integer = 51

    '脚質(SEの確定脚質コード)
    Public Enum ChakuKa As Integer
        Nige = 1    '逃
        Senko = 2   '先
        Sasi = 3    '差
        Oikomi = 4  '追
    End Enum



    'メソッド
    Public Function byte2str(ByRef by As Byte(), ByRef start As Integer, ByRef length As Integer) As String
        ' start is 1-based. The result is "" when length is zero or less, or when UBound(by) is
        ' less than start + length - 2, the 0-based index of the field's last byte.
        ' Example: start 5, length 3 copies by(4) to by(6).
        If length > 0 And UBound(by) >= start + length - 2 Then

            Dim bRet(length - 1) As Byte
            For i As Integer = 0 To length - 1
                bRet(i) = by(start + i - 1)
            Next
            ' Decodes the copied bytes as Shift-JIS and trims the padding spaces of the
            ' fixed-width field.
            Return Trim(System.Text.Encoding.GetEncoding("Shift-JIS").GetString(bRet))
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Reads length ASCII digits starting at 1-based start and returns them as an Integer, e.g.
    ''' bytes "0123" give 123. Anything IsNumeric rejects, including a zero-length field, returns 0,
    ''' so 0 cannot be told apart from a bad field.
    ''' </summary>
    Public Function byte2long(ByRef by As Byte(), ByVal start As Integer, ByVal length As Integer) As Integer
        Dim strRet As String
        For i As Integer = 0 To length - 1
            strRet = strRet & Chr(by(start + i - 1))
        Next
        If IsNumeric(strRet) Then
            Return CInt(strRet)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reads length characters at 1-based start as a hexadecimal number, e.g. "1A" gives 26. Val
    ''' returns 0 when no hex digits follow the "&amp;H" prefix.
    ''' </summary>
    Public Function byte2hex(ByRef by As Byte(), ByVal start As Integer, ByVal length As Integer) As Integer
        Dim strRet As String
        For i As Integer = 0 To length - 1
            strRet = strRet & Chr(by(start + i - 1))
        Next

        'CInt => IntegerOverflow
        Return 1 * Val("&H" & strRet)
    End Function

    ''' <summary>
    ''' Each value is the byte layout byte2date expects at start; the comments show the digit
    ''' patterns.
    ''' </summary>
    Public Enum DATE_TYPE As Integer
        mDefault
        Month '0614
        Time '1030
        Month_Time
    End Enum

    'ベースになる年が無ければ指定してもらう
    Public Function byte2date(ByRef by As Byte(), ByVal start As Integer, Optional ByVal style As DATE_TYPE = DATE_TYPE.mDefault, _
                              Optional ByVal BaseDate As DateTime = Nothing) As DateTime
        Dim sRet As String
        ' start becomes a 0-based index, so all the offsets below are relative to the field's
        ' first byte.
        start -= 1 '配列は0から

        Select Case style
            Case DATE_TYPE.mDefault
                sRet = Chr(by(start)) & Chr(by(start + 1)) & Chr(by(start + 2)) & Chr(by(start + 3))
                sRet &= "/" & Chr(by(start + 4)) & Chr(by(start + 5))
                sRet &= "/" & Chr(by(start + 6)) & Chr(by(start + 7))
            Case DATE_TYPE.Month
                sRet = Chr(by(start)) & Chr(by(start + 1)) & "/"
                sRet &= Chr(by(start + 2)) & Chr(by(start + 3))
            Case DATE_TYPE.Time
                sRet = Chr(by(start)) & Chr(by(start + 1)) & ":"
                sRet &= Chr(by(start + 2)) & Chr(by(start + 3))
            Case DATE_TYPE.Month_Time
                ' An omitted BaseDate is Nothing, which is DateTime.MinValue and earlier than the
                ' sentinel date, so no year prefix is added and the year is left to CDate.
                If BaseDate > #12/30/1899# And IsDate(BaseDate) Then
                    sRet = Format(BaseDate, "yyyy") & "/"
                End If
                sRet &= Chr(by(start)) & Chr(by(start + 1)) & "/"
                sRet &= Chr(by(start + 2)) & Chr(by(start + 3)) & " "
                sRet &= Chr(by(start + 4)) & Chr(by(start + 5)) & ":"
                sRet &= Chr(by(start + 6)) & Chr(by(start + 7))
        End Select

        If IsDate(sRet) Then
            Return CDate(sRet)
        Else
            ' The sentinel date tells callers that the bytes did not form a valid date; callers
            ' compare against it rather than getting an exception.
            Return #12/30/1899#
        End If
    End Function


    ''' <summary>
    ''' Appends one timestamped line per call to the log file in cAppConfig.Log, creating
    ''' cAppConfig.LogDir first if needed. Any failure, including cAppConfig not yet being set, only
    ''' goes to Trace, so logging never throws to the caller.
    ''' </summary>
    Public Sub LogOut(ByVal sMSG As String, Optional ByVal ExceptionMsg As String = Nothing)
        Try
            Dim retStr As String = Nothing
            retStr &= Now.ToShortDateString() & " " & Now.ToLongTimeString()

            ' Messages starting with "○" stay flush left, and all others get a two-space indent,
            ' so the "○" entries stand out in the file.
            If Left(sMSG, 1) <> "○" Then
                sMSG = "  " & sMSG
            End If

            ' Entries with an exception text get a " ! " marker and an [Exception] tail. Line
            ' breaks are replaced by [CR] so that every entry stays on one line.
            If ExceptionMsg <> Nothing Then
                retStr = retStr & " ! " & sMSG.Replace(vbCrLf, "[CR]")
                retStr = retStr & " [Exception]" & ExceptionMsg.Replace(vbCrLf, "[CR]") & vbCrLf
            Else
                retStr = retStr & "   " & sMSG.Replace(vbCrLf, "[CR]") & vbCrLf
            End If


            If Not (System.IO.Directory.Exists(cAppConfig.LogDir)) Then
                System.IO.Directory.CreateDirectory(cAppConfig.LogDir)
            End If

            'FILE I/O
            Dim sw As New StreamWriter(cAppConfig.Log, True, System.Text.Encoding.GetEncoding("Shift-jis"))
            sw.Write(retStr)
            sw.Close()

        Catch ex As Exception
            Trace.WriteLine("====LogOutで例外 [exception]" & ex.Message & " sMSG=" & sMSG)
        End Try
    End Sub

    ''' <summary>
    ''' Groups YS items by their Info.mDate into DaySchedule objects in aDaySCH, keeping the order
    ''' in which dates first appear. Dates are compared through ToShortDateString, so items on the
    ''' same day with different times fall into the same group. Each lookup is a linear scan of the
    ''' groups built so far.
    ''' </summary>
    Public Sub YStoDaySchedule(ByVal YS As System.Collections.ArrayList)
        aDaySCH = New System.Collections.ArrayList
        Dim DaySCH As DaySchedule

        For i As Long = 0 To YS.Count - 1
            Dim YSItem As JV_YS = DirectCast(YS(CInt(i)), JV_YS)
            Dim Exist As Boolean = False
            For j As Long = 0 To aDaySCH.Count - 1
                DaySCH = DirectCast(aDaySCH(CInt(j)), DaySchedule)
                If DaySCH.YMD.ToShortDateString = YSItem.Info.mDate.ToShortDateString Then
                    Exist = True
                    Exit For
                End If
            Next

            ' After the scan, DaySCH is either the matching group or, when no group matched, a new
            ' one added here, so the Add below always goes to the right day.
            If Not Exist Then
                DaySCH = New DaySchedule
                DaySCH.YMD = YSItem.Info.mDate
                aDaySCH.Add(DaySCH)
            End If

            DaySCH.aYSs.Add(YSItem)
        Next
    End Sub

    ''' <summary>
    ''' Finds the Saturday a race week belongs to, using Weekday with Sunday as 1 and Saturday as 7.
    ''' Sunday steps back 1 day, and any other day steps forward 7 - wd days. Example: a Wednesday
    ''' (4) moves 3 days ahead to Saturday, and a Saturday (7) stays put. If no RA file exists for
    ''' that Saturday, the Saturday a week earlier is returned without checking it.
    ''' </summary>
    Public Function GetNextSCH(ByVal datTarget As DateTime) As DateTime
        Dim dayDiff As Long
        Dim wd As Long = Weekday(datTarget)
        If wd = 1 Then
            dayDiff = -1
        Else
            dayDiff = 7 - wd
        End If
        Dim dat As DateTime = datTarget.AddDays(dayDiff)

        If ExistRA(dat) Then
            Return dat
        Else
            Return dat.AddDays(-7)
        End If
    End Function

    ''' <summary>
    ''' Picks the root folder from the record ID (RA, SE, DM or HR) and ensures root\yyyy\MM\dd
    ''' exists for the record's date. Any failure while building is logged and whatever path was
    ''' built so far is returned.
    ''' </summary>
    Public Function CheckRaceDir(ByVal cInfo As JVData.RECORD_COMMON) As String
        Dim yyyy As String = cInfo.mDate.ToString("yyyy")
        Dim MM As String = cInfo.mDate.ToString("MM")
        Dim dd As String = cInfo.mDate.ToString("dd")
        Dim sdir As String

        Try

            Select Case cInfo.ID
                Case "RA"
                    sdir = IO.Path.Combine(cAppConfig.RADir, yyyy)
                Case "SE"
                    sdir = IO.Path.Combine(cAppConfig.SEDir, yyyy)
                Case "DM"
                    sdir = IO.Path.Combine(cAppConfig.DM_0B13Dir, yyyy)
                Case "HR"
                    sdir = IO.Path.Combine(cAppConfig.HRDir, yyyy)
            End Select

            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, MM)

            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If

            sdir = IO.Path.Combine(sdir, dd)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If

        Catch ex As Exception
            LogOut("CheckRaceDir", ex.Message)
        End Try

        Return sdir
    End Function

    ''' <summary>
    ''' Same year/month/day tree as CheckRaceDir but under any root folder. Because it creates
    ''' missing levels, callers that test Directory.Exists on its result normally find the folder
    ''' present.
    ''' </summary>
    Public Function GetDayDir(ByVal DataDir As String, ByVal YMD As DateTime) As String
        Dim yyyy As String = YMD.ToString("yyyy")
        Dim MM As String = YMD.ToString("MM")
        Dim dd As String = YMD.ToString("dd")
        Dim sdir As String
        Try

            sdir = IO.Path.Combine(DataDir, yyyy)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, MM)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, dd)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If

        Catch ex As Exception
            LogOut("GetDayDir", ex.Message)
        End Try

        Return sdir
    End Function

    ''' <summary>
    ''' Normalises the ID to 10 digits and nests it as 4/2/2/2 folders under SEINDEX_RCOVDir, e.g.
    ''' "2003104567" gives 2003\10\45\67. CLng runs before the Try, so a non-numeric ID raises to
    ''' the caller instead of being logged.
    ''' </summary>
    Public Function CheckBloodDir(ByVal BloodID As String) As String
        BloodID = CLng(BloodID).ToString("0000000000")
        Dim sdir As String
        Dim d1 As String = Mid(BloodID, 1, 4)
        Dim d2 As String = Mid(BloodID, 5, 2)
        Dim d3 As String = Mid(BloodID, 7, 2)
        Dim d4 As String = Mid(BloodID, 9, 2)
        Try

            sdir = IO.Path.Combine(cAppConfig.SEINDEX_RCOVDir, d1)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, d2)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, d3)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If
            sdir = IO.Path.Combine(sdir, d4)
            If Not System.IO.Directory.Exists(sdir) Then
                MkDir(sdir)
            End If

        Catch ex As Exception
            LogOut("CheckBloodDir", ex.Message)
        Finally
        End Try
        Return sdir
    End Function

    'ヘッダーに利用する文字列再生
    Public Function GetWakuNo(ByVal Waku As String) As String
        Dim sRet As String
        ' Frame "0" becomes three spaces, the same width as a bracketed single-digit frame, so
        ' header columns stay aligned.
        If Waku = "0" Then
            sRet = "   "
        Else
            sRet = "[" & Waku & "]"
        End If

        Return sRet
    End Function

    ''' <summary>
    ''' Maps "0" to a full-width space and "1" to "20" to circled numerals; any other text is
    ''' returned unchanged. The match is on exact strings, so a padded value such as "01" is not
    ''' converted.
    ''' </summary>
    Public Function GetUmaNo(ByVal Uno As String) As String
        Dim sRet As String
        Select Case Uno
            Case CStr(0)
                sRet = "　"
            Case CStr(1)
                sRet = "①"
            Case CStr(2)
                sRet = "②"
            Case CStr(3)
                sRet = "③"
            Case CStr(4)
                sRet = "④"
            Case CStr(5)
                sRet = "⑤"
            Case CStr(6)
                sRet = "⑥"
            Case CStr(7)
                sRet = "⑦"
            Case CStr(8)
                sRet = "⑧"
            Case CStr(9)
                sRet = "⑨"
            Case CStr(10)
                sRet = "⑩"
            Case CStr(11)
                sRet = "⑪"
            Case CStr(12)
                sRet = "⑫"
            Case CStr(13)
                sRet = "⑬"
            Case CStr(14)
                sRet = "⑭"
            Case CStr(15)
                sRet = "⑮"
            Case CStr(16)
                sRet = "⑯"
            Case CStr(17)
                sRet = "⑰"
            Case CStr(18)
                sRet = "⑱"
            Case CStr(19)
                sRet = "⑲"
            Case CStr(20)
                sRet = "⑳"
            Case Else
                sRet = Uno
        End Select

        Return sRet
    End Function

    ''' <summary>
    ''' Parses every line longer than LIMIT_LEN in every file of the day's RA folder, whatever the
    ''' file name. A line that fails to parse is logged and skipped, and the rest are still
    ''' returned.
    ''' </summary>
    Public Function GetRAs(ByVal YMD As DateTime) As System.Collections.ArrayList
        Dim aYSs As New System.Collections.ArrayList
        Try
            Dim sDir As String = GetDayDir(cAppConfig.RADir, YMD)

            If IO.Directory.Exists(sDir) Then
                Dim aFiles() As String = IO.Directory.GetFiles(sDir)
                Dim ReadLine As String

                For Each sFile As String In aFiles
                    Dim sr As New System.IO.StreamReader(sFile)
                    Dim RAItem As JV_RA
                    Do While Not sr.EndOfStream
                        ReadLine = sr.ReadLine()
                        If ReadLine.Length > LIMIT_LEN Then
                            Try
                                RAItem = New JV_RA(ReadLine)
                                aYSs.Add(RAItem)
                            Catch ex As Exception
                                LogOut("○ﾛｰｶﾙRA情報が不正です。sFile=" & sFile, ex.Message)
                            End Try
                        End If
                    Loop
                    sr.Close()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ情報の取得(ﾛｰｶﾙ)に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ情報の取得に失敗(ﾛｰｶﾙ)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○RA情報の取得に失敗 GetRAs YMD=" & YMD, ex.Message)
        End Try

        Return aYSs
    End Function

    Public Function GetRA(ByVal cInfo As JVData.RECORD_COMMON) As JV_RA
        Dim RAItem As JV_RA
        Try
            Dim sDir As String = GetDayDir(cAppConfig.RADir, cInfo.mDate)

            If IO.Directory.Exists(sDir) Then
                ' Exact file name: "RA", the date as yyyyMMdd, then course, kai, nichi and race
                ' number, each two digits. Example: course "5", kai 2, nichi 3, race 11 give the
                ' suffix "05020311".
                Dim sFileName As String = "RA" & cInfo.mDate.ToString("yyyyMMdd") & cInfo.Cor.PadLeft(2, "0"c) & cInfo.Kai.ToString("00") & cInfo.Nic.ToString("00") & cInfo.RaceNo.ToString("00")
                Dim aFiles() As String = IO.Directory.GetFiles(sDir, sFileName)
                Dim ReadLine As String

                For Each sFile As String In aFiles
                    Dim sr As New System.IO.StreamReader(sFile)
                    Do While Not sr.EndOfStream
                        ReadLine = sr.ReadLine()
                        If ReadLine.Length > LIMIT_LEN Then
                            Try
                                RAItem = New JV_RA(ReadLine)
                                sr.Close()
                                ' Exit For leaves both the line loop and the file loop, so the
                                ' first line that parses wins. If no line parses, RAItem stays
                                ' Nothing.
                                Exit For
                            Catch ex As Exception
                                LogOut("○ﾛｰｶﾙRA情報が不正です。sFile=" & sFile, ex.Message)
                            End Try
                        End If
                    Loop
                    sr.Close()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ情報の取得(ﾛｰｶﾙ)に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ情報の取得に失敗(ﾛｰｶﾙ)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○RA情報の取得に失敗 GetRAs YMD=" & cInfo.mDate.ToString, ex.Message)
        End Try

        Return RAItem
    End Function

    ''' <summary>
    ''' 日付ﾌｫﾙﾀﾞ(GetDayDir)のうちsSearchに合うﾌｧｲﾙから、ﾚｺｰﾄﾞ行を全て返す。
    ''' sSearchはExistRAと同じく、開催回・日目を?で表したﾌｧｲﾙ名
    ''' </summary>
    Private Function GetLocalLines(ByVal DataDir As String, ByVal YMD As DateTime, ByVal sSearch As String) As System.Collections.ArrayList
        Dim aLines As New System.Collections.ArrayList
        Try
            Dim sDir As String = GetDayDir(DataDir, YMD)

            If IO.Directory.Exists(sDir) Then
                For Each sFile As String In IO.Directory.GetFiles(sDir, sSearch)
                    Dim sr As New System.IO.StreamReader(sFile)
                    Do While Not sr.EndOfStream
                        Dim ReadLine As String = sr.ReadLine()
                        If ReadLine.Length > LIMIT_LEN Then aLines.Add(ReadLine)
                    Loop
                    sr.Close()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ情報の取得(ﾛｰｶﾙ)に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ情報の取得に失敗(ﾛｰｶﾙ)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○ﾛｰｶﾙ情報の取得に失敗 GetLocalLines sSearch=" & sSearch, ex.Message)
        End Try
        Return aLines
    End Function

    ''' <summary>ﾚｰｽのﾏｲﾆﾝｸﾞ予想(DM)。ないときはNothing</summary>
    Public Function GetDM(ByVal YMD As DateTime, ByVal Cor As String, ByVal RaceNo As String) As JV_DM
        ' Cor and RaceNo are used as given, so they must already have the width used in the file
        ' names; the four ? cover kai and nichi. The first line that parses is returned, and lines
        ' that fail are logged and skipped.
        For Each ReadLine As String In GetLocalLines(cAppConfig.DM_0B13Dir, YMD, "DM" & YMD.ToString("yyyyMMdd") & Cor & "????" & RaceNo)
            Try
                Return New JV_DM(ReadLine)
            Catch ex As Exception
                LogOut("○ﾛｰｶﾙDM情報が不正です。YMD=" & YMD, ex.Message)
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>開催日の全ﾚｰｽのﾏｲﾆﾝｸﾞ予想(DM)</summary>
    Public Function GetDMs(ByVal DaySCH As DaySchedule) As System.Collections.ArrayList
        Dim aDMs As New System.Collections.ArrayList
        ' The eight ? cover course, kai, nichi and race number, so every DM file of the day
        ' matches.
        For Each ReadLine As String In GetLocalLines(cAppConfig.DM_0B13Dir, DaySCH.YMD, "DM" & DaySCH.YMD.ToString("yyyyMMdd") & "????????")
            Try
                aDMs.Add(New JV_DM(ReadLine))
            Catch ex As Exception
                LogOut("○ﾛｰｶﾙDM情報が不正です。YMD=" & DaySCH.YMD, ex.Message)
            End Try
        Next
        Return aDMs
    End Function

    ''' <summary>ﾚｰｽの払戻(HR)。ないときはNothing</summary>
    Public Function GetHR(ByVal YMD As DateTime, ByVal Cor As String, ByVal RaceNo As String) As JV_HR
        ' Same search and first-parse rule as GetDM, applied to the HR folder.
        For Each ReadLine As String In GetLocalLines(cAppConfig.HRDir, YMD, "HR" & YMD.ToString("yyyyMMdd") & Cor & "????" & RaceNo)
            Try
                Return New JV_HR(ReadLine)
            Catch ex As Exception
                LogOut("○ﾛｰｶﾙHR情報が不正です。YMD=" & YMD, ex.Message)
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>ﾚｰｽの出走馬(SE)を全て返す</summary>
    Public Function GetSEs(ByVal YMD As DateTime, ByVal Cor As String, ByVal RaceNo As String) As System.Collections.ArrayList
        Dim aSEs As New System.Collections.ArrayList
        ' SEのﾌｧｲﾙ名はﾚｰｽ番号の後に馬番と血統登録番号が続く
        For Each ReadLine As String In GetLocalLines(cAppConfig.SEDir, YMD, "SE" & YMD.ToString("yyyyMMdd") & Cor & "????" & RaceNo & "*")
            Try
                aSEs.Add(New JV_SE(ReadLine))
            Catch ex As Exception
                LogOut("○ﾛｰｶﾙSE情報が不正です。YMD=" & YMD, ex.Message)
            End Try
        Next
        Return aSEs
    End Function

    ''' <summary>
    ''' True when any RA file for the date exists in its day folder. The function also returns False
    ''' when it ends without a Return, which includes the case after an exception has been shown and
    ''' logged. Calling it creates the day folder through GetDayDir.
    ''' </summary>
    Public Function ExistRA(ByVal datTarget As DateTime) As Boolean
        Try
            Dim sDir As String = GetDayDir(cAppConfig.RADir, datTarget)

            If IO.Directory.Exists(sDir) Then
                Dim sSearch As String = "RA" & datTarget.ToString("yyyyMMdd") & "????????"
                Dim aFiles() As String = IO.Directory.GetFiles(sDir, sSearch)
                If aFiles.Length > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ情報の取得(ﾛｰｶﾙ)に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ情報の取得に失敗(ﾛｰｶﾙ)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○RA情報の取得に失敗 GetRAs YMD=" & datTarget.ToString, ex.Message)
        End Try
    End Function


    '-----プロシージャ定数の指定
    Public Enum Flags
        SND_SYNC = 0        '  play synchronously (default)
        SND_ASYNC = 1        '  play asynchronously
        SND_NODEFAULT = 2
        SND_MEMORY = 4        '  lpszSoundName points to a memory file
        SND_LOOP = 8        '  loop the sound until next sndPlaySound
        SND_NOSTOP = 16       '  don't stop any currently playing sound
        SND_NOWAIT = 8192    '  don't wait if the driver is busy
    End Enum


    '-----APIの宣言
    ' 文字列演奏
    '------音楽を再生する
    ' winmm.dllは使えないため、終了通知サウンド(notify)をバックグラウンドで鳴らす
    Public Function PlaySound( _
          ByVal pszSound As String, _
          ByVal hModule As Integer, _
          ByVal dwFlags As Integer) As Integer
        My.Computer.Audio.Play(My.Resources.notify, AudioPlayMode.Background)
    End Function

End Module
