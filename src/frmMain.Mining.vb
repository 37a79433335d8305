' Builds a ranked list of this weekend's data-mining race predictions and opens the top entries as
' race tabs, and also handles grid column display, the skill sort choice and time-limited key
' entry. The weekend button confirms with the user, works out Saturday and Sunday, and hands off
' to MiningWeek. MiningWeek fills the shared schedule list aDaySCH if it is empty and keeps the
' two weekend days. It then collects every DM record for those days, wraps and sorts them, and
' loads and shows race data for the first MiningGetCount. All long steps report through the shared
' barProg and barLabelProg controls, and the form is disabled while they run.
Option Explicit On
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '****************************************************************************************
    '　メインフォーム
    '****************************************************************************************

#Region "イベント定義"

    Public Delegate Sub CancelJVGettingEventHandler()
    Public Delegate Sub EndJVGettingEventHandler()
#End Region

#Region "UI定数定義"

    ''' <summary>
    ''' Load modes in declaration order, so LoadNone and LoadEnd hold the integer values 6 and 7
    ''' after the six load values 0 to 5.
    ''' </summary>
    Private Enum GettingMode As Integer

        LoadNormal
        LoadCoV
        LoadRTFirstDay0B12
        LoadRTFirstDay0B13
        LoadRTNextDay0B12
        LoadRTNextDay0B13

        LoadNone
        LoadEnd
    End Enum

    ''' <summary>
    ''' Of these values, only SortSkill is used in this part, passed to SortKeyChange when the skill
    ''' radio button becomes checked.
    ''' </summary>
    Private Enum SortMode As Integer

        SortDefault
        SortMining
        SortNo
        SortSkill
    End Enum
#End Region

#Region "次週開催のマイニング予想上位"

    ''' <summary>
    ''' The confirmation defaults to No (Button2), so pressing Enter cancels without closing any
    ''' tabs.
    ''' </summary>
    Private Sub btnMiningThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiningThisWeek.Click

        '確認メッセージ
        If MessageBox.Show("今週開催のﾏｲﾆﾝｸﾞ予想から、上位" & _
                              modGlobal.cAppConfig.NowSettings.MiningGetCount & _
                              "件を表示します。" & vbCrLf & _
                              "表示中のﾚｰｽ情報は全て閉じられますが、よろしいですか？", _
                                  Me.btnMiningThisWeek.Text, _
                                        MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question, _
                                                    MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        '表示設定変更
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        '次の土曜日
        Dim datSaturday As DateTime = modGlobal.GetNextSCH(Today)
        ' Sunday is taken as one day after whatever GetNextSCH returns, so if it returns a
        ' Saturday the pair covers that Saturday and the following day.
        Dim datSunday As DateTime = modGlobal.GetNextSCH(Today).AddDays(1)

        '次週の日付のタブを開く
        MiningWeek(datSaturday, datSunday)

        '表示設定変更
        Me.Cursor = Cursors.Default
        ' Restoring the cursor and enabled state here covers MiningWeek's early exits before its
        ' Try block, which have no Finally of their own.
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs the whole pipeline in stages: schedule, per-day DM fetch, wrap and sort, RA load for
    ''' the top entries, then tab display. Each stage resets barProg's Maximum and Value for its own
    ''' count.
    ''' </summary>
    Private Sub MiningWeek(ByVal datSaturday As DateTime, ByVal datSunday As DateTime)

        LogOut("○今週開催のﾏｲﾆﾝｸﾞ予想上位取得", Nothing)

        ' Both tab sets are cleared before anything is checked, so a later failure leaves the form
        ' with no race tabs open.
        tabDays.TabPages.Clear()
        tabRaces.TabPages.Clear()

        ' ShowDaysThisWeek returns True when it fails, and then nothing further is done.
        Dim blnFailedThisWeek As Boolean = ShowDaysThisWeek()
        If blnFailedThisWeek Then Exit Sub
        Me.Refresh()

        Dim udtDay As DaySchedule
        ' The schedule cache is rebuilt from SetYS only when it is empty; otherwise the existing
        ' aDaySCH entries are reused as they are.
        If aDaySCH.Count < 1 Then
            Dim arrYS As ArrayList = SetYS()
            YStoDaySchedule(arrYS)
        End If


        Dim arrDS As New ArrayList
        For lngCnt As Long = 0 To aDaySCH.Count - 1
            udtDay = CType(aDaySCH(lngCnt), DaySchedule)

            ' Keeps only days whose YMD equals one of the two weekend DateTime values exactly.
            If udtDay.YMD = datSaturday Or udtDay.YMD = datSunday Then arrDS.Add(udtDay)
        Next lngCnt
        If arrDS.Count < 1 Then
            MessageBox.Show("開催ｽｹｼﾞｭｰﾙ情報がありません。", "ﾏｲﾆﾝｸﾞ予想表示できません", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ''★ログ
            LogOut("○今週開催のﾏｲﾆﾝｸﾞ予想上位取得に失敗。開催ｽｹｼﾞｭｰﾙ情報がありません。arrDSch.Count=" & arrDS.Count, Nothing)
            Exit Sub
        End If

        Try

            '時計を砂時計に
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False
            barHelp.Text = "今週開催のﾏｲﾆﾝｸﾞ予想を分析中です..."
            Me.Refresh()

            'プロパティセット
            barProg.Visible = True
            ' This first stage counts days, so two matching days give a maximum of 2.
            barProg.Maximum = arrDS.Count
            barProg.Value = 0
            barLabelProg.Text = "今週開催のﾏｲﾆﾝｸﾞ予想読込み中．．．(0/" & barProg.Maximum & ")"

            Dim arrDM As ArrayList
            Dim arrAllDM As New ArrayList
            For lngCnt As Long = 0 To arrDS.Count - 1

                'arrDSの日付のマイニング全件取得
                udtDay = CType(arrDS(lngCnt), DaySchedule)
                ' DM records from every day are flattened into one list, so the ranking below
                ' spans both days together.
                arrDM = GetDMs(udtDay)

                For lngDM As Long = 0 To arrDM.Count - 1
                    arrAllDM.Add(arrDM(lngDM))
                Next lngDM

                barProg.Value = lngCnt + 1
                barLabelProg.Text = "今週開催のﾏｲﾆﾝｸﾞ予想読込み中．．．(" & barProg.Value & "/" & barProg.Maximum & ")"

            Next lngCnt
            If arrAllDM.Count = 0 Then
                MessageBox.Show("登録確定ﾃﾞｰﾀ・ﾃﾞｰﾀﾏｲﾆﾝｸﾞが配信されていません。", "ﾏｲﾆﾝｸﾞ予想表示できません", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ''★ログ
                LogOut("○今週開催のﾏｲﾆﾝｸﾞ予想上位取得に失敗。まだﾃﾞｰﾀﾏｲﾆﾝｸﾞが配信されていません。arrDMs.Count=" & arrAllDM.Count, Nothing)
                Exit Sub
            End If

            Me.Refresh()

            ''★ログ
            LogOut("○ﾏｲﾆﾝｸﾞ予想上位対象 arrDMs.Count=" & arrAllDM.Count, Nothing)


            'プロパティセット
            barProg.Visible = True
            barProg.Maximum = arrAllDM.Count
            barProg.Value = 0
            barLabelProg.Text = "ﾏｲﾆﾝｸﾞﾃﾞｰﾀ分析中．．．(0/" & barProg.Maximum & ")"


            Dim udtDM As JV_DM
            Dim udtRAforMining As RAforMining
            Dim arrRAforMining As New ArrayList
            For lngDM As Long = 0 To arrAllDM.Count - 1
                udtDM = CType(arrAllDM(lngDM), JV_DM)
                ' ArrayList.Sort uses each element's IComparable implementation, so the ranking
                ' order comes entirely from RAforMining's comparison. A sort failure raises an
                ' exception that the Catch below reports.
                udtRAforMining = New RAforMining(udtDM)
                arrRAforMining.Add(udtRAforMining)
                barProg.Value = lngDM + 1
                barLabelProg.Text = "ﾏｲﾆﾝｸﾞﾃﾞｰﾀ分析中．．．(" & barProg.Value & "/" & barProg.Maximum & ")"
            Next lngDM

            Me.Refresh()
            arrRAforMining.Sort()

            ''★ログ
            LogOut("○ﾏｲﾆﾝｸﾞ予想上位対象 Sort完了", Nothing)

            Dim udtShowRA As JV_RA
            Dim arrShowRA As New ArrayList
            barProg.Visible = True
            barProg.Maximum = cAppConfig.NowSettings.MiningGetCount
            barProg.Value = 0
            barLabelProg.Text = "上位ﾏｲﾆﾝｸﾞﾃﾞｰﾀ読込み中．．．(0/" & barProg.Maximum & ")"

            ' Takes at most MiningGetCount entries from the sorted list. For example, a setting of
            ' 10 with 6 candidates loads 6 and then leaves the loop.
            For lngCnt As Long = 0 To cAppConfig.NowSettings.MiningGetCount - 1

                If lngCnt >= arrRAforMining.Count Then Exit For '最大レース数に届かない

                udtRAforMining = CType(arrRAforMining(lngCnt), RAforMining)
                ' Race data is loaded only for the top entries after sorting. An entry whose RA
                ' comes back Nothing is dropped, so arrShowRA can hold fewer races than were
                ' examined.
                udtRAforMining.SetRa()
                udtShowRA = udtRAforMining.RA

                If Not udtShowRA Is Nothing Then arrShowRA.Add(udtShowRA)

                barProg.Value = lngCnt + 1
                barLabelProg.Text = "上位ﾏｲﾆﾝｸﾞﾃﾞｰﾀ読込み中．．．(" & barProg.Value & "/" & barProg.Maximum & ")"
                Me.Refresh()
            Next lngCnt
            ''★ログ
            LogOut("○ﾏｲﾆﾝｸﾞ予想上位取得完了 arrShowRA.Count=" & arrShowRA.Count, Nothing)

            barProg.Value = barProg.Maximum - 1
            Me.Refresh()

            ' Writes the date, three-character course name and race number of each selected race
            ' to the trace output, in ranked order.
            For lngCnt As Long = 0 To arrShowRA.Count - 1

                udtShowRA = CType(arrShowRA(lngCnt), JV_RA)
                Dim strDD As String = udtShowRA.Info.mDate.ToString("yyyy/MM/dd")
                Dim strPlaceName As String = modJVCodeToText.CourseName(udtShowRA.Info.Cor, modJVCodeToText.CorNameStyle.Char3Name)
                Trace.WriteLine(strDD & strPlaceName & udtShowRA.Info.RaceNo)
            Next lngCnt

            barProg.Visible = True
            barProg.Maximum = arrShowRA.Count
            barProg.Value = 0
            barLabelProg.Text = "上位ﾏｲﾆﾝｸﾞﾃﾞｰﾀを表示中．．．(0/" & arrShowRA.Count & ")"

            For lngCnt As Long = 0 To arrShowRA.Count - 1

                udtShowRA = CType(arrShowRA(lngCnt), JV_RA)
                ' Tabs are opened in ranked order, so the first tab holds the highest-ranked race.
                ShowRaceInfoByRA(udtShowRA)

                barProg.Maximum = arrShowRA.Count
                barProg.Value = lngCnt + 1
                barLabelProg.Text = "上位ﾏｲﾆﾝｸﾞﾃﾞｰﾀ表示中．．．(" & barProg.Value & "/" & barProg.Maximum & ")"
            Next lngCnt

            barHelp.Text = "ﾏｲﾆﾝｸﾞ予想を上位" & arrShowRA.Count & "件取得しました。"

            ' The day tabs are shown and the first race tab is selected before the completion
            ' sound plays asynchronously.
            TabDaysHideOrDisp(True)
            tabRaces.SelectedIndex = 0
            PlaySound("notify.wav", 0, Flags.SND_ASYNC)       '終わったよ
        Catch ex As Exception
            MessageBox.Show("ﾏｲﾆﾝｸﾞ予想上位取得に失敗。" & vbCrLf & ex.Message, "ﾏｲﾆﾝｸﾞ予想上位取得に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("○今週開催のﾏｲﾆﾝｸﾞ予想上位取得に失敗。-MiningThisWeek", ex.Message)
        Finally
            barProg.Visible = False
            barLabelProg.Text = Nothing
            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub
#End Region

#Region "コントロール"

    Private Sub chkShowCalc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowCalc.CheckedChanged

        '「表示項目」処理
        ShowOptionChange()

    End Sub

    ''' <summary>
    ''' An Optional Boolean defaulting to Nothing means False, so the calls here without an argument
    ''' always take the Else branch. It works on the first scrGrid found among the selected tab's
    ''' controls.
    ''' </summary>
    Private Sub ShowOptionChange(Optional ByVal ShowALL As Boolean = Nothing)

        If tabRaces.SelectedTab Is Nothing Then Exit Sub

        '馬情報表示コントロール取得
        Dim gData As scrGrid
        For Each C As Control In tabRaces.SelectedTab.Controls
            If TypeOf C Is scrGrid Then
                gData = CType(C, scrGrid)
                Exit For
            End If
        Next C

        If gData Is Nothing Then Exit Sub
        With gData
            ' Layout is suspended while many column flags change and resumed once at the end.
            .SuspendLayout()
            If ShowALL Then
                '全部
                For lngCnt As Integer = COL_CALC_A To COL_CALC_F2
                    .Columns(lngCnt).Visible = True
                Next lngCnt
            Else
                '拡張以降
                For lngCnt As Integer = COL_CALC_START To COL_CALC_END
                    .Columns(lngCnt).Visible = False
                Next lngCnt
                '基本項目
                For lngCnt As Integer = COL_CALC_R To COL_CALC_F2
                    .Columns(lngCnt).Visible = True
                Next lngCnt
                '算出項目
                If chkShowCalc.Checked Then
                    For lngCnt As Integer = COL_CALC_G To COL_CALC_I
                        .Columns(lngCnt).Visible = True
                    Next lngCnt
                End If
            End If
            'マイニング
            If chkShowMining.Checked Then
                .Columns(COL_MINING).Visible = True
                .Columns(COL_MINING_TIME).Visible = True
            Else
                .Columns(COL_MINING).Visible = False
                .Columns(COL_MINING_TIME).Visible = False
            End If
            '使ってない項目
            .Columns(COL_SKILL_PRE_COMMENT).Visible = False '距離変更
            .Columns(COL_CALC_O).Visible = False '斜行
            .Columns(COL_CALC_O_PRE).Visible = False '見習い
            .ResumeLayout()
        End With

    End Sub

    Private Sub chkShowMining_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowMining.CheckedChanged

        '「表示項目」処理
        ShowOptionChange()
    End Sub

    Private Sub rbtnSkill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSkill.CheckedChanged
        ' CheckedChanged fires both for the button losing its check and for the one gaining it, so
        ' the sort change runs only on the gaining side.
        If Me.rbtnSkill.Checked Then SortKeyChange(SortMode.SortSkill)
    End Sub
    Private Sub SortModeSkill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortModeSkill.Click
        ' Setting the radio button raises its CheckedChanged and reuses that sort path; if it is
        ' already checked, no event fires and the sort is not reapplied.
        Me.rbtnSkill.Checked = True
    End Sub
#End Region

#Region "MENU"
    Private Sub pnlMenu_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMenu.Paint
    End Sub
    Private Sub barMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles barMain.ItemClicked
    End Sub

    ''' <summary>
    ''' Blank or cancelled input is reported as invalid. A key that fails the date check is rejected
    ''' before it is registered.
    ''' </summary>
    Private Sub btnRangeKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRangeKey.Click

        Dim strKey As String
        Try
            'ログ
            LogOut("○期間限定使用キー", Nothing)

            strKey = InputBox("期間限定使用キーを入力してください。", "期間限定使用キーの入力")
            If strKey = Nothing Then
                LogOut("○認証失敗。入力Key=" & strKey, Nothing)
                MessageBox.Show("入力された期間限定使用キーは無効です。", "入力された期間限定使用キー無効", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                ' The key is placed in cAppConfig so that IsOKRangeToday can test it, and it is
                ' persisted by SetRegRangeKey only after that test passes.
                cAppConfig.RangeKey = strKey
                If Not cAppConfig.IsOKRangeToday Then
                    LogOut("○認証失敗。入力Key=" & strKey, Nothing)
                    LogOut("○認証失敗。入力Key=" & strKey, Nothing)
                    MessageBox.Show("入力された期間限定使用キーは期限切れです。", "入力された期間限定使用キー期限切れ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                cAppConfig.SetRegRangeKey()
                ' YMDTo is read as an eight-character year-month-day string: characters 0–3, 4–5
                ' and 6–7 are joined with slashes for the status text.
                barLabelShare.Text = cAppConfig.YMDTo.Substring(0, 4) & "/" & _
                                        cAppConfig.YMDTo.Substring(4, 2) & "/" & _
                                            cAppConfig.YMDTo.Substring(6, 2) & "まで使用可能です。"
                MessageBox.Show("期間限定使用キーが登録されました。" & vbCrLf & barLabelShare.Text, "期間限定使用キーの登録完了", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
