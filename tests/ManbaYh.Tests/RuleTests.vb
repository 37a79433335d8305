''' <summary>操作が拠って立つ規則: byte2系の読取り、ﾚｺｰﾄﾞ解析、DM、能力数値、開催日、払戻、JV-Linkｴﾗｰ、保存先</summary>
Public Class RuleTests

    ''' <summary>
    ''' Sample files and byte arrays are both read as Shift-JIS, so that byte positions line up with
    ''' the fixed-width record layouts, in which each kanji takes two bytes.
    ''' </summary>
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>ｻﾝﾌﾟﾙﾃﾞｰﾀ(stubs/data)から、先頭がheadのﾚｺｰﾄﾞ</summary>
    Private Shared Function Sample(ByVal spec As String, ByVal head As String) As String
        ' Scans every file under stubs/data/spec and returns the first line that starts with head.
        ' Because LINQ is lazy, later files are not read once a match is found, and First throws
        ' if no line matches.
        Return Directory.GetFiles(Path.Combine(RepoRoot(), "stubs", "data", spec)).
            SelectMany(Function(f) File.ReadAllLines(f, SJIS)).First(Function(l) l.StartsWith(head))
    End Function

    ''' <summary>2026/12/19 中山1RのDMﾚｺｰﾄﾞ。times(i)が馬番i+1の予想ﾀｲﾑ</summary>
    Private Shared Function DMRecord(ByVal ParamArray times() As Integer) As String
        ' Builds a fixed header and then 18 slots of 15 characters each: a 2-digit horse number, a
        ' 5-digit time and the constant "00050008". For example, 13456 becomes "0113456" followed
        ' by "00050008".
        Dim s As String = "DM7202612142026121906050501" & "0930"
        For i As Integer = 1 To 18
            ' Slots beyond the times given are all zeros, which gives those horse numbers no time.
            s &= If(i <= times.Length, i.ToString("00") & times(i - 1).ToString("00000") & "00050008", New String("0"c, 15))
        Next
        Return s
    End Function

    <Fact>
    Public Sub Byte2Readers_ReadFixedWidthFields()
        ' The byte offsets below are 1-based: "0123" is bytes 4 to 7, 東京 is bytes 9 to 12, the
        ' date is bytes 13 to 20 and "X" is byte 21, the last one.
        Dim b() As Byte = SJIS.GetBytes("AB 0123 東京20261219X")
        Assert.Equal("0123", byte2str(b, 4, 4))
        Assert.Equal("東京", byte2str(b, 9, 4))
        ' 末尾を越える指定は空文字
        Assert.Equal("", byte2str(b, 20, 5))
        ' ﾊﾞｯﾌｧの最後のﾊﾞｲﾄで終わる欄は読める
        Assert.Equal("X", byte2str(b, 21, 1))
        ' The leading zero is dropped: "0123" reads as 123.
        Assert.Equal(123, byte2long(b, 4, 4))
        ' 数値でない欄は0
        Assert.Equal(0, byte2long(b, 1, 2))
        ' The date is read from the 8 digits at byte 13, in yyyymmdd order.
        Assert.Equal(#12/19/2026#, byte2date(b, 13))
        ' 日付でない欄は1899/12/30
        Assert.Equal(#12/30/1899#, byte2date(b, 1))
        ' "AB" read as hex gives 0xAB, which is 171.
        Assert.Equal(171, byte2hex(b, 1, 2))
    End Sub

    <Fact>
    Public Sub Records_ParseTheirFields()
        ' Info.mDate and Info.RaceNo match the key's second date (20261219) and its final two
        ' digits (04).
        Dim ra As New JV_RA(Sample("RACE", "RA7202612142026121906050504"))
        Assert.Equal("葉牡丹賞", ra.Title(7))
        Assert.Equal(2000, ra.Dis)
        Assert.Equal(17, ra.Truck)
        Assert.Equal(4, ra.m_Tou(1))
        Assert.Equal(10, ra.mClass(1))
        Assert.Equal(#12/19/2026#, ra.Info.mDate)
        Assert.Equal(4, ra.Info.RaceNo)

        ' FileName is traced below as "SE", then the race key, then UNO as two digits (01), then
        ' Blood_ID.
        Dim se As New JV_SE(Sample("RACE", "SE7202612142026120506050101"))
        Assert.Equal(1, se.UNO)
        Assert.Equal(2023100001, se.Blood_ID)
        Assert.Equal("アオゾラボーイ", se.szName)
        Assert.Equal(2, se.cyaku)
        Assert.Equal(1126, se.mTime)
        ' kyaku is compared through the ChakuKa enum, not as a raw number.
        Assert.Equal(ChakuKa.Senko, CType(se.kyaku, ChakuKa))
        Assert.Equal("ハヤテガール", se.other_name(1))
        Assert.Equal("SE2026120506050101012023100001", se.FileName)
        ' 着差(既定ﾌﾟﾛﾊﾟﾃｨ)は文字の欄で、1着馬などは空
        Assert.Equal("", se(1))

        ' ys(1) has an empty title because the second entry slot of this record is unused.
        Dim ys As New JV_YS(Sample("YSCH", "YS7202612142026121906"))
        Assert.Equal("06", ys.Info.Cor)
        Assert.Equal("冬至ステークス", ys(0).szTitle)
        Assert.Equal("G3", GetGradeCaption(ys(0).grade))
        Assert.Equal("", ys(1).szTitle)
        Assert.Equal("YS20261219060505", ys.FileName)
    End Sub

    <Fact>
    Public Sub JyokenSimple_IsSixCharactersWithOrWithoutClass()
        ' The work is done on bytes, so the overwrite below hits exact record positions; it fills
        ' 0-based indices 622 to 636.
        Dim b() As Byte = SJIS.GetBytes(Sample("RACE", "RA7202612142026120506050101"))
        ' The result is padded with spaces to six characters.
        Assert.Equal("未勝利   ", GetJyokenSimple(New JV_RA(SJIS.GetString(b))))
        ' 条件ｺｰﾄﾞ(623～637ﾊﾞｲﾄ目)がすべて空でも6文字
        For i As Integer = 622 To 636
            ' "0" is a single byte in Shift-JIS, so the record keeps its byte length when it is
            ' decoded again.
            b(i) = AscW("0"c)
        Next
        Assert.Equal("      ", GetJyokenSimple(New JV_RA(SJIS.GetString(b))))
    End Sub

    <Fact>
    Public Sub DM_RanksTimesAndGaps()
        ' Ranks are competition-style: the two 13456 times share rank 1, so rank 2 is skipped and
        ' 13500 comes third.
        Dim dm As New JV_DM(DMRecord(13456, 13456, 13500))
        ' 同ﾀｲﾑは同順位、ﾀｲﾑのない馬番は0
        Assert.Equal({1, 1, 3, 0}, Enumerable.Range(1, 4).Select(Function(u) dm.Mining(u)).ToArray())
        ' 13456 is read as 1:34.56, which is 60000 + 34560 = 94560 ms.
        Assert.Equal(94560L, dm.MSecTime(1))
        Assert.Equal(0, dm.SubtractMSec(1, 2))
        ' 13500 is 95000 ms, and 95000 − 94560 = 440.
        Assert.Equal(440, dm.SubtractMSec(2, 3))
        ' The lookup is by finishing rank, not by horse number: rank 3 is horse 3 here, at 95000
        ' ms.
        Assert.Equal(95000, dm.MSecTimeByCyakuNo(3))
    End Sub

    <Theory>
    <InlineData(0, 0, 0, CommentMode.CM_NONE, 49)>
    <InlineData(0, 0, 4, CommentMode.CM_TYUI, 45)>
    <InlineData(0, 1, 6, CommentMode.CM_TYOUSI_P, 46)>
    <InlineData(0, 2, 10, CommentMode.CM_TEPPAN, 38)>
    <InlineData(0, 2, 12, CommentMode.CM_GEKISOU, 38)>
    <InlineData(0, 5, 5, CommentMode.CM_ANAUMA, 48)>
    Public Sub Skill_CommentAndAbility(ByVal a As Long, ByVal b As Long, ByVal c As Long, ByVal comment As Integer, ByVal ability As Long)
        ' Only the three inputs are set; each row fixes the Comment and ability that are expected
        ' from them.
        Dim sk As New Skill With {.Calc_A = a, .Calc_B = b, .Calc_C = c}
        Assert.Equal(comment, sk.Comment)
        Assert.Equal(ability, sk.a)
    End Sub

    <Fact>
    Public Sub GetNextSCH_PicksTheSaturdayWithRaces()
        ' The settings are written before AppConfig is built, so that RADir comes from them.
        WriteSettings()
        cAppConfig = New AppConfig
        Dim sat As Date = #6/15/2030#
        ' An empty RA file in that Saturday's day folder is enough to mark the day as having
        ' races.
        File.WriteAllText(Path.Combine(GetDayDir(cAppConfig.RADir, sat), "RA2030061506050501"), "")
        Try
            ' A Wednesday looks ahead to the coming Saturday. For 6/19, the next Saturday (6/22)
            ' has no file, so the result falls back to 6/15.
            Assert.Equal(sat, GetNextSCH(#6/12/2030#))
            ' 日曜は前日の土曜
            Assert.Equal(sat, GetNextSCH(#6/16/2030#))
            ' 次の土曜にﾚｰｽがなければ1週前
            Assert.Equal(sat, GetNextSCH(#6/19/2030#))
        Finally
            ' The cleanup runs even when an assertion fails, so the marker file cannot leak into
            ' other runs.
            Directory.Delete(Path.Combine(cAppConfig.RADir, "2030"), True)
        End Try
    End Sub

    <Fact>
    Public Sub PayoutCaptions_ShowWinnersDeadHeatsAndNone()
        ' 12/5 中山1R: 1着②、2着①、3着④
        Dim line As String = Sample("RACE", "HR7202612142026120506050101")
        ' The captions are fixed-width: payouts get thousands separators and are right-aligned
        ' before the popularity rank.
        Dim hr As New JV_HR(line)
        Assert.Equal("② 350円 2人気 ", GetHRCaptionTan(hr))
        Assert.Equal("① 210円 ", GetHRCaptionFuku(hr, 2))
        Assert.Equal("[2][1]       980円    4人気 ", GetHRCaptionWaku(hr))
        Assert.Equal("①－②     1,020円    5人気 ", GetHRCaptionUma(hr))
        Assert.Equal("②→①     1,870円    8人気 ", GetHRCaptionUmatan(hr))
        Assert.Equal("①②④     1,560円    6人気 ", GetHRCaptionSanrenpuku(hr))
        Assert.Equal("②①④     6,830円   21人気 ", GetHRCaptionSanrentan(hr))
        Assert.Equal("①②　       420円    4人気 ", GetHRCaptionWide(hr, 1))

        ' 単勝2頭目(116ﾊﾞｲﾄ目～)・複勝4頭目(181～)があれば同着
        Dim deadHeat As New JV_HR(line.Substring(0, 115) & "0400000035002" & line.Substring(128, 52) & "03" & line.Substring(182))
        Assert.EndsWith("同着あり", GetHRCaptionTan(deadHeat))
        Assert.EndsWith("同着あり", GetHRCaptionFuku(deadHeat, 3))
        ' 1着の馬番がなければ表示しない
        Assert.Null(GetHRCaptionTan(New JV_HR(line.Substring(0, 102) & "00" & line.Substring(104))))
    End Sub

    <Fact>
    Public Sub ShowJVErr_ThrowsFatalCodesAndReturnsOthers()
        ' The fatal JVOpen code is thrown, with the code and its text together in the message.
        Dim ex As JVLinkException = Assert.Throws(Of JVLinkException)(Function() ShowJVErr(-303, CallFunction.FromJVOpen))
        Assert.Equal("-303：JRA-VAN Datalab.ｻｰﾋﾞｽｷｰが設定されていません。", ex.Message)
        ' A non-fatal code comes back as the caption string instead of being thrown.
        Assert.Equal("-1：該当ﾃﾞｰﾀがありません。", ShowJVErr(-1, CallFunction.FromJVRTOpen))
        Assert.Equal("-3：ﾌｧｲﾙﾀﾞｳﾝﾛｰﾄﾞ中。", ShowJVErr(-3, CallFunction.FromJVGets))
        ' JVStatusの負の値と、ｺｰﾄﾞ表のないJVCloseは原因不明の致命的ｴﾗｰ
        Assert.Equal("-1：原因不明のｴﾗｰが発生しました。", Assert.Throws(Of JVLinkException)(Function() ShowJVErr(-1, CallFunction.FromJVStatus)).Message)
        Assert.Throws(Of JVLinkException)(Function() ShowJVErr(-1, CallFunction.FromJVClose))
        ' Zero means no error, so nothing is returned.
        Assert.Null(ShowJVErr(0, CallFunction.FromJVOpen))
    End Sub

    <Fact>
    Public Sub SaveDataLab_WritesEachRecordToItsFolder()
        WriteSettings()
        cAppConfig = New AppConfig
        ' Called before saving, because every target path below is built from the configured
        ' directories.
        cAppConfig.CheckDirs()
        Dim rd As New JVReadData
        rd.YS.Add(New JV_YS(Sample("YSCH", "YS7202612142026120506")))
        rd.RA.Add(New JV_RA(Sample("RACE", "RA7202612142026120506050101")))
        rd.SE.Add(New JV_SE(Sample("RACE", "SE7202612142026120506050101")))
        rd.HR.Add(New JV_HR(Sample("RACE", "HR7202612142026120506050101")))
        rd.DM.Add(New JV_DM(Sample("0B13", "DM7202612142026121906050501")))
        ' The progress bar and label are throwaway controls, made only because SaveDataLab
        ' requires them.
        rd.SaveDataLab(New ToolStripProgressBar, New ToolStripStatusLabel, True)

        With cAppConfig
            ' YS files go in a year folder only, while the other record types are nested by year,
            ' month and day.
            Assert.True(File.Exists(Path.Combine(.YS_RCOVDir, "2026", "YS20261205060501")))
            ' The RA file holds the record's Source text unchanged.
            Assert.Equal(rd.RA(0).Source, File.ReadAllText(Path.Combine(.RADir, "2026", "12", "05", "RA2026120506050101")))
            Assert.True(File.Exists(Path.Combine(.SEDir, "2026", "12", "05", "SE2026120506050101012023100001")))
            ' SEは馬ごと(血統登録番号 4-2-2-2)のﾌｫﾙﾀﾞにも置く
            Assert.True(File.Exists(Path.Combine(.SEINDEX_RCOVDir, "2023", "10", "00", "01", "SE2026120506050101012023100001")))
            Assert.True(File.Exists(Path.Combine(.HRDir, "2026", "12", "05", "HR2026120506050101")))
            ' DM is filed under its second date (12/19), not under the 12/14 that comes first in
            ' the key.
            Assert.True(File.Exists(Path.Combine(.DM_0B13Dir, "2026", "12", "19", "DM2026121906050501")))
        End With
    End Sub

End Class
