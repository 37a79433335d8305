' Drives the race-browsing part of the main form. Day-schedule tabs (tabDays) hold grids whose
' cells carry JV_RA records, and double-clicking one makes ShowRaceInfoByRA build a new race tab
' in tabRaces. Each race grid keeps its RaceInfo in Tag, and ShowPreRA, SortKeyChange and
' ShowRaceInfoTexts each find the first scrGrid on the selected tab and read that Tag.
' Double-clicking a race grid opens a prior race the same way, so race tabs chain. Sort radios and
' menu items all route into SortKeyChange, while selecting a race tab refreshes the course and
' payout labels and re-checks that tab's stored sort radio.
Option Explicit On

Imports System.IO
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " ﾌｨｰﾙﾄﾞ"

#End Region

    ''' <summary>
    ''' Opens the prior race of the horse in the selected race-grid cell. PreSEs is indexed by the
    ''' grid row and the column minus COL_PILLAR, so column COL_PILLAR maps to PreSEs(row, 0).
    ''' </summary>
    Private Sub ShowPreRA()
        ' Any failure is caught below, such as no selected cell, a Nothing Tag or an index outside
        ' PreSEs. It is logged, and barHelp says the local SE data was not available.
        Try
            'レース情報を表示するスキャニンググリッドを取得
            If tabRaces.SelectedTab Is Nothing Then Exit Sub
            Dim grdScan As scrGrid = Nothing
            ' Only the first scrGrid on the page is used; every lookup in this file follows the
            ' same rule.
            For Each conScan As Control In tabRaces.SelectedTab.Controls
                If TypeOf conScan Is scrGrid Then
                    grdScan = CType(conScan, scrGrid)
                    Exit For
                End If
            Next
            If grdScan Is Nothing Then Exit Sub

            '選択されているセルを取得
            Dim iRowIndex As Integer = grdScan.SelectedCells(0).RowIndex
            Dim iColIndex As Integer = grdScan.SelectedCells(0).ColumnIndex - COL_PILLAR
            Dim CurRaceinfo As RaceInfo = CType(grdScan.Tag, RaceInfo)

            'SE情報のある列をスクロールすると、左の列はSE情報でなくHN情報になるため
            '-51捨てて補正する
            With CurRaceinfo
                Dim PreSEs(,) As JV_RA = .PreSEs
                Dim CurPreRA As JV_RA
                CurPreRA = PreSEs(iRowIndex, iColIndex)

                '該当する前走情報がない場合にはキャンセル
                If CurPreRA Is Nothing Then Exit Sub
                ' A RaceNo of zero or below means the slot holds no usable prior race, so no tab
                ' is built.
                If CurPreRA.Info.RaceNo <= 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ' True means cancelled (out-of-range race or failure), and the current tab is
                ' kept. Otherwise the new tab, always appended last, is selected.
                If ShowRaceInfoByRA(CurPreRA) Then
                    'キャンセル通知
                Else
                    'ヘルプ情報を維持させるため、表示直後にタブを移動
                    tabRaces.SelectedIndex = tabRaces.TabCount - 1
                End If
                Me.Cursor = Cursors.Default
            End With
        Catch ex As Exception
            LogOut("○過去ﾚｰｽ詳細情報の表示に失敗しました。ex.Message=" & ex.Message, Nothing)
            barHelp.Text = "過去ﾚｰｽ情報(ﾛｰｶﾙSE)がないため、表示できませんでした。"
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the selected race grid by the column tied to SortKey and stores the mode in the grid's
    ''' RaceInfo. ShowRaceInfoTexts then reads it to restore the matching radio button when the tab
    ''' is shown again.
    ''' </summary>
    Private Sub SortKeyChange(ByVal SortKey As SortMode)

        If tabRaces.SelectedTab Is Nothing Then Exit Sub

        'ソート対象のdatagridを取得
        Dim grdSort As scrGrid = Nothing
        For Each conSort As Control In tabRaces.SelectedTab.Controls
            If TypeOf conSort Is scrGrid Then
                grdSort = CType(conSort, scrGrid)
                Exit For
            End If
        Next
        If grdSort Is Nothing Then Exit Sub

        Try
            Dim iSortCol As Integer
            Dim SortOrder As ListSortDirection
            'asc(0) or desc(1)
            Select Case SortKey
                Case SortMode.SortDefault
                    iSortCol = 2
                    SortOrder = ListSortDirection.Ascending
                Case SortMode.SortMining
                    iSortCol = COL_MINING
                    SortOrder = ListSortDirection.Ascending
                Case SortMode.SortNo
                    iSortCol = COL_CYAKU
                    SortOrder = ListSortDirection.Ascending
                Case SortMode.SortSkill
                    iSortCol = COL_SKILL
                    SortOrder = ListSortDirection.Descending
                Case Else
                    iSortCol = COL_SKILL
                    SortOrder = ListSortDirection.Descending
            End Select

            grdSort.SuspendLayout()

            ' Marks the column sortable before the programmatic Sort call.
            grdSort.Columns(iSortCol).SortMode = DataGridViewColumnSortMode.Automatic
            grdSort.Sort(grdSort.Columns(iSortCol), SortOrder)

            grdSort.ResumeLayout()

        Catch ex As Exception
            LogOut("○ﾚｰｽ情報のソートに失敗しました。ex.Message=" & ex.Message, Nothing)
        Finally
            'グリッド解放
            grdSort.ResumeLayout()
        End Try

        'Tagに設定されているRaceInfoの並び順を更新
        Dim CurRaceinfo As RaceInfo = CType(grdSort.Tag, RaceInfo)

        'SortModeの設定がなく表示の乱れるバグを回避
        If CurRaceinfo IsNot Nothing Then
            ' Writing the mode back to Tag keeps the tab's sort choice with the tab, not with the
            ' form-wide radio buttons.
            CurRaceinfo.SortMode = SortKey
            grdSort.Tag = CurRaceinfo
        End If

    End Sub

    ''' <summary>
    ''' Day-grid double-click. When a race tab opened, the day panel collapses to give the race grid
    ''' room, unless the DontHideTabShowDays setting keeps it open.
    ''' </summary>
    Private Sub grdDay_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)

        'レース情報の表示
        If ShowRaceInfo() Then
            'キャンセル通知
            Exit Sub
        Else
            If modGlobal.cAppConfig.NowSettings.DontHideTabShowDays Then Exit Sub
            TabDaysHideOrDisp(True)
        End If

    End Sub

    Private Sub grdRace_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        '前走ﾚｰｽの表示
        ShowPreRA()
    End Sub

    ''' <summary>
    ''' レースを押されたときレース情報の表示
    ''' </summary>
    ''' <param name="cJV_RA"></param>
    ''' <returns>True→キャンセルされた</returns>
    ''' <remarks></remarks>
    Private Function ShowRaceInfoByRA(ByVal cJV_RA As JV_RA) As Boolean
        Dim grdInfo As scrGrid = Nothing
        ' Builds the keys used by GetDM, GetHR and GetSEs. Course "5" becomes "05", and race 3
        ' becomes "03".
        Dim sCor As String = cJV_RA.Info.Cor.PadLeft(2, "0"c)
        Dim sRaceNo As String = cJV_RA.Info.RaceNo.ToString("00")

        '表示可能範囲外のレースは表示しない
        If Not (1 <= cJV_RA.Info.RaceNo And cJV_RA.Info.RaceNo <= 4) Then
            MessageBox.Show("表示可能範囲外のレースです。" & vbCrLf & "このレース情報をご覧になるには、期間限定使用キーの購入が必要です。", "レース情報表示不可", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
        End If

        '表示情報取得
        Dim dm As JV_DM = GetDM(cJV_RA.Info.mDate, sCor, sRaceNo)
        Dim hr As JV_HR = GetHR(cJV_RA.Info.mDate, sCor, sRaceNo)
        Dim arrSEsBefore As ArrayList = GetSEs(cJV_RA.Info.mDate, sCor, sRaceNo)

        '過去レースのIDをユニークにする処理
        arrSEsBefore.Sort()
        Dim arrSEs As New ArrayList
        For i As Long = arrSEsBefore.Count - 1 To 0 Step -1
            Dim se As JV_SE = CType(arrSEsBefore(CInt(i)), JV_SE)
            Dim bMatched As Boolean = False
            For j As Long = 0 To arrSEs.Count - 1
                Dim se2 As JV_SE = CType(arrSEs(CInt(j)), JV_SE)
                If se.Blood_ID = se2.Blood_ID Then
                    bMatched = True
                    Exit For
                End If
            Next
            If Not bMatched Then arrSEs.Add(se)
        Next

        '前提レース情報を表示する場合　レース出走馬がいないとき　グリッドを生成しない
        '前走馬が物故やなんかで取り消されていた場合に該当

        arrSEsBefore = arrSEs
        ' With no entries left (for example, every runner was scratched), no tab is built, and the
        ' function returns False.
        If arrSEsBefore.Count = 0 Then Exit Function

        Try
            '1.Hourglass表示
            Me.barProg.Value = 0
            Me.barLabelProg.Text = Nothing
            Me.Refresh()

            Me.Cursor = Cursors.WaitCursor

            barHelp.Text = "ﾛｰｶﾙSE情報を取得しています。" & GetRaceSimpleName(cJV_RA)

            ' Disabling the form stops user input from starting another redraw while the grid is
            ' being filled.
            Me.Enabled = False '表示中にまた描画処理が走るため

            LogOut("○ﾛｰｶﾙSE取得。" & _
                   "arrSEs.Count=" & arrSEsBefore.Count & " " & _
                   "YMD=" & cJV_RA.Info.mDate.ToString("yyyyMMdd") & " " & _
                   "Cor=" & cJV_RA.Info.Cor & " " & "RaceNo=" & sRaceNo, Nothing)

            Const COL_RACE_SHUTSUBA As Short = 4
            '■出馬データグリッド
            grdInfo = New scrGrid
            Dim tabInfo As New TabPage

            '1.hidden
            Me.SuspendLayout()
            '2.create
            CType(grdInfo, ISupportInitialize).BeginInit()
            ' The grid is added to its page inside BeginInit/EndInit and the form's SuspendLayout,
            ' so it is laid out once.
            tabInfo.Controls.Add(grdInfo)
            CType(grdInfo, ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

            '3.set
            grdInfo.Visible = False
            tabInfo.Text = GetRaceSimpleName(cJV_RA)
            ' Adding the page does not select it. Callers select the last tab afterwards, which
            ' fires tabRaces_SelectedIndexChanged and refreshes the labels for this race.
            tabRaces.TabPages.Add(tabInfo)
            ' Double-clicking a cell in this new grid opens that horse's prior race through
            ' ShowPreRA, so prior races can be followed tab after tab.
            AddHandler grdInfo.DoubleClick, AddressOf grdRace_DblClick

            With grdInfo
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .ReadOnly = True
                .Dock = DockStyle.Fill
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .Font = New Font("ＭＳ ゴシック", 10)

                '5.表示は後ですべて処理
                .SuspendLayout()
            End With

            '取得した情報をgrdに設定
            Dim CurRaceinfo As New RaceInfo
            ' RaceInfo bundles the grid with its race, DM, payouts (HR) and unique entries.
            ' ShowGrid fills the grid from these and reports progress to barProg and barLabelProg,
            ' using column 4 as COL_RACE_SHUTSUBA.
            CurRaceinfo.grdInfo = grdInfo
            CurRaceinfo.RA = cJV_RA
            CurRaceinfo.DM = dm
            CurRaceinfo.HR = hr
            CurRaceinfo.SEs = arrSEsBefore

            CurRaceinfo.ShowGrid(Me.barProg, Me.barLabelProg, COL_RACE_SHUTSUBA)
            ' Tag is set only after ShowGrid, so readers such as ShowPreRA and SortKeyChange see a
            ' fully built RaceInfo.
            grdInfo.Tag = CurRaceinfo

            ShowRaceInfoTexts()

            Return False
        Catch ex As Exception
            LogOut("○ﾚｰｽ情報・出馬表の表示に失敗しました。" & _
                   "YMD=" & cJV_RA.Info.mDate.ToString("yyyyMMdd") & " " & _
                   "Cor=" & cJV_RA.Info.Cor & " " & "RaceNo=" & sRaceNo, Nothing)
            Return True
        Finally
            '再表示
            grdInfo.ResumeLayout()
            ' Runs on success and failure alike, so the form is re-enabled and the grid shown even
            ' after an exception.
            Me.Enabled = True
            grdInfo.Visible = True
            'カーソルを解除
            Me.Cursor = Cursors.Default
            barHelp.Text = ""
        End Try

    End Function

    ''' <summary>
    ''' レースを押されたときレース情報の表示
    ''' </summary>
    ''' <returns>True→キャンセルされた</returns>
    ''' <remarks></remarks>
    Private Function ShowRaceInfo() As Boolean
        ' Opens the race under the selected cell of the current day grid. An early Exit Function
        ' returns False, which grdDay_DblClick treats as not cancelled.
        Dim dayCurrent As DaySchedule

        Dim grdScanContainer As scrGrid = Nothing
        For Each cntScan As Control In tabDays.SelectedTab.Controls
            If TypeOf cntScan Is scrGrid Then
                grdScanContainer = CType(cntScan, scrGrid)
                Exit For
            End If
        Next
        If grdScanContainer Is Nothing Then Exit Function

        Dim iRowIndex As Integer

        If grdScanContainer.SelectedCells.Count = 0 Then Exit Function

        '現在選択されているスケジュール情報を取得。
        dayCurrent = CType(tabDays.SelectedTab.Tag, DaySchedule)

        ' The column index selects a course from aYSs, so the schedule must have at least as many
        ' YS entries as the grid has columns. Otherwise the mismatch is logged and nothing opens.
        If dayCurrent.aYSs.Count < grdScanContainer.ColumnCount Then
            LogOut("○ShowRaceInfo YS.Count不正 YMD=" & dayCurrent.YMD.ToString & " Col=" & CStr(grdScanContainer.CurrentCell.ColumnIndex) & " YSs.Count=" & CStr(dayCurrent.aYSs.Count), Nothing)
            Exit Function
        End If

        ' Grid rows are zero-based race numbers: row 0 is race "01" and row 3 is race "04", the
        ' last one allowed by the check below.
        iRowIndex = grdScanContainer.SelectedCells(0).RowIndex + 1
        Dim sRowIndex As String = iRowIndex.ToString("00")

        '表示可能範囲外のレースは表示しない
        If Not (1 <= grdScanContainer.SelectedCells(0).RowIndex + 1 And grdScanContainer.SelectedCells(0).RowIndex + 1 <= 4) Then
            MessageBox.Show("表示可能範囲外のレースです。" & vbCrLf & "このレース情報をご覧になるには、期間限定使用キーの購入が必要です。", "レース情報表示不可", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
        End If

        Dim sCorName As String = CType(dayCurrent.aYSs(grdScanContainer.CurrentCell.ColumnIndex), JV_YS).Info.Cor

        Dim cRA As JV_RA = Nothing
        Try
            ' The day grid's Tag holds a two-dimensional table of JV_RA indexed (row, column). A
            ' bad index or cast is logged and treated as a cancel.
            cRA = CType(grdScanContainer.Tag(grdScanContainer.SelectedCells(0).RowIndex, grdScanContainer.SelectedCells(0).ColumnIndex), JV_RA)
        Catch ex As Exception
            LogOut("○ShowRaceInfo grdNowDay.Tag.Count不正 YMD=" & dayCurrent.YMD.ToString & " Col=" & CStr(grdScanContainer.CurrentCell.ColumnIndex) & " YSs.Count=" & CStr(dayCurrent.aYSs.Count), Nothing)
            Return True
        End Try

        '選択されたセルが空の場合、キャンセル
        If cRA Is Nothing Then Return True

        Me.Cursor = Cursors.WaitCursor
        ShowRaceInfoByRA(cRA)
        Me.Cursor = Cursors.Default
        ' The last tab is selected even when ShowRaceInfoByRA cancelled or built nothing.
        tabRaces.SelectedIndex = tabRaces.TabCount - 1
    End Function

    Private Sub btnDaysHide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDaysHide.Click
        ' A splitter above its minimum means the panel is open, so the button toggles: open hides
        ' and collapsed shows.
        If Me.Spliter.SplitterDistance > Spliter.Panel1MinSize Then
            TabDaysHideOrDisp(True)
        Else
            TabDaysHideOrDisp(False)
        End If
    End Sub

    ''' <summary>
    ''' Collapses the day panel to Panel1MinSize or opens it to 200 pixels. The button caption and
    ''' colour change to show which action the next click will take.
    ''' </summary>
    Private Sub TabDaysHideOrDisp(ByVal IsHide As Boolean)
        If IsHide Then
            Me.Spliter.SplitterDistance = Spliter.Panel1MinSize
            Me.btnDaysHide.Text = "▽　開催日スケジュールを表示　▽"
            Me.btnDaysHide.ForeColor = Color.Maroon
        Else
            Me.Spliter.SplitterDistance = 200
            Me.btnDaysHide.Text = "▲　開催日スケジュールを隠す　▲"
            Me.btnDaysHide.ForeColor = Color.MidnightBlue
        End If
    End Sub

    Private Sub ApplicationTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#Region "コンテキストメニュー関数"

    Private Sub CloseThisDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseThisDay.Click
        If tabDays.SelectedTab Is Nothing Then Exit Sub
        tabDays.TabPages.Remove(tabDays.SelectedTab)
    End Sub

    ''' <summary>
    ''' Any click or selection change on the day tabs reopens the day panel.
    ''' </summary>
    Private Sub tabDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDay.Click, tabDays.Click, tabDays.SelectedIndexChanged
        TabDaysHideOrDisp(False)
    End Sub

    Private Sub CloseOtherDays_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseOtherDays.Click
        If tabDays.SelectedTab Is Nothing Then Exit Sub

        Dim count As Long
        ' Iterates backwards so each removal leaves the indices of the pages not yet visited
        ' unchanged.
        For count = tabDays.TabPages.Count - 1 To 0 Step -1
            If Not tabDays.SelectedIndex = count Then
                tabDays.TabPages.RemoveAt(CInt(count))
            End If
        Next
    End Sub

    Private Sub CloseAllDays_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllDays.Click
        ' The payout labels are cleared as well, since they may still describe a race from a
        ' closed tab.
        tabDays.TabPages.Clear()
        ClearHRLabels()
    End Sub

    Private Sub CloseThisRace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseThisRace.Click
        If tabRaces.SelectedTab Is Nothing Then Exit Sub
        tabRaces.TabPages.Remove(tabRaces.SelectedTab)
    End Sub

    Private Sub CloseOtherRaces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseOtherRaces.Click

        If tabRaces.SelectedTab Is Nothing Then Exit Sub

        Dim count As Long
        For count = tabRaces.TabPages.Count - 1 To 0 Step -1
            If Not tabRaces.SelectedIndex = count Then
                tabRaces.TabPages.RemoveAt(CInt(count))
            End If
        Next
    End Sub

    Private Sub CloseAllRaces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllRaces.Click
        tabRaces.TabPages.Clear()
        ' With no race tabs left, the day panel is reopened so another race can be picked.
        TabDaysHideOrDisp(False)

        ClearHRLabels()
    End Sub


#End Region


    ''' <summary>
    ''' Owner-draws the tab headers of both tab controls: white on IndianRed for the selected tab,
    ''' gray on ButtonFace for the others.
    ''' </summary>
    Private Sub tabRaces_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabRaces.DrawItem, tabDays.DrawItem
        Dim tbcTab As TabControl = CType(sender, TabControl)
        Dim Text As String = tbcTab.TabPages(e.Index).Text
        Dim brushFont As Brush
        Dim brushBack As Brush
        Try
            If e.State = DrawItemState.Selected Then
                brushFont = Brushes.White
                brushBack = Brushes.IndianRed
            Else
                brushFont = Brushes.Gray
                brushBack = SystemBrushes.ButtonFace
            End If

            Dim stf As New StringFormat


            '文字列の上下の位置をタブの中央にあわせる
            stf.LineAlignment = StringAlignment.Center

            'タブのフォントで文字列を描画する
            e.Graphics.FillRectangle(brushBack, e.Bounds)

            ' The text rectangle is 10 pixels wider than the tab, which gives the string extra
            ' room on the right.
            Dim crRect As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width + 10, e.Bounds.Height)
            e.Graphics.DrawString(Text, e.Font, brushFont, crRect, stf)
            stf.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ﾎｲｰﾙで選択中のﾚｰｽ情報(なければ開催日)のｸﾞﾘｯﾄﾞをｽｸﾛｰﾙする
    ''' </summary>
    Private Sub frmMain_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Prefers the selected race tab and falls back to the selected day tab when tabRaces has
        ' no selection.
        Dim tabScroll As TabPage = If(tabRaces.SelectedTab, tabDays.SelectedTab)
        If tabScroll Is Nothing Then Exit Sub
        For Each conScroll As Control In tabScroll.Controls
            If TypeOf conScroll Is scrGrid Then
                With CType(conScroll, scrGrid)
                    If .CurrentCell Is Nothing Then Exit Sub
                    '選択ｾﾙをﾎｲｰﾙの行数だけ動かし、見える位置までｽｸﾛｰﾙさせる
                    .CurrentCell = .Item(.CurrentCell.ColumnIndex, Math.Max(0, Math.Min(.RowCount - 1, _
                        .CurrentCell.RowIndex - (e.Delta \ 120) * SystemInformation.MouseWheelScrollLines)))
                End With
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each time a race tab is selected, the labels, payouts and sort radio for that tab are
    ''' refreshed.
    ''' </summary>
    Private Sub tabRaces_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRaces.SelectedIndexChanged
        ShowRaceInfoTexts()
    End Sub

    ''' <summary>
    ''' Fills the course, track, field-size and payout labels from the RaceInfo in the selected race
    ''' grid's Tag, then checks the radio for its stored SortMode. Because a radio's CheckedChanged
    ''' calls SortKeyChange, a changed check re-sorts this grid to that mode.
    ''' </summary>
    Private Sub ShowRaceInfoTexts()
        Try
            If tabRaces.SelectedTab Is Nothing Then Exit Sub
            Dim curGrid As scrGrid = Nothing
            'Container内のGridを取得
            For Each ctrFound As Control In tabRaces.SelectedTab.Controls
                If TypeOf ctrFound Is scrGrid Then
                    curGrid = CType(ctrFound, scrGrid)
                    Exit For
                End If
            Next
            '該当するgridが見つからなければキャンセル
            If curGrid Is Nothing Then Exit Sub

            Dim curRaceinfo As RaceInfo = CType(curGrid.Tag, RaceInfo)
            If curRaceinfo Is Nothing Then Exit Sub
            Dim curRa As JV_RA = curRaceinfo.RA
            If curRa Is Nothing Then Exit Sub
            Dim curHr As JV_HR = curRaceinfo.HR

            With curRa

                lblRaceDay.Text = .Info.mDate.ToString("yyyy/M/d(ddd)")
                ' The course-type prefix appears only when cor_type differs from Nothing. Distance
                ' is appended in metres after the track name from GetTruck.
                lblDistance.Text = "コース情報:" & IIf(.cor_type <> Nothing, .cor_type & "コース ", Nothing) & _
                    GetTruck(.Truck) & .Dis & "m"
                lblBabaCondition.Text = "馬場状態:" & GetBabaCondition(curRa)
                ' The starter count m_Tou(1) is shown when it converts to True. Otherwise the
                ' registered count Tou is shown.
                If .m_Tou(1) Then
                    lblHorseNum.Text = "出走頭数:" & .m_Tou(1) & "頭"
                Else
                    lblHorseNum.Text = "登録頭数:" & .Tou & "頭"
                End If
            End With

            ' Without payout data (HR), the labels are cleared so values from a previously viewed
            ' race do not stay.
            If curHr Is Nothing Then
                ClearHRLabels()
            Else
                lblTan.Text = "単勝　:" & GetHRCaptionTan(curHr)
                ' Place (Fuku) and wide payouts use three labels each, filled by index 1 to 3 from
                ' the same HR record.
                lblFuku1.Text = "複勝　:" & GetHRCaptionFuku(curHr, 1)
                lblFuku2.Text = GetHRCaptionFuku(curHr, 2)
                lblFuku3.Text = GetHRCaptionFuku(curHr, 3)
                lblWaku.Text = "枠連　:" & GetHRCaptionWaku(curHr)
                lblUma.Text = "馬連　:" & GetHRCaptionUma(curHr)
                lblUmatan.Text = "馬単　:" & GetHRCaptionUmatan(curHr)
                lblSanrenpuku.Text = "３連複:" & GetHRCaptionSanrenpuku(curHr)
                lblSanrentan.Text = "３連単:" & GetHRCaptionSanrentan(curHr)
                lblWide1.Text = "ワイド:" & GetHRCaptionWide(curHr, 1)
                lblWide2.Text = "　　　:" & GetHRCaptionWide(curHr, 2)
                lblWide3.Text = "　　　:" & GetHRCaptionWide(curHr, 3)
            End If

            Select Case curRaceinfo.SortMode
                Case SortMode.SortMining
                    rbtnMining.Checked = True
                Case SortMode.SortNo
                    rbtnNo.Checked = True
                Case SortMode.SortSkill
                    rbtnSkill.Checked = True
                Case Else
                    rbtnSortDefault.Checked = True
            End Select

            ShowOptionChange(False)

        Catch ex As Exception
            MessageBox.Show("ﾚｰｽ詳細情報の表示に失敗しました。" & vbCrLf & ex.Message, "ﾚｰｽ詳細情報の表示に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○ﾚｰｽ詳細情報の表示に失敗しました。", Nothing)
        End Try
    End Sub

#Region "払い戻しラベルのヘルパー関数"
    Private Sub ClearHRLabels()
        Me.lblTan.Text = Nothing
        Me.lblFuku1.Text = Nothing
        Me.lblFuku2.Text = Nothing
        Me.lblFuku3.Text = Nothing
        Me.lblWaku.Text = Nothing
        Me.lblUma.Text = Nothing
        Me.lblUmatan.Text = Nothing
        Me.lblSanrenpuku.Text = Nothing
        Me.lblSanrentan.Text = Nothing
        Me.lblWide1.Text = Nothing
        Me.lblWide2.Text = Nothing
        Me.lblWide3.Text = Nothing
    End Sub
#End Region

    Private Sub btnThisWeek_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnThisWeek.Click
        ShowDaysThisWeek()
    End Sub

    ''' <summary>
    ''' Shows the day tabs for the date GetNextSCH returns for today and the day after it. Returns
    ''' True only when an exception was caught and reported.
    ''' </summary>
    Private Function ShowDaysThisWeek() As Boolean
        Try
            barHelp.Text = "今週開催ｽｹｼﾞｭr-ﾙを取得しています..."
            Dim dtToDay As Date = GetNextSCH(Today)
            Dim dtNextDay As Date = GetNextSCH(Today).AddDays(1)
            Dim cDayFound As DaySchedule
            Dim arrYSs As ArrayList

            ' The schedule list aDaySCH is built only once, on first use, from the YS files read
            ' by SetYS.
            If aDaySCH.Count < 1 Then
                arrYSs = SetYS()
                YStoDaySchedule(arrYSs)
            End If

            Dim arrSCH As New ArrayList
            For i As Long = 0 To aDaySCH.Count - 1
                cDayFound = CType(aDaySCH(CInt(i)), DaySchedule)
                ' A day is picked only on an exact match with one of the two dates. When none
                ' match, no tab is shown and the function still returns False.
                If cDayFound.YMD = dtToDay Or cDayFound.YMD = dtNextDay Then
                    arrSCH.Add(cDayFound)
                End If
            Next

            If arrSCH.Count > 0 Then ShowDayTab(arrSCH)
            Return False
        Catch ex As Exception
            MessageBox.Show("今週の開催ｽｹｼﾞｭｰﾙの表示に失敗しました。" & vbCrLf & ex.Message, "今週の開催", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○ShowDaysThisWeek", ex.Message)
            Return True
        Finally
            barHelp.Text = Nothing

        End Try
    End Function

#Region "開催ｽｹｼﾞｭｰﾙ取得のための関数群"
    ''' <summary>
    ''' Parses every YS file in the year folder into JV_YS records, with files in name order. A
    ''' failure to list or read files is reported, and the records parsed so far are returned.
    ''' </summary>
    Private Function SetYS() As ArrayList
        Dim strFiltered As String
        Dim csvYS As JV_YS
        Dim sYear As String = GetNextSCH(Today).ToString("yyyy")
        Dim arrScanYS As New ArrayList

        Try
            ' Only the folder of the year of the next race day (GetNextSCH) is scanned. A missing
            ' folder throws, shows the dialog and returns an empty list.
            Dim aFile As String() = Directory.GetFiles(Path.Combine(modGlobal.cAppConfig.YSDir, sYear))
            '開催場の列(DaySchedule.GetCol)と同じ場ｺｰﾄﾞ順にする
            Array.Sort(aFile)

            For Each sFile As String In aFile

                Dim sr As New StreamReader(sFile)
                strFiltered = Nothing
                Do While Not sr.EndOfStream
                    strFiltered = sr.ReadLine
                    ' Lines of LIMIT_LEN characters or fewer are skipped. A line that fails to
                    ' parse is logged and skipped, and reading continues with the next line.
                    If strFiltered.Length > LIMIT_LEN Then
                        Try
                            csvYS = New JV_YS(strFiltered)
                            arrScanYS.Add(csvYS)
                        Catch ex As Exception
                            LogOut("ﾛｰｶﾙYS情報のが不正です。sFile=" & sFile, ex.Message)
                        End Try
                    End If
                Loop
                sr.Close()
            Next

        Catch ex As Exception
            MessageBox.Show("開催ｽｹｼﾞｭｰﾙの取得に失敗しました。" & vbCrLf & ex.Message, "ﾛｰｶﾙ情報取得に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○ﾛｰｶﾙYS情報の取得に失敗しました。SetYS ", ex.Message)
        End Try
        Return arrScanYS
    End Function
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio being checked and the one being cleared. Acting only
    ''' on Checked = True sorts once per change.
    ''' </summary>
    Private Sub rbtnMining_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnMining.CheckedChanged
        If rbtnMining.Checked = True Then SortKeyChange(SortMode.SortMining)
    End Sub

    Private Sub tabRace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRace.Click

    End Sub

    Private Sub rbtnSortDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnSortDefault.CheckedChanged
        If rbtnSortDefault.Checked = True Then SortKeyChange(SortMode.SortDefault)
    End Sub

    Private Sub rbtnNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnNo.CheckedChanged
        If rbtnNo.Checked = True Then SortKeyChange(SortMode.SortNo)
    End Sub
    ''' <summary>
    ''' Menu sort items only check the matching radio, so sorting always goes through the radio's
    ''' CheckedChanged handler.
    ''' </summary>
    Private Sub SortModeDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortModeDefault.Click
        rbtnSortDefault.Checked = True
    End Sub

    Private Sub SortModeMining_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortModeMining.Click
        rbtnMining.Checked = True
    End Sub

    Private Sub SortModeNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortModeNo.Click
        rbtnNo.Checked = True
    End Sub
    Private Sub lblUma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUma.Click

    End Sub

End Class
