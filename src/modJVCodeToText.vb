' Converts coded race-data fields into Japanese display text for weekdays, racecourses, grades,
' race types, entry conditions, track layouts, weather and going. The codes are short strings,
' plus one integer. Each function is a standalone Select Case lookup with no shared state, so they
' can be called in any order. Unknown codes generally yield an empty string, Nothing or a
' placeholder rather than an error. Two functions take a JV_RA record: GetJyokenSimple chooses
' between its grade title and its class codes, and GetBabaConditionSimple joins its track code
' with the matching going entry. Numeric class codes are the only values computed rather than
' looked up, multiplied by 100 into an amount.
Partial Module modJVCodeToText

    '曜日
    Public Function WeekDayText(ByVal Yobi As String, Optional ByVal Style As WeekDayTextStyle = WeekDayTextStyle.SimpleStyle) As String
        ' Style chooses among three label sets for the same eight codes; a Style value outside the
        ' three cases matches no branch and the function returns Nothing.
        Select Case Style
            Case WeekDayTextStyle.CollectStyle
                Select Case Yobi
                    Case "1" : WeekDayText = "土曜日"
                    Case "2" : WeekDayText = "日曜日"
                    Case "3" : WeekDayText = "祝日"
                    Case "4" : WeekDayText = "月曜日"
                    Case "5" : WeekDayText = "火曜日"
                    Case "6" : WeekDayText = "水曜日"
                    Case "7" : WeekDayText = "木曜日"
                    Case "8" : WeekDayText = "金曜日"
                    ' Any code other than "1" to "8", including an empty one, gets the unset
                    ' label, so each handled style returns some text.
                    Case Else : WeekDayText = "曜日未設定"
                End Select
            Case WeekDayTextStyle.SimpleStyle
                Select Case Yobi
                    Case "1" : WeekDayText = "土"
                    Case "2" : WeekDayText = "日"
                    Case "3" : WeekDayText = "祝"
                    Case "4" : WeekDayText = "月"
                    Case "5" : WeekDayText = "火"
                    Case "6" : WeekDayText = "水"
                    Case "7" : WeekDayText = "木"
                    Case "8" : WeekDayText = "金"
                    Case Else : WeekDayText = "未"
                End Select
            Case WeekDayTextStyle.SignedStyle
                Select Case Yobi
                    Case "1" : WeekDayText = "(土)"
                    Case "2" : WeekDayText = "(日)"
                    Case "3" : WeekDayText = "(祝)"
                    Case "4" : WeekDayText = "(月)"
                    Case "5" : WeekDayText = "(火)"
                    Case "6" : WeekDayText = "(水)"
                    Case "7" : WeekDayText = "(木)"
                    Case "8" : WeekDayText = "(金)"
                    Case Else : WeekDayText = "(未)"
                End Select
        End Select
    End Function

    '競馬場名
    Public Function CourseName(ByVal Cor As String, ByVal Style As CorNameStyle) As String
        ' 中央競馬の10場(01～10)のみ。場名が2文字のため、Char3Nameも2文字で返す
        Select Case Cor
            Case "01" : CourseName = "札幌"
            Case "02" : CourseName = "函館"
            Case "03" : CourseName = "福島"
            Case "04" : CourseName = "新潟"
            Case "05" : CourseName = "東京"
            Case "06" : CourseName = "中山"
            Case "07" : CourseName = "中京"
            Case "08" : CourseName = "京都"
            Case "09" : CourseName = "阪神"
            Case "10" : CourseName = "小倉"
            ' Unknown course codes give an empty name; with Char1Name, Left of an empty string
            ' stays empty.
            Case Else : CourseName = ""
        End Select
        ' 1文字は頭文字。中山と重なる中京は「名」
        If Style = CorNameStyle.Char1Name Then
            ' Returning here skips the Left call below; styles other than Char1Name keep the full
            ' two-character name.
            If Cor = "07" Then Return "名"
            CourseName = Left(CourseName, 1)
        End If
    End Function

    'グレード
    Public Function GetGradeCaption(ByVal GradeCD As String) As String
        Select Case GradeCD
            Case "A" : GetGradeCaption = "G1"
            Case "B" : GetGradeCaption = "G2"
            Case "C" : GetGradeCaption = "G3"
            ' D, E, "_" and any unknown code all produce empty text, so an empty caption does not
            ' tell those cases apart.
            Case "D" : GetGradeCaption = ""
            Case "E" : GetGradeCaption = ""
            Case "F" : GetGradeCaption = "J･G1"
            Case "G" : GetGradeCaption = "J･G2"
            Case "H" : GetGradeCaption = "J･G3"
            Case "_" : GetGradeCaption = ""
            Case Else : GetGradeCaption = ""
        End Select
    End Function

    '種別
    Public Function GetRaceSyubetu(ByVal sSyubetu As String) As String
        Select Case sSyubetu
            Case "11" : GetRaceSyubetu = "２歳"
            Case "12" : GetRaceSyubetu = "３歳"
            Case "13" : GetRaceSyubetu = "３歳上"
            Case "14" : GetRaceSyubetu = "４歳上"
            Case "18" : GetRaceSyubetu = "障害３歳上"
            Case "19" : GetRaceSyubetu = "障害４歳上"
            Case "21" : GetRaceSyubetu = "アラ系２歳"
            Case "22" : GetRaceSyubetu = "アラ系３歳"
            Case "23" : GetRaceSyubetu = "アラ系３歳上"
            Case "24" : GetRaceSyubetu = "アラ系４歳上"
            ' Unknown type codes return an empty string.
            Case Else : GetRaceSyubetu = ""
        End Select
    End Function

    '条件
    Public Function GetJyoken(ByVal sJyoken As String) As String
        Select Case sJyoken
            Case "100" : GetJyoken = "１億円以下"
            Case "701" : GetJyoken = "新馬"
            Case "702" : GetJyoken = "未出走"
            Case "703" : GetJyoken = "未勝利"
            Case "999" : GetJyoken = "オープン"
            ' Codes other than the five fixed ones are read as a count of hundreds: "005" parses
            ' to 5 and becomes "500". It is then widened to full-width digits and gets the suffix,
            ' giving "５００万円以下".
            Case Else
                Try
                    ' And does not short-circuit, so both CLng calls run; a non-numeric code
                    ' throws in the first one and goes to the Catch. A value parsed outside 1 to
                    ' 99, such as "0", sets nothing and returns Nothing without logging.
                    If 1 <= CLng(sJyoken) And CLng(sJyoken) <= 99 Then
                        GetJyoken = CStr(CLng(sJyoken) * 100)
                        GetJyoken = StrConv(GetJyoken, vbWide) & "万円以下"
                    End If
                Catch exp As Exception
                    ' After logging, the function returns Nothing, not an empty string.
                    LogOut("GetJyoken", exp.Message)
                End Try
        End Select
    End Function

    '条件（簡単）
    Public Function GetJyokenSimple(ByVal cRA As JV_RA) As String
        Dim lCnt As Long
        Dim Buff As String = "", W As String
        With cRA
            ' A non-empty Grade makes the result come from Title(7), converted to half-width
            ' characters, and the class codes are then not consulted.
            If .Grade <> vbNullString Then
                W = StrConv(.Title(7), vbNarrow)
            Else
                lCnt = 0
                ' Scans mClass from index 0 through 5 and stops at the first non-empty entry,
                ' which alone decides the text. If all six entries are empty, Buff stays "".
                Do While (True)
                    If .mClass(lCnt) <> vbNullString Then
                        Select Case .mClass(lCnt)
                            Case "100" : Buff = "１億下"
                            Case "701" : Buff = "新馬  "
                            Case "702" : Buff = "未出走"
                            Case "703" : Buff = "未勝利"
                            Case "999" : Buff = "ｵｰﾌﾟﾝ "
                            Case Else
                                Try
                                    ' Same 1 to 99 rule as GetJyoken but without widening or the
                                    ' longer suffix: "010" gives "1000下". Out-of-range or failing
                                    ' codes leave Buff empty.
                                    If 1 <= CLng(.mClass(lCnt)) And CLng(.mClass(lCnt)) <= 99 Then
                                        Buff = CStr(CLng(.mClass(lCnt)) * 100)
                                        Buff = Buff & "下"
                                    End If
                                Catch exp As Exception
                                    LogOut("GetJyokenSimple", exp.Message)
                                End Try
                        End Select
                        Exit Do
                    End If
                    lCnt = lCnt + 1
                    ' The check follows the increment, so index 5 is still read before the loop
                    ' ends.
                    If 5 < lCnt Then Exit Do
                Loop
                W = Buff
            End If
        End With
        ' Forces exactly six characters: "1000下" (five) gets one trailing space, and a longer
        ' title is cut to its first six characters. The fixed labels above are already padded to
        ' six so every result fills the same width.
        W = W.PadRight(6).Substring(0, 6)
        Return W
    End Function

    'トラック
    Public Function GetTruck(ByVal sTruck As String) As String
        ' Codes 10 to 29 and 51 to 59 are recognised; anything else returns an empty string. Codes
        ' 11 and 51 produce identical text.
        Select Case sTruck
            Case "10" : GetTruck = "芝・直"
            Case "11" : GetTruck = "芝・左"
            Case "12" : GetTruck = "芝・左外"
            Case "13" : GetTruck = "芝・左内→外"
            Case "14" : GetTruck = "芝・左外→内"
            Case "15" : GetTruck = "芝・左内２周"
            Case "16" : GetTruck = "芝・左外２周"
            Case "17" : GetTruck = "芝・右"
            Case "18" : GetTruck = "芝・右外"
            Case "19" : GetTruck = "芝・右内→外"
            Case "20" : GetTruck = "芝・右外→内"
            Case "21" : GetTruck = "芝・右内２周"
            Case "22" : GetTruck = "芝・右外２周"
            Case "23" : GetTruck = "ダート・左"
            Case "24" : GetTruck = "ダート・右"
            Case "25" : GetTruck = "ダート・直"
            Case "26" : GetTruck = "ダート・左内"
            Case "27" : GetTruck = "ダート・右外"
            Case "28" : GetTruck = "サンド・左"
            Case "29" : GetTruck = "芝・襷"

            Case "51" : GetTruck = "芝・左"
            Case "52" : GetTruck = "芝"
            Case "53" : GetTruck = "芝→ダート"
            Case "54" : GetTruck = "芝・外"
            Case "55" : GetTruck = "芝・内→外"
            Case "56" : GetTruck = "芝・内２周"
            Case "57" : GetTruck = "芝・外→内"
            Case "58" : GetTruck = "芝・外２周"
            Case "59" : GetTruck = "サンド・右"
            Case Else : GetTruck = ""
        End Select
    End Function

    'トラック（簡略）
    Public Function GetTruckSimple(ByVal sTruck As String) As String
        ' Abbreviated variant of GetTruck for the same codes, where several layouts collapse to
        ' one label. For example, 11 to 14 and 16 all give the turf-left label, while 53 gives the
        ' dirt abbreviation alone.
        Select Case sTruck
            Case "10" : GetTruckSimple = "芝直"
            Case "11" : GetTruckSimple = "芝左"
            Case "12" : GetTruckSimple = "芝左"
            Case "13" : GetTruckSimple = "芝左"
            Case "14" : GetTruckSimple = "芝左"
            Case "15" : GetTruckSimple = "芝２"
            Case "16" : GetTruckSimple = "芝左"
            Case "17" : GetTruckSimple = "芝右"
            Case "18" : GetTruckSimple = "芝右"
            Case "19" : GetTruckSimple = "芝右"
            Case "20" : GetTruckSimple = "芝右"
            Case "21" : GetTruckSimple = "芝右"
            Case "22" : GetTruckSimple = "芝右"
            Case "23" : GetTruckSimple = "ダ左"
            Case "24" : GetTruckSimple = "ダ右"
            Case "25" : GetTruckSimple = "ダ直"
            Case "26" : GetTruckSimple = "ダ左"
            Case "27" : GetTruckSimple = "ダ右"
            Case "28" : GetTruckSimple = "サ左"
            Case "29" : GetTruckSimple = "芝襷"

            Case "51" : GetTruckSimple = "芝左"
            Case "52" : GetTruckSimple = "芝　"
            Case "53" : GetTruckSimple = "ダ　"
            Case "54" : GetTruckSimple = "芝外"
            Case "55" : GetTruckSimple = "芝　"
            Case "56" : GetTruckSimple = "芝２"
            Case "57" : GetTruckSimple = "芝　"
            Case "58" : GetTruckSimple = "芝外"
            Case "59" : GetTruckSimple = "サ右"
            ' Unknown codes return two full-width spaces rather than empty text, keeping the width
            ' of the two-character labels.
            Case Else : GetTruckSimple = "　　"
        End Select
    End Function

    '天気
    Public Function GetWeatherCaption(ByVal Weather As Integer) As String
        ' Takes an Integer, unlike the string codes elsewhere; 0 and any value outside 1 to 6 give
        ' empty text.
        Select Case Weather
            Case 1 : GetWeatherCaption = "晴"
            Case 2 : GetWeatherCaption = "曇"
            Case 3 : GetWeatherCaption = "雨"
            Case 4 : GetWeatherCaption = "小雨"
            Case 5 : GetWeatherCaption = "雪"
            Case 6 : GetWeatherCaption = "小雪"
            Case Else : GetWeatherCaption = ""
        End Select
    End Function

    '馬場状況（簡略）
    Public Function GetBabaConditionSimple(ByVal RA As JV_RA) As String
        ' Syurui picks which RA.Baba entry to read: 1 for turf layouts, 2 for dirt and sand. Code
        ' 53 is counted as 2 even though its text begins with turf.
        Dim Syurui As Integer
        Select Case RA.Truck
            Case "10" : GetBabaConditionSimple = "芝・直" : Syurui = 1
            Case "11" : GetBabaConditionSimple = "芝・左" : Syurui = 1
            Case "12" : GetBabaConditionSimple = "芝・左外" : Syurui = 1
            Case "13" : GetBabaConditionSimple = "芝・左内→外" : Syurui = 1
            Case "14" : GetBabaConditionSimple = "芝・左外→内" : Syurui = 1
            Case "15" : GetBabaConditionSimple = "芝・左内２周" : Syurui = 1
            Case "16" : GetBabaConditionSimple = "芝・左外２周" : Syurui = 1
            Case "17" : GetBabaConditionSimple = "芝・右" : Syurui = 1
            Case "18" : GetBabaConditionSimple = "芝・右外" : Syurui = 1
            Case "19" : GetBabaConditionSimple = "芝・右内→外" : Syurui = 1
            Case "20" : GetBabaConditionSimple = "芝・右外→内" : Syurui = 1
            Case "21" : GetBabaConditionSimple = "芝・右内２周" : Syurui = 1
            Case "22" : GetBabaConditionSimple = "芝・右外２周" : Syurui = 1
            Case "23" : GetBabaConditionSimple = "ダート・左" : Syurui = 2
            Case "24" : GetBabaConditionSimple = "ダート・右" : Syurui = 2
            Case "25" : GetBabaConditionSimple = "ダート・直" : Syurui = 2
            Case "26" : GetBabaConditionSimple = "ダート・左内" : Syurui = 2
            Case "27" : GetBabaConditionSimple = "ダート・右外" : Syurui = 2
            Case "28" : GetBabaConditionSimple = "サンド・左" : Syurui = 2
            Case "29" : GetBabaConditionSimple = "芝・襷" : Syurui = 1

            Case "51" : GetBabaConditionSimple = "芝・左" : Syurui = 1
            Case "52" : GetBabaConditionSimple = "芝" : Syurui = 1
            Case "53" : GetBabaConditionSimple = "芝→ダート" : Syurui = 2
            Case "54" : GetBabaConditionSimple = "芝・外" : Syurui = 1
            Case "55" : GetBabaConditionSimple = "芝・内→外" : Syurui = 1
            Case "56" : GetBabaConditionSimple = "芝・内２周" : Syurui = 1
            Case "57" : GetBabaConditionSimple = "芝・外→内" : Syurui = 1
            Case "58" : GetBabaConditionSimple = "芝・外２周" : Syurui = 1
            Case "59" : GetBabaConditionSimple = "サンド・右" : Syurui = 2
            ' An unrecognised track leaves Syurui at its default 0, so the going lookup below
            ' reads RA.Baba(0).
            Case Else : GetBabaConditionSimple = ""
        End Select

        ' Appends one character for the going to the layout text: Truck "24" with Baba(2) = "3"
        ' gives "ダート・右重".
        Select Case RA.Baba(Syurui)
            Case "1" : GetBabaConditionSimple = GetBabaConditionSimple & "良"
            Case "2" : GetBabaConditionSimple = GetBabaConditionSimple & "稍"
            Case "3" : GetBabaConditionSimple = GetBabaConditionSimple & "重"
            Case "4" : GetBabaConditionSimple = GetBabaConditionSimple & "不"
            ' Any going value outside "1" to "4" discards the layout text as well and returns
            ' Nothing, so callers get no partial result.
            Case Else : GetBabaConditionSimple = vbNullString
        End Select
    End Function

End Module
