' Turns JV_RA race records and JV_HR payout records into display text: ground condition with
' weather, race headings and short names, one payout line per bet type, and a sex abbreviation.
' Each function reads one record, hands code lookups to helpers such as GetWeatherCaption,
' GetRaceSyubetu, GetJyoken, GetTruck, CourseName, GetUmaNo and GetWakuNo, and concatenates the
' parts, so no state is shared between calls. The payout functions build their text from entry 1
' of an array, add a dead-heat marker when a later entry holds a horse number, and return Nothing
' when entry 1 has no horse. Option Strict Off matters here: integer fields are tested directly as
' Booleans and matched against string case labels.
Option Strict Off
Option Explicit On

Partial Module modJVCodeToText

    ' 馬場コード（芝・ダート・障害)から馬場状態文字列を得る
    Public Function GetBabaCondition(ByVal RA As JV_RA) As String
        ' tbaba selects which baba element is read: 1 for turf courses, 2 for dirt and sand.
        ' Unmatched Truck codes leave it at its default 0, so baba(0) is read.
        Dim tbaba As Integer
        Dim strCource As String
        Dim strWeather As String
        Dim strBaba As String

        ' Truck is an Integer. Under Option Strict Off the string case labels are converted to
        ' numbers.
        Select Case RA.Truck
            Case "10"   ' 芝・直
                strCource = "芝・直"
                tbaba = 1
            Case "11"   ' 芝・左
                strCource = "芝・左"
                tbaba = 1
            Case "12"   ' 芝・左外
                strCource = "芝・左外"
                tbaba = 1
            Case "13"   ' 芝・左内→外
                strCource = "芝・左内→外"
                tbaba = 1
            Case "14"   ' 芝・左外→内
                strCource = "芝・左外→内"
                tbaba = 1
            Case "15"   ' 芝・左内２周
                strCource = "芝・左内２周"
                tbaba = 1
            Case "16"   ' 芝・左外２周
                strCource = "芝・左外２周"
                tbaba = 1
            Case "17"   ' 芝・右
                strCource = "芝・右"
                tbaba = 1
            Case "18"   ' 芝・右外
                strCource = "芝・右外"
                tbaba = 1
            Case "19"   ' 芝・右内→外
                strCource = "芝・右内→外"
                tbaba = 1
            Case "20"   ' 芝・右外→内
                strCource = "芝・右外→内"
                tbaba = 1
            Case "21"   ' 芝・右内２周
                strCource = "芝・右内２周"
                tbaba = 1
            Case "22"   ' 芝・右外２周
                strCource = "芝・右外２周"
                tbaba = 1
            Case "23"   ' ダート・左
                strCource = "ダート・左"
                tbaba = 2
            Case "24"   ' ダート・右
                strCource = "ダート・右"
                tbaba = 2
            Case "25"   ' ダート・直
                strCource = "ダート・直"
                tbaba = 2
            Case "26"   ' ダート・左内
                strCource = "ダート・左内"
                tbaba = 2
            Case "27"   ' ダート・右外
                strCource = "ダート・右外"
                tbaba = 2
            Case "28"   ' サンド・左
                strCource = "サンド・左"
                tbaba = 2
            Case "29"   ' 芝・襷
                strCource = "芝・襷"
                tbaba = 1
            Case "51"   ' 障害芝・左
                strCource = "芝・左"
                tbaba = 1
            Case "52"   ' 障害芝
                strCource = "芝"
                tbaba = 1
            Case "53"   ' 障害芝→ダート
                strCource = "芝→ダート"
                tbaba = 2
            Case "54"   ' 障害芝・外
                strCource = "芝・外"
                tbaba = 1
            Case "55"   ' 障害芝・内→外
                strCource = "芝・内→外"
                tbaba = 1
            Case "56"   ' 障害芝・内２周
                strCource = "芝・内２周"
                tbaba = 1
            Case "57"   ' 障害芝・外→内
                strCource = "芝・外→内"
                tbaba = 1
            Case "58"   ' 障害芝・外２周
                strCource = "芝・外２周"
                tbaba = 1
            Case "59"   ' サンド・右
                strCource = "サンド・右"
                tbaba = 2
            Case Else
                strCource = ""
        End Select

        strWeather = GetWeatherCaption(RA.weather)

        ' Only codes 1 to 4 produce text. Any other condition code returns Nothing rather than the
        ' weather alone.
        Select Case RA.baba(tbaba)
            Case 1  ' 良
                strBaba = strWeather & "・" & "良"
            Case 2  ' 稍重
                strBaba = strWeather & "・" & "稍重"
            Case 3  ' 重
                strBaba = strWeather & "・" & "重"
            Case 4  ' 不良
                strBaba = strWeather & "・" & "不良"
            Case Else
                strBaba = Nothing
        End Select

        GetBabaCondition = strBaba

    End Function

    ''' <summary>
    ''' Returns two lines joined by vbCr. The first holds the race number and title. The second is
    ''' indented and holds race type, class and a distance right-aligned to 35 bytes, followed by
    ''' the grade caption when there is one.
    ''' </summary>
    Public Function GetRaceName(ByVal RA As JV_RA) As String
        Dim i As Long
        Dim jlen As Long
        Dim plen As Long
        Dim pstr As String
        Dim GradeCap As String
        Dim RaceTit As String
        Dim TotalStr As String
        Dim JyokenStr As String
        Dim dis As String

        With RA
            TotalStr = GetRaceSyubetu(CStr(.Race_code))

            ' Only the first non-empty class among elements 0 to 5 is used. If all are empty,
            ' JyokenStr stays Nothing, which concatenates as empty text.
            For i = 0 To 5
                If .mClass(i) <> vbNullString Then
                    JyokenStr = GetJyoken(CStr(.mClass(i)))
                    Exit For
                End If
            Next

            ' Widths are measured in Shift-JIS bytes, so full-width characters count as two and
            ' half-width as one, which matches columns in a fixed-width font.
            jlen = System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(TotalStr & JyokenStr)

            dis = GetTruck(RA.Truck) & .Dis & "m"
            plen = System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(dis)

            pstr = ""
            ' Pads with spaces so the line fills 35 bytes; for example, jlen 20 and plen 8 give 7
            ' spaces. When the text would reach or pass 35 bytes, the distance is appended with no
            ' gap.
            If 35 - jlen > plen Then
                ' PadLeft on the empty pstr yields a string made only of spaces.
                pstr = TotalStr & JyokenStr & pstr.PadLeft(35 - jlen - plen) & dis
            Else
                pstr = TotalStr & JyokenStr & dis
            End If


            RaceTit = .Info.RaceNo.ToString
            ' The race number is right-aligned to two characters, so race 3 becomes " 3R ".
            RaceTit = RaceTit.PadLeft(2) & "R "

            RaceTit = RaceTit & .Title(7).Trim & vbCr
            RaceTit = RaceTit & "    " & pstr

            GradeCap = GetGradeCaption(.Grade)
            ' An empty caption adds nothing, so no trailing space is left.
            If GradeCap <> vbNullString Then
                RaceTit &= " " & GradeCap
            End If
        End With

        GetRaceName = RaceTit

    End Function

    ''' <summary>
    ''' Ways CourseName can render a course; the functions here all ask for Char2Name.
    ''' </summary>
    Public Enum CorNameStyle
        CollectName         ' 準標準：東京競馬場など
        Char1Name           ' 1文字：東など
        Char2Name           ' 2文字：東京など
        Char3Name           ' 3文字：日本ダートお
        AlphaName           ' アルファベット：E
        Alpha3Name          ' アルファベット3文字：JPN
    End Enum

    ' レース名を返す　例：3/13 阪神3R 4歳未勝利
    Public Function GetRaceSimpleName(ByVal RA As JV_RA) As String
        Dim i As Long
        Dim JyokenStr As String
        Dim TotalStr As String

        With RA
            ' A title that is blank after trimming falls back to race type plus class. Otherwise
            ' the untrimmed title is used, so any trailing spaces stay in the result.
            If .Title(7).Trim = vbNullString Then
                TotalStr = GetRaceSyubetu(CStr(.Race_code))

                For i = 0 To 5
                    If .mClass(i) <> vbNullString Then
                        JyokenStr = GetJyoken(CStr(.mClass(i)))
                        Exit For
                    End If
                Next

                GetRaceSimpleName = .Info.mDate.ToString("M/d") & " " & CourseName(.Info.Cor, CorNameStyle.Char2Name) & .Info.RaceNo & "R " & TotalStr & JyokenStr
            Else
                GetRaceSimpleName = .Info.mDate.ToString("M/d") & " " & CourseName(.Info.Cor, CorNameStyle.Char2Name) & .Info.RaceNo & "R " & .Title(7)
            End If
        End With

    End Function

    ' レース名を返す　例：1回 阪神 3R 4歳 未勝利
    Public Function GetRaceSimpleNameNoDate(ByVal RA As JV_RA) As String
        Dim i As Long
        Dim JyokenStr As String
        Dim TotalStr As String

        With RA
            ' Same fallback as GetRaceSimpleName, but led by meeting count and course instead of
            ' date. Spacing differs by branch: one space between type and class, and two spaces
            ' before a title.
            If .Title(7).Trim = vbNullString Then
                TotalStr = GetRaceSyubetu(CStr(.Race_code))

                For i = 0 To 5
                    If .mClass(i) <> vbNullString Then
                        JyokenStr = GetJyoken(CStr(.mClass(i)))
                        Exit For
                    End If
                Next

                GetRaceSimpleNameNoDate = .Info.Kai & "回 " & CourseName(.Info.Cor, CorNameStyle.Char2Name) & " " & .Info.RaceNo & "R " & TotalStr & " " & JyokenStr
            Else
                GetRaceSimpleNameNoDate = .Info.Kai & "回 " & CourseName(.Info.Cor, CorNameStyle.Char2Name) & " " & .Info.RaceNo & "R  " & .Title(7)
            End If
        End With

    End Function

    ''' <summary>
    ''' Win payout line: horse, amount and popularity for entry 1. When a dead heat filled entries 2
    ''' and 3, each adds its horse and amount (no popularity), then the dead-heat marker.
    ''' </summary>
    Public Function GetHRCaptionTan(ByVal HR As JV_HR) As String

        Dim tansho As String
        Dim fDooutyaku As Boolean

        With HR
            tansho = GetUmaNo(CStr(.Tan(1).uno1))

            ' Format "#,#" adds thousands separators and renders a zero pay as an empty string;
            ' for example, 12340 becomes "12,340".
            tansho = tansho & " " & .Tan(1).pay.ToString("#,#") & "円 "
            tansho &= CStr(.Tan(1).ninki) & "人気 "

            ' Under Option Strict Off the integer horse number is used as a Boolean, so any
            ' nonzero value counts as present.
            If .Tan(2).uno1 Then
                tansho = tansho & GetUmaNo(CStr(.Tan(2).uno1))
                tansho = tansho & " " & .Tan(2).pay.ToString("#,#") & "円 "
                fDooutyaku = True
            End If

            If .Tan(3).uno1 Then
                tansho = tansho & GetUmaNo(CStr(.Tan(3).uno1))
                tansho = tansho & " " & .Tan(3).pay.ToString("#,#") & "円 "
                fDooutyaku = True
            End If

            If fDooutyaku Then tansho = tansho & " 同着あり"

            ' This check runs after the text is built, so a missing first horse discards
            ' everything and the caller gets Nothing.
            If .Tan(1).uno1 = 0 Then
                tansho = Nothing
            End If
        End With

        GetHRCaptionTan = tansho

    End Function

    ''' <summary>
    ''' Index picks which place payout to show. Only Index 3 looks at entries 4 and 5, which hold
    ''' extra horses from a dead heat for third place.
    ''' </summary>
    Public Function GetHRCaptionFuku(ByVal HR As JV_HR, ByVal Index As Long) As String
        Dim fuku As String
        Dim fDooutyaku As Boolean

        With HR
            fuku = GetUmaNo(CStr(.Fuku(Index).uno1))
            fuku = fuku & " " & .Fuku(Index).pay.ToString("#,#") & "円 "

            If Index = 3 Then
                ' Or on the two integers is bitwise, and a nonzero result becomes True.
                If .Fuku(4).uno1 Or _
                        .Fuku(5).uno1 Then
                    fDooutyaku = True
                End If
            End If
            If fDooutyaku Then fuku = fuku & "同着あり"

            ' The check is against entry 1 whatever Index is. An empty entry 1 yields Nothing for
            ' every Index, while an empty later entry with entry 1 filled still yields text.
            If .Fuku(1).uno1 = 0 Then
                fuku = Nothing
            End If
        End With

        GetHRCaptionFuku = fuku

    End Function

    ''' <summary>
    ''' The three numbers are concatenated as GetUmaNo returns them, with no separator added here.
    ''' Pay is right-aligned to 9 characters and popularity to 4, so lines stack in columns.
    ''' </summary>
    Public Function GetHRCaptionWide(ByVal HR As JV_HR, ByVal Index As Long) As String
        Dim wide As String
        Dim fDooutyaku As Boolean

        With HR
            wide = GetUmaNo(CStr(.Wide(Index).uno1)) & _
                GetUmaNo(CStr(.Wide(Index).uno2)) & _
                GetUmaNo(CStr(.Wide(Index).uno3))
            wide = wide & " " & .Wide(Index).pay.ToString("#,#").PadLeft(9) & "円 " & .Wide(Index).ninki.ToString.PadLeft(4) & "人気 "

            ' Same dead-heat rule as the place payouts: only the third line checks entries 4 and
            ' 5.
            If Index = 3 Then
                If .Wide(4).uno1 Or _
                        .Wide(5).uno1 Then
                    fDooutyaku = True
                End If
            End If
            If fDooutyaku Then wide = wide & "同着あり"

            If .Wide(1).uno1 = 0 Then
                wide = Nothing
            End If
        End With


        GetHRCaptionWide = wide
    End Function

    ''' <summary>
    ''' Bracket pairs use frame numbers from GetWakuNo. Any horse number in entry 2 marks a dead
    ''' heat, but only entry 1 is shown.
    ''' </summary>
    Public Function GetHRCaptionWaku(ByVal HR As JV_HR) As String
        Dim waku As String
        Dim fDooutyaku As Boolean

        With HR
            waku = GetWakuNo(CStr(.Waku(1).uno1)) & _
                GetWakuNo(CStr(.Waku(1).uno2))
            waku = waku & " " & .Waku(1).pay.ToString("#,#").PadLeft(9) & "円 " & .Waku(1).ninki.ToString.PadLeft(4) & "人気 "

            If .Waku(2).uno1 Then
                fDooutyaku = True
            End If
            If fDooutyaku Then waku = waku & "同着あり"

            If .Waku(1).uno1 = 0 Then
                waku = Nothing
            End If
        End With

        GetHRCaptionWaku = waku

    End Function

    ''' <summary>
    ''' The pair is joined by a full-width dash. A second entry adds only the dead-heat marker, not
    ''' its numbers.
    ''' </summary>
    Public Function GetHRCaptionUma(ByVal HR As JV_HR) As String
        Dim uma As String
        Dim fDooutyaku As Boolean

        With HR
            uma = GetUmaNo(CStr(.Uma(1).uno1)) & "－" & _
                GetUmaNo(CStr(.Uma(1).uno2))
            uma = uma & " " & .Uma(1).pay.ToString("#,#").PadLeft(9) & "円 " & .Uma(1).ninki.ToString.PadLeft(4) & "人気 "

            If .Uma(2).uno1 Then
                fDooutyaku = True
            End If
            If fDooutyaku Then uma = uma & "同着あり"

            If .Uma(1).uno1 = 0 Then
                uma = Nothing
            End If
        End With

        GetHRCaptionUma = uma

    End Function

    ''' <summary>
    ''' The two numbers are joined by "→" because the order is part of this bet; otherwise it
    ''' follows the same pattern as the quinella line.
    ''' </summary>
    Public Function GetHRCaptionUmatan(ByVal HR As JV_HR) As String
        Dim umatan As String
        Dim fDooutyaku As Boolean

        With HR
            umatan = GetUmaNo(CStr(.Umatan(1).uno1)) & "→" & _
                GetUmaNo(CStr(.Umatan(1).uno2))
            umatan = umatan & " " & .Umatan(1).pay.ToString("#,#").PadLeft(9) & "円 " & .Umatan(1).ninki.ToString.PadLeft(4) & "人気 "

            If .Umatan(2).uno1 Then
                fDooutyaku = True
            End If
            If fDooutyaku Then umatan = umatan & "同着あり"

            If .Umatan(1).uno1 = 0 Then
                umatan = Nothing
            End If
        End With

        GetHRCaptionUmatan = umatan

    End Function

    ''' <summary>
    ''' Three numbers from GetUmaNo, with no separator between them. Entry 2 triggers the dead-heat
    ''' marker only.
    ''' </summary>
    Public Function GetHRCaptionSanrenpuku(ByVal HR As JV_HR) As String
        Dim sanrenpuku As String
        Dim fDooutyaku As Boolean

        With HR
            sanrenpuku = GetUmaNo(CStr(.Sanrenpuku(1).uno1)) & _
                GetUmaNo(CStr(.Sanrenpuku(1).uno2)) & _
                GetUmaNo(CStr(.Sanrenpuku(1).uno3))
            sanrenpuku = sanrenpuku & " " & .Sanrenpuku(1).pay.ToString("#,#").PadLeft(9) & "円 " & .Sanrenpuku(1).ninki.ToString.PadLeft(4) & "人気 "

            If .Sanrenpuku(2).uno1 Then
                fDooutyaku = True
            End If
            If fDooutyaku Then sanrenpuku = sanrenpuku & "同着あり"

            If .Sanrenpuku(1).uno1 = 0 Then
                sanrenpuku = Nothing
            End If
        End With

        GetHRCaptionSanrenpuku = sanrenpuku

    End Function

    ''' <summary>
    ''' Same layout and dead-heat rule as the trio line, applied to the Sanrentan array.
    ''' </summary>
    Public Function GetHRCaptionSanrentan(ByVal HR As JV_HR) As String
        Dim sanrentan As String
        Dim fDooutyaku As Boolean

        With HR
            sanrentan = GetUmaNo(CStr(.Sanrentan(1).uno1)) & _
                GetUmaNo(CStr(.Sanrentan(1).uno2)) & _
                GetUmaNo(CStr(.Sanrentan(1).uno3))
            sanrentan = sanrentan & " " & .Sanrentan(1).pay.ToString("#,#").PadLeft(9) & "円 " & .Sanrentan(1).ninki.ToString.PadLeft(4) & "人気 "

            If .Sanrentan(2).uno1 Then
                fDooutyaku = True
            End If
            If fDooutyaku Then sanrentan = sanrentan & "同着あり"

            If .Sanrentan(1).uno1 = 0 Then
                sanrentan = Nothing
            End If
        End With

        GetHRCaptionSanrentan = sanrentan

    End Function

    ''' <summary>
    ''' Formats for weekday text, as the comment on each member shows.
    ''' </summary>
    Public Enum WeekDayTextStyle
        CollectStyle        ' 準標準：土曜日など
        SimpleStyle         ' 単純：土など
        SignedStyle         ' 土(曜日)のような形式
    End Enum

    ' 性別から頭文字を返す
    ' //性別/1.牡馬 2.牝馬 3.せん馬/
    Public Function GetSexCaption(ByVal Sex As Integer) As String

        ' Codes outside 1 to 3 leave the return value unassigned, so the function returns Nothing.
        Select Case Sex
            Case 1
                GetSexCaption = "牡"
            Case 2
                GetSexCaption = "牝"
            Case 3
                GetSexCaption = "ｾﾝ"
        End Select

    End Function

End Module
