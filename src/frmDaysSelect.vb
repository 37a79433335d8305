''' <summary>
''' Lets the user pick one or more meeting days from a grid and hands them back through rtnDays.
''' Load fills the year combo from four-character folders under cAppConfig.YSDir and selects the
''' last one, whose SelectedIndexChanged handler runs ShowList. ShowList reads that year's files
''' into _YS through SetYS, passes them to YStoDaySchedule and then draws grid rows from the shared
''' aDaySCH list. RowThisWeek, set by ShowList, is read by FocusThisWeek on activation and by the
''' this-week button. SelectOK maps selected grid rows back to aDaySCH by row index, so grid rows
''' and aDaySCH entries must keep the same order.
''' </summary>
Public Class frmDaysSelect

    Private WithEvents _JVLink As AxJVDTLabLib.AxJVLink
    Private _AppConfig As AppConfig
    ''' <summary>
    ''' JV_YS records parsed by SetYS for the selected year; replaced by a new list on every load.
    ''' </summary>
    Private _YS As ArrayList
    ''' <summary>
    ''' Holds 0 or a one-based grid row number, never a zero-based index.
    ''' </summary>
    Private RowThisWeek As Long
    ''' <summary>
    ''' Filled only by SelectOK, so it stays Nothing until OK has been pressed with a selection.
    ''' </summary>
    Private _rtnDays As ArrayList

    ''' <summary>
    ''' Typed as Object, so the conversion to AxJVLink happens on assignment and a value of another
    ''' type fails there.
    ''' </summary>
    Public Property JVLink() As Object
        Get
            JVLink = _JVLink
        End Get
        Set(ByVal Value As Object)
            _JVLink = Value
        End Set
    End Property
    Public Property AppConfig() As Object
        Get
            AppConfig = _AppConfig
        End Get
        Set(ByVal Value As Object)
            _AppConfig = Value
        End Set
    End Property
    Public Property YS() As ArrayList
        Get
            Return _YS
        End Get
        Set(ByVal Value As ArrayList)
            _YS = Value
        End Set
    End Property
    Public ReadOnly Property rtnDays() As ArrayList
        Get
            Return _rtnDays
        End Get
    End Property

    ''' <summary>
    ''' Returns datTarget plus a day offset from Weekday (1 = Sunday .. 7 = Saturday): a Sunday adds
    ''' 7 - 1 = 6 days, a Wednesday adds 7 - 4 = 3 days, a Saturday adds none.
    ''' </summary>
    Private Function GetNextWeekEnd(ByVal datTarget As Date) As Date
        Dim DayOfWeek As Long
        Dim DiffDays As Long

        'DayOfWeek = 次の土曜日まで
        DayOfWeek = Weekday(datTarget, vbSunday)
        Select Case DayOfWeek
            Case 1
                DiffDays = 7 - DayOfWeek '土曜日課
            Case Else
                DiffDays = 7 - DayOfWeek '土曜日課
        End Select
        Return datTarget.AddDays(DiffDays)

    End Function

    '近いうちのスケジュール
    '今日のレース一覧（取消、中止除く）
    Public Sub ShowList()
        Dim r As Long
        Dim i As Integer
        Dim DayScheduleWork As DaySchedule
        Dim YS As JV_YS
        Dim DateOfText As String
        Dim datNext As Date
        Dim SelectedRowNTS As Long
        Dim cell_style As DataGridViewCellStyle

        ' The Finally block restores the default cursor, also when filling the grid throws.
        Me.Cursor = Cursors.WaitCursor
        LogOut("RAPINFO ShowList grdDays.Visible=" & grdDays.Visible)

        ' When SetYS only seeds the combo, the SelectedIndexChanged it raises runs a nested
        ' ShowList that loads _YS and draws the grid; this outer call then redraws from that same
        ' data.
        SetYS()
        '開催スケジュール作成
        YStoDaySchedule(_YS)
        datNext = GetNextWeekEnd(Today)
        LogOut("ShowList 表示日Max datNext=" & datNext.ToString)


        Try
            With grdDays
                .GridColor = .BackColor
                ' Resetting RowCount to 1 drops the previous year's rows; the loop then grows
                ' RowCount one row at a time.
                .RowCount = 1
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                For i = 0 To .ColumnCount - 1
                    .Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .Columns(0).HeaderText = "開催日"
                .Columns(1).HeaderText = "場所"
                .Columns(2).HeaderText = "主な開催レース"
                .Columns(0).Width = 100
                .Columns(1).Width = 300
                .Columns(2).Width = 400
                .Font = New Font("ＭＳ ゴシック", 10)

                .SuspendLayout()
                For r = 0 To aDaySCH.Count - 1
                    DayScheduleWork = aDaySCH.Item(r)
                    ' The list ends at the first day on or after GetNextSCH(Today) for which
                    ' ExistRA is False; all days before GetNextSCH(Today) are listed.
                    If ExistRA(DayScheduleWork.YMD) = False And DayScheduleWork.YMD >= GetNextSCH(Today) Then
                        Exit For
                    End If

                    If DayScheduleWork.YMD >= GetNextSCH(Today) Then
                        If SelectedRowNTS = 0 Then
                            ' Stored as r + 1 so that 0 means no upcoming day; FocusThisWeek skips
                            ' 0 and focuses row value - 1.
                            SelectedRowNTS = r + 1
                        End If
                    End If

                    ' Grid row index equals the aDaySCH index, which SelectOK relies on to map
                    ' rows back.
                    i = r
                    .RowCount = i + 1
                    .Rows(i).Height = 25
                    'Column0
                    DateOfText = Nothing
                    ' The literal 年 prefix marks a leading month zero: 5 March gives
                    ' "年03月05日(ddd)", then " 3月05日", then " 3月 5日"; for December the bare 年 is
                    ' removed. Zeros become spaces so dates line up in the monospace font.
                    DateOfText = DayScheduleWork.YMD.ToString("年MM月dd日(ddd)").Replace("年0", " ").Replace("月0", "月 ").Replace("年", Nothing)

                    .Item(0, i).Value = DateOfText

                    cell_style = New DataGridViewCellStyle()
                    ' Weekday with vbSunday gives Sunday = 1 and Saturday = 7, so Saturdays show
                    ' blue and Sundays red.
                    Select Case Weekday(DayScheduleWork.YMD, vbSunday)
                        Case 7 '土曜日
                            cell_style.ForeColor = Color.Blue
                        Case 1 '日曜日
                            cell_style.ForeColor = Color.Red
                        Case Else
                            cell_style.ForeColor = Color.Black
                    End Select

                    .Rows(i).Cells(0).Style = cell_style

                    'Column1
                    DateOfText = DayScheduleWork.CorCaption(False)
                    .Item(1, i).Value = DateOfText
                    'Column2
                    DateOfText = DayScheduleWork.GRDCaption()
                    .Item(2, i).Value = DateOfText

                Next
                ' Stays 0 when no listed day falls on or after GetNextSCH(Today), and
                ' FocusThisWeek then leaves the current cell alone.
                RowThisWeek = SelectedRowNTS
                FocusThisWeek()
                .ResumeLayout()

            End With
        Catch ex As Exception
            ' Rows filled before the error stay in the grid; only a log line and a message box
            ' result.
            LogOut("ShowList", ex.Message)
            MessageBox.Show("開催ｽｹｼﾞｭｰﾙの表示に失敗しました。" & vbCrLf & ex.Message, "開催ｽｹｼﾞｭｰﾙの表示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    Private Sub SetYS()
        Dim sYear As String
        Dim sLine As String
        Dim YS As JV_YS
        Dim sFiles() As String
        Dim sFile As String
        Dim sr As IO.StreamReader

        If cboYYYY.SelectedIndex = -1 Then
            If cboYYYY.Items.Count = 0 Then
                sYear = Now.ToString("yyyy")
                ' Setting SelectedIndex raises SelectedIndexChanged, which runs ShowList again
                ' and loads _YS there, so this call stops here.
                cboYYYY.Items.Add(sYear & "年")
                cboYYYY.SelectedIndex = 0
                Exit Sub
            End If
        Else
            ' The year is the first four characters of the combo text, e.g. "2024年" gives "2024".
            sYear = cboYYYY.Text.Substring(0, 4)
        End If

        ' A failed read leaves this list partly filled or empty, and ShowList still goes on with
        ' it.
        _YS = New ArrayList()
        Try
            sFiles = IO.Directory.GetFiles(IO.Path.Combine(cAppConfig.YSDir, sYear))
            '開催場の列(DaySchedule.GetCol)と同じ場ｺｰﾄﾞ順にする
            Array.Sort(sFiles)
            ' Any exception other than a rejected line ends the loop over files, so later files in
            ' the folder are not read.
            For Each sFile In sFiles
                sr = New IO.StreamReader(sFile)
                sLine = Nothing
                While sr.EndOfStream = False
                    sLine = sr.ReadLine()
                    ' Lines no longer than LIMIT_LEN are skipped silently; longer lines that JV_YS
                    ' rejects are logged and skipped, so one bad line does not stop the file.
                    If sLine.Length > LIMIT_LEN Then
                        Try
                            YS = New JV_YS(sLine)
                            _YS.Add(YS)
                        Catch exYSInfo As Exception
                            LogOut("ﾛｰｶﾙYS情報のが不正です。sFile=" & sFile, exYSInfo.Message)
                        End Try
                    End If
                End While
                sr.Close()
            Next
        Catch ex As Exception
            MessageBox.Show("開催ｽｹｼﾞｭｰﾙの取得に失敗しました。" & vbCrLf & ex.Message, "ﾛｰｶﾙ情報取得に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("ﾛｰｶﾙYS情報の取得に失敗しました。SetYS ", ex.Message)
        End Try

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SelectOK()
    End Sub

    Private Sub SelectOK()

        Dim i As Long
        Dim DayIdx As Integer
        Dim DaySCH As DaySchedule

        LogOut("開催日選択OK")

        _rtnDays = New ArrayList()
        Try
            With grdDays
                ' SelectedCells holds every cell of each fully selected row. With 3 columns and 2
                ' rows selected there are 6 cells, and i = 3 and i = 6 pick SelectedCells(2) and
                ' SelectedCells(5), one per row.
                For i = 1 To .SelectedCells.Count
                    If i Mod .ColumnCount = 0 Then
                        DayIdx = .SelectedCells(i - 1).RowIndex
                        ' Skips a row index past the end of aDaySCH.
                        If aDaySCH.Count > DayIdx Then
                            DaySCH = aDaySCH(DayIdx)
                            _rtnDays.Add(DaySCH)
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            MessageBox.Show("開催日選択に失敗しました。" & vbCrLf & ex.Message, "開催日選択に失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("btnOK_Click", ex.Message)
        End Try

        ' With nothing selected the dialog stays open and DialogResult is left unchanged.
        If _rtnDays.Count <> 0 Then
            ' Orders the chosen days by DaySchedule's default comparison, whatever order the cells
            ' were selected in.
            _rtnDays.Sort()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Hide rather than Close keeps the form instance, so rtnDays stays readable
            ' afterwards.
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Cancel does not clear _rtnDays, so days from an earlier OK are still returned by rtnDays.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        LogOut("開催日選択Cancel")
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Runs on every activation, so reshowing the hidden form moves the cursor back to the first
    ''' upcoming day.
    ''' </summary>
    Private Sub frmDaysSelect_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        FocusThisWeek()
    End Sub
    Private Sub frmDaysSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sDir As String
        Dim aDirs() As String

        cboYYYY.Items.Clear()
        ' The "????" pattern matches folder names of exactly four characters, each listed as a
        ' year.
        aDirs = System.IO.Directory.GetDirectories(cAppConfig.YSDir, "????")

        For Each sDir In aDirs
            cboYYYY.Items.Add(System.IO.Path.GetFileNameWithoutExtension(sDir) & "年")
        Next

        ' Selecting the last listed year raises SelectedIndexChanged, which runs ShowList; with no
        ' year folders ShowList is called directly and SetYS seeds the current year.
        If cboYYYY.Items.Count > 0 Then
            cboYYYY.SelectedIndex = cboYYYY.Items.Count - 1
        Else
            ShowList()
        End If
        grdDays.Select()

    End Sub
    Private Sub grdDays_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub btnThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeek.Click
        FocusThisWeek()
    End Sub
    Private Sub FocusThisWeek()
        LogOut("RAPINFO FocusThisWeek grdDays.Visible=" & grdDays.Visible)
        Try
            With grdDays
                If RowThisWeek = 0 Then
                    Exit Sub
                End If

                ' Bounds check for the one-based value: with RowThisWeek = 5 and 5 rows, Rows(4)
                ' gets the current cell.
                If RowThisWeek <= .RowCount Then
                    .CurrentCell = .Rows(RowThisWeek - 1).Cells(0)
                End If
            End With

        Catch ex As Exception
            MessageBox.Show("今週の開催ｽｹｼﾞｭｰﾙ行にﾌｫｰｶｽできませんでした。" & vbCrLf & ex.Message, "今週行ﾌｫｰｶｽに失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("btnThisWeek_Click", ex.Message)
        End Try
    End Sub
    Private Sub frmDaysSelect_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    End Sub
    Private Sub grdDays_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
        SelectOK()
    End Sub

    ''' <summary>
    ''' Each year change rereads that year's files and rebuilds the grid from scratch.
    ''' </summary>
    Private Sub cboYYYY_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYYYY.SelectedIndexChanged
        ShowList()
    End Sub
    Private Sub grdDays_Enter_1(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' A double-click on the grid takes the same path as the OK button.
    ''' </summary>
    Private Sub grdDays_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDays.DoubleClick
        SelectOK()
    End Sub

    Private Sub grdDays_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdDays.CellContentClick

    End Sub
End Class
