''' <summary>利用者の操作ごとのテスト (JV-Linkスタブとｻﾝﾌﾟﾙﾃﾞｰﾀを使う)</summary>
Public Class JobTests

    ''' <summary>今週土曜の中山(場ｺｰﾄﾞ06)のﾚｰｽ一覧を開いた状態にする</summary>
    Private Function OpenThisWeek(ByVal f As frmMain) As scrGrid
        ' Each click of btnThisWeek adds this week's Saturday and Sunday tabs, so index 0 is then
        ' a Saturday tab.
        f.btnThisWeek.PerformClick()
        f.tabDays.SelectedIndex = 0
        Return GridOf(f.tabDays.SelectedTab)
    End Function

    Private Function OpenRace(ByVal f As frmMain, ByVal raceNo As Integer) As scrGrid
        ' Column 0 is the Nakayama column and rows run from race 1, so race n is row n-1; the
        ' newly opened race tab is the selected one afterwards.
        DoubleClickCell(OpenThisWeek(f), 0, raceNo - 1)
        Return GridOf(f.tabRaces.SelectedTab)
    End Function

    <Fact>
    Public Sub Start_FirstRunAsksSettingsAndDownloads_SecondRunAsksNothing()
        PrepareServer()
        ' Removing the settings file and root folder makes this start behave as a first run, which
        ' shows the settings dialog.
        If File.Exists(SettingsFile) Then File.Delete(SettingsFile)
        If Directory.Exists(RootDir) Then Directory.Delete(RootDir, True)

        ' Only frmSetting is answered here; any other window falls back to the answerer's first
        ' button.
        Dim ans As New Answerer(Function(dlg)
                                    If Not TypeOf dlg Is frmSetting Then Return False
                                    CType(dlg, frmSetting).txtRootDir.Text = RootDir
                                    CType(dlg, frmSetting).btnOK.PerformClick()
                                    Return True
                                End Function)
        Dim f As frmMain = Start(ans)
        Assert.Contains(ans.Seen, Function(s) s.StartsWith("万馬券予報－設定"))
        ' The escaped slashes give a literal '/' whatever the culture's date separator, so the
        ' file is looked for under year, month and day folders below RADir.
        Assert.True(File.Exists(Path.Combine(cAppConfig.RADir, ThisSaturday.ToString("yyyy\/MM\/dd"), "RA" & ThisSaturday.ToString("yyyyMMdd") & "06050501")))
        ' 速報系(0B12・0B13)も今週土曜の分を取得している
        Assert.NotNull(GetDM(ThisSaturday, "06", "01"))
        Assert.NotNull(GetHR(ThisSaturday, "06", "01"))
        Finish(f)

        Dim ans2 As New Answerer
        f = Start(ans2)
        ' The default answerer records every modal window, so an empty list proves the second
        ' start opened none.
        Assert.Empty(ans2.Seen)
        ' The first run already took every server file, and the stub's JVOpen only lists files
        ' newer than the given time, so this start is expected to log rcnt=0.
        Assert.Contains("rcnt=0", File.ReadAllText(cAppConfig.Log, Text.Encoding.GetEncoding("Shift-JIS")))
        Finish(f)
    End Sub

    <Fact>
    Public Sub Start_WithoutServiceKey_SaysKeyIsMissing()
        PrepareServer()
        WriteSettings()
        ' Without a service key the stub's JVOpen returns -303; Run is used instead of Start
        ' because only the message and the enabled form are checked, with no wait for startup to
        ' finish.
        DeleteSetting(SERVICE_KEY_APP)
        Dim ans As New Answerer
        Dim f As New frmMain
        ans.Run(Sub() f.Show())
        Assert.Contains(ans.Seen, Function(s) s.Contains("ｻｰﾋﾞｽｷｰが設定されていません"))
        Assert.True(f.Enabled)
        Finish(f)
    End Sub

    <Fact>
    Public Sub ThisWeek_ShowsDayTabsWithACourseAColumn()
        Dim f As frmMain = StartApp()
        Dim grid As scrGrid = OpenThisWeek(f)
        ' Two tabs, Saturday then Sunday, labelled as M/d(ddd) in the current culture.
        Assert.Equal({ThisSaturday.ToString("M/d(ddd)"), ThisSaturday.AddDays(1).ToString("M/d(ddd)")},
                     f.tabDays.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray())
        ' Nakayama comes first, which is why OpenRace uses column 0 and the Hanshin clicks
        ' elsewhere use column 1.
        Assert.Equal({"5回中山5日目", "5回阪神5日目"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray())
        ' Row 3 is race 4, and row 4 holds race 5, the graded race.
        Assert.StartsWith(" 4R 葉牡丹賞", CStr(grid.Item(0, 3).Value))
        ' 重賞はﾚｰｽ名の後にｸﾞﾚｰﾄﾞが付く
        Assert.EndsWith(" G3", CStr(grid.Item(0, 4).Value))
        Assert.Contains("３歳未勝利", CStr(grid.Item(1, 0).Value))
        Finish(f)
    End Sub

    <Fact>
    Public Sub Days_OpensChosenDaysAndCancelOpensNone()
        Dim f As frmMain = StartApp()
        Dim listed As New List(Of String)
        Dim current As Integer = -1
        Dim ans As New Answerer(Function(dlg)
                                    Dim d As frmDaysSelect = TryCast(dlg, frmDaysSelect)
                                    If d Is Nothing Then Return False
                                    ' The focused row and every listed row are captured while the
                                    ' dialog is still open, since they are checked after it
                                    ' closes.
                                    current = d.grdDays.CurrentCell.RowIndex
                                    For r As Integer = 0 To d.grdDays.RowCount - 1
                                        listed.Add(d.grdDays.Item(0, r).Value & "|" & d.grdDays.Item(1, r).Value & "|" & d.grdDays.Item(2, r).Value)
                                    Next
                                    ' Rows 0 and 2 are chosen; row 2 is this Saturday, and row 0
                                    ' is the day 14 days earlier, so the first tab opened is
                                    ' ThisSaturday minus 14.
                                    d.grdDays.ClearSelection()
                                    d.grdDays.Rows(0).Selected = True
                                    d.grdDays.Rows(2).Selected = True
                                    d.btnOK.PerformClick()
                                    Return True
                                End Function)
        ans.Run(Sub() f.btnDays.PerformClick())
        Assert.Equal(4, listed.Count)
        ' 今週の最初の開催日(土曜)の行にﾌｫｰｶｽする
        Assert.Equal(2, current)
        ' Each listed row joins three cells with '|', and the cells keep their padding spaces, so
        ' the text must match exactly.
        Assert.Contains(listed, Function(s) s.EndsWith("|5回中山5日目  5回阪神5日目|G3冬至ステークス  "))
        ' The two chosen rows open two tabs, the earlier day first.
        Assert.Equal(2, f.tabDays.TabCount)
        Assert.Equal(ThisSaturday.AddDays(-14).ToString("M/d(ddd)"), f.tabDays.TabPages(0).Text)

        ans = New Answerer(Function(dlg)
                               If Not TypeOf dlg Is frmDaysSelect Then Return False
                               CType(dlg, frmDaysSelect).btnCancel.PerformClick()
                               Return True
                           End Function)
        ' Cancel leaves the two tabs from the first round untouched.
        ans.Run(Sub() f.btnDays.PerformClick())
        Assert.Equal(2, f.tabDays.TabCount)
        Finish(f)
    End Sub

    <Fact>
    Public Sub RaceCard_ShowsRunnersForecastAbilityPastRacesAndPayouts()
        Dim f As frmMain = StartApp()
        Dim grid As scrGrid = OpenRace(f, 1)
        Assert.Equal(1, f.tabRaces.TabCount)
        ' One row per runner; the sample race has four.
        Assert.Equal(4, grid.RowCount)
        Assert.Contains("ハヤテガール", CStr(grid.Item(3, 1).Value))
        ' ﾏｲﾆﾝｸﾞ予想(DM)の順位は馬番の行に入る
        Assert.Equal({2, 1, 4, 3}, Enumerable.Range(0, 4).Select(Function(r) CInt(grid.Item(4, r).Value)).ToArray())
        ' The expected value is a Long, so the cell must hold a Long: a boxed Integer 45 would not
        ' compare equal.
        Assert.Equal(45L, grid.Item(10, 2).Value)
        Assert.Equal("注意馬", grid.Item(12, 2).Value)
        ' Substring(4, 2) and Substring(6, 2) take the month and day from the shifted yyyyMMdd,
        ' giving text such as '5中1 MM/dd 1R' for the past race in column 51; column 52 holds
        ' another past race.
        Assert.StartsWith("5中1 " & Shifted("20261205").Substring(4, 2) & "/" & Shifted("20261205").Substring(6, 2) & " 1R", CStr(grid.Item(51, 0).Value))
        Assert.StartsWith("4中8", CStr(grid.Item(52, 0).Value))
        Assert.Equal("出走頭数:4頭", f.lblHorseNum.Text)
        ' The payout labels are checked by prefix only.
        Assert.StartsWith("単勝　:② 350円", f.lblTan.Text)
        Assert.StartsWith("３連単:②③④", f.lblSanrentan.Text)
        Finish(f)
    End Sub

    <Fact>
    Public Sub RaceCard_Race5IsRefused()
        Dim f As frmMain = StartApp()
        Dim ans As New Answerer
        ' Row 4 is race 5; the refusal shows as a window whose title begins with that text, and no
        ' race tab is added.
        ans.Run(Sub() DoubleClickCell(OpenThisWeek(f), 0, 4))
        Assert.Contains(ans.Seen, Function(s) s.StartsWith("レース情報表示不可:"))
        Assert.Equal(0, f.tabRaces.TabCount)
        Finish(f)
    End Sub

    <Fact>
    Public Sub RaceCard_SortsByRadioButtonsAndMenu()
        Dim f As frmMain = StartApp()
        Dim grid As scrGrid = OpenRace(f, 1)
        ' Reads a whole column as integers in the current row order, so each check sees the
        ' displayed sort.
        Dim column As Func(Of Integer, Integer()) = Function(c) Enumerable.Range(0, grid.RowCount).Select(Function(r) CInt(grid.Item(c, r).Value)).ToArray()
        ' Checking rbtnSkill sorts by column 10 in descending order; the two runners with 48 may
        ' come in either order and still read the same.
        f.rbtnSkill.Checked = True
        Assert.Equal({50, 48, 48, 45}, column(10))
        f.SortModeNo.PerformClick()
        ' The race-number menu sorts column 6 in ascending order.
        Assert.Equal(SortOrder.Ascending, grid.SortOrder)
        Assert.Equal(6, grid.SortedColumn.Index)
        f.SortModeSkill.PerformClick()
        Assert.Equal({50, 48, 48, 45}, column(10))
        ' 別のﾚｰｽﾀﾌﾞ(阪神1R)を選んで戻っても能力数値順のまま
        DoubleClickCell(GridOf(f.tabDays.SelectedTab), 1, 0)
        f.tabRaces.SelectedIndex = 0
        Assert.True(f.rbtnSkill.Checked)
        Assert.Equal({50, 48, 48, 45}, column(10))
        f.SortModeDefault.PerformClick()
        ' The default order is column 2 ascending, 1 to 4.
        Assert.Equal({1, 2, 3, 4}, column(2))
        Finish(f)
    End Sub

    <Fact>
    Public Sub RaceCard_WorkValuesShowAndHide()
        Dim f As frmMain = StartApp()
        Dim grid As scrGrid = OpenRace(f, 1)
        ' Columns 38 to 40 hold work values and stay hidden until chkShowCalc is checked.
        Assert.False(grid.Columns(38).Visible)
        f.chkShowCalc.Checked = True
        Assert.True({38, 39, 40}.All(Function(c) grid.Columns(c).Visible))
        f.chkShowCalc.Checked = False
        Assert.False(grid.Columns(38).Visible)
        Finish(f)
    End Sub

    <Fact>
    Public Sub PastRace_OpensAsNewTab()
        Dim f As frmMain = StartApp()
        ' Column 51 of row 0 is that runner's past race; double-clicking it opens the race as a
        ' new tab.
        DoubleClickCell(OpenRace(f, 1), 51, 0)
        Assert.Equal(2, f.tabRaces.TabCount)
        ' The tab title is the shifted race date as M/d, followed by course, race number and race
        ' name.
        Assert.Equal(Date.ParseExact(Shifted("20261205"), "yyyyMMdd", Nothing).ToString("M/d") & " 中山1R ３歳未勝利", f.tabRaces.SelectedTab.Text)
        Assert.Equal("1", CStr(GridOf(f.tabRaces.SelectedTab).Item(6, 1).Value))
        Finish(f)
    End Sub

    <Fact>
    Public Sub Tabs_CloseFromMenus()
        Dim f As frmMain = StartApp()
        OpenRace(f, 1)
        DoubleClickCell(OpenThisWeek(f), 0, 1)
        DoubleClickCell(GridOf(f.tabDays.TabPages(0)), 1, 0)
        ' Three race tabs: Nakayama races 1 and 2, and Hanshin race 1 from column 1 of the first
        ' day tab.
        Assert.Equal(3, f.tabRaces.TabCount)
        f.tabRaces.SelectedIndex = 1
        ' Closing tab 1 leaves 2; CloseOtherRaces then keeps only the selected tab.
        f.CloseThisRace.PerformClick()
        Assert.Equal(2, f.tabRaces.TabCount)
        f.CloseOtherRaces.PerformClick()
        Assert.Equal(1, f.tabRaces.TabCount)
        f.CloseAllRaces.PerformClick()
        Assert.Equal(0, f.tabRaces.TabCount)

        ' btnThisWeek was clicked twice, once in OpenRace and once in OpenThisWeek, and each click
        ' adds a Saturday and a Sunday tab, giving 4; closing one and then the others leaves 1.
        Assert.Equal(4, f.tabDays.TabCount)
        f.CloseThisDay.PerformClick()
        f.CloseOtherDays.PerformClick()
        Assert.Equal(1, f.tabDays.TabCount)
        f.CloseAllDays.PerformClick()
        Assert.Equal(0, f.tabDays.TabCount)
        Finish(f)
    End Sub

    <Fact>
    Public Sub DaySchedule_HidesAndComesBackOnButtonOrDayTab()
        Dim f As frmMain = StartApp()
        OpenThisWeek(f)
        ' The shown position is recorded after the day list is open, so it can be compared once
        ' the list comes back.
        Dim shownAt As Integer = f.Spliter.SplitterDistance
        f.btnDaysHide.PerformClick()
        ' Hiding moves the splitter to the panel's minimum size; a second click restores the
        ' recorded position.
        Assert.Equal(f.Spliter.Panel1MinSize, f.Spliter.SplitterDistance)
        f.btnDaysHide.PerformClick()
        Assert.Equal(shownAt, f.Spliter.SplitterDistance)
        ' ﾚｰｽを開くと隠れ、開催日ﾀﾌﾞを選ぶと戻る
        OpenRace(f, 1)
        Assert.Equal(f.Spliter.Panel1MinSize, f.Spliter.SplitterDistance)
        f.tabDays.SelectedIndex = 1
        Assert.Equal(shownAt, f.Spliter.SplitterDistance)
        ' 設定DontHideTabShowDaysがあればﾚｰｽを開いても隠れない
        WriteSettings()
        File.WriteAllText(SettingsFile, File.ReadAllText(SettingsFile).Replace("</Settings>", "<DontHideTabShowDays>true</DontHideTabShowDays></Settings>"))
        cAppConfig.ReadSettings()
        ' Opens row 1 of the day tab selected above as the second race tab; with the flag set, the
        ' splitter must stay where it was.
        DoubleClickCell(GridOf(f.tabDays.SelectedTab), 0, 1)
        Assert.Equal(2, f.tabRaces.TabCount)
        Assert.Equal(shownAt, f.Spliter.SplitterDistance)
        Finish(f)
    End Sub

    <Fact>
    Public Sub Reget_FetchesThePeriodAgain()
        Dim f As frmMain = StartApp()
        ' The Saturday Nakayama RA file is deleted, so a refetch can be told apart by the file's
        ' return.
        Dim raFile As String = Directory.GetFiles(cAppConfig.RADir, "RA" & ThisSaturday.ToString("yyyyMMdd") & "06*", SearchOption.AllDirectories).First()
        File.Delete(raFile)
        Dim ans As New Answerer(Function(dlg)
                                    If Not TypeOf dlg Is frmDayRange Then Return False
                                    ' Cancelling the range dialog must not fetch anything, so the
                                    ' file stays missing.
                                    CType(dlg, frmDayRange).btnCancel.PerformClick()
                                    Return True
                                End Function)
        ans.Run(Sub() f.btnReget.PerformClick())
        Assert.False(File.Exists(raFile))

        ' 月数をｺﾝﾎﾞで選ぶと、その月数前から取得する
        Dim datFrom As Date
        ans = New Answerer(Function(dlg)
                               If Not TypeOf dlg Is frmDayRange Then Return False
                               ' Index 1 is the choice the assertion below expects to mean six
                               ' months back; DatFrom is read after OK so it holds the dialog's
                               ' result.
                               CType(dlg, frmDayRange).cboMonthes.SelectedIndex = 1
                               CType(dlg, frmDayRange).btnOK.PerformClick()
                               datFrom = CType(dlg, frmDayRange).DatFrom
                               Return True
                           End Function)
        ans.Run(Sub() f.btnReget.PerformClick())
        ' The refetch runs after the dialog closes, so Pump waits, with the answerer active, until
        ' the main form is enabled again.
        Pump(Function() f.Enabled, ans)
        Assert.Equal(Today.AddMonths(-6), datFrom)
        Assert.True(File.Exists(raFile))
        Finish(f)
    End Sub

    <Fact>
    Public Sub JVLinkSetting_KeepsTheEnteredServiceKey()
        Dim f As frmMain = StartApp()
        Dim ans As New Answerer(Function(dlg)
                                    ' The stub's JVSetUIProperties asks through InputBox; any
                                    ' modal form holding a TextBox is taken to be that prompt,
                                    ' filled in and confirmed with its OK button.
                                    Dim box As TextBox = dlg.Controls.OfType(Of TextBox).FirstOrDefault()
                                    If box Is Nothing Then Return False
                                    box.Text = "NEW-KEY"
                                    dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                    Return True
                                End Function)
        ans.Run(Sub() f.btnJVSetKey.PerformClick())
        ' The stub saves non-empty input under the same app, section and key read here.
        Assert.Equal("NEW-KEY", GetSetting(SERVICE_KEY_APP, "Settings", "ServiceKey"))
        Finish(f)
    End Sub

    <Fact>
    Public Sub End_KeepsWindowSizeAndLastFetchTime()
        Dim f As frmMain = StartApp()
        ' The size is changed just before ending, so the saved width can be checked against 900.
        f.Size = New Drawing.Size(900, 640)
        f.btnEnd.PerformClick()
        Assert.True(f.IsDisposed)
        Dim conf As New AppConfig
        Assert.Equal(900L, conf.NowSettings.MainWidth)
        ' yyyyMMddHHmmss strings compare in time order; the value WriteSettings stored is already
        ' a day old, so this passes only if ending saved a later fetch time.
        Assert.True(conf.NowSettings.JVLinkLastTime > Now.AddDays(-1).ToString("yyyyMMddHHmmss"))

        Dim ans As New Answerer
        f = Start(ans)
        ' Restarting must bring back the saved 900 by 640 size.
        Assert.Equal(New Drawing.Size(900, 640), f.Size)
        Finish(f)
    End Sub

End Class
