''' <summary>
''' Builds one race's runner table in a scrGrid from a JV_RA and an ArrayList of JV_SE entries, with
''' one row per entry and each runner's earlier races read from local files. ShowGrid drives the
''' work. It lays out the columns, lets ModSEs pad gaps in runner numbers with empty entries, sorts
''' the list, and fills each row with name details, predicted and final placings, skill scores and
''' up to ShowRaceCount history cells. GetSEIndexes supplies the history by scanning files named for
''' the runner's Blood_ID and keeping earlier races with a placing. GetDetail and its four helpers
''' turn each of those races into a four-line cell, and the race that GetRA returns for each cell is
''' kept in PreSEs. _RA and _grdInfo must be set before ShowGrid runs, because ModSEs, GetSEIndexes
''' and every grid write read them.
''' </summary>
Public Class RaceInfo

#Region " ﾌｨｰﾙﾄﾞ "

    ''' <summary>
    ''' The date of this race is the cut-off for the history search, and its m_Tou(1) is the entry
    ''' count that ModSEs pads to; neither use checks for Nothing.
    ''' </summary>
    Private _RA As JV_RA
    ''' <summary>
    ''' Holds one JV_SE per runner. ShowGrid sorts and pads this list in place, and its order after
    ''' sorting decides which grid row each entry fills.
    ''' </summary>
    Private _SEs As ArrayList
    ''' <summary>
    ''' Optional source of predicted placing and time, indexed by runner number. It is read only for
    ''' entries whose own mining_order is 0, and only when it is not Nothing.
    ''' </summary>
    Private _DM As JV_DM
    Private _HR As JV_HR
    Private _SortMode As Long
    ''' <summary>
    ''' One row per grid row and one column per history column. Cell (row, k) holds the race shown
    ''' in history column COL_PILLAR + k for that runner. ShowGrid replaces it on every call.
    ''' </summary>
    Private _PreSEs(,) As JV_RA

#End Region

#Region " ﾌﾟﾛﾊﾟﾃｨ "

    ''' <summary>
    ''' This is the grid that ShowGrid and every FillCell helper write to; it must be assigned
    ''' before ShowGrid runs.
    ''' </summary>
    Private WithEvents _grdInfo As scrGrid

    Public Property RA() As JV_RA
        Get
            Return Me._RA
        End Get
        Set(ByVal Value As JV_RA)
            Me._RA = Value
        End Set
    End Property

    Public Property DM() As JV_DM
        Get
            Return Me._DM
        End Get
        Set(ByVal Value As JV_DM)
            Me._DM = Value
        End Set
    End Property

    Public Property HR() As JV_HR
        Get
            Return Me._HR
        End Get
        Set(ByVal Value As JV_HR)
            Me._HR = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads or replaces the entry at a position in _SEs. The position follows the current sort
    ''' order, not the runner number.
    ''' </summary>
    Default Public Property SE(ByVal Index As Long) As JV_SE
        Get
            Return Me._SEs(Index)
        End Get
        Set(ByVal Value As JV_SE)
            Me._SEs(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives out the list itself, so changes made by either side are seen by the other.
    ''' </summary>
    Public Property SEs() As ArrayList
        Get
            Return Me._SEs
        End Get
        Set(ByVal Value As ArrayList)
            Me._SEs = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads through _RA, so it fails when no race has been set.
    ''' </summary>
    Public ReadOnly Property YMD() As Date
        Get
            Return Me._RA.Info.mDate
        End Get
    End Property

    Public Property grdInfo() As scrGrid
        Get
            Return Me._grdInfo
        End Get
        Set(ByVal Value As scrGrid)
            Me._grdInfo = Value
        End Set
    End Property

    Public Property SortMode() As Long
        Get
            Return Me._SortMode
        End Get
        Set(ByVal Value As Long)
            Me._SortMode = Value
        End Set
    End Property

    Public Property PreSEs() As JV_RA(,)
        Get
            Return Me._PreSEs
        End Get
        Set(ByVal Value As JV_RA(,))
            Me._PreSEs = Value
        End Set
    End Property

#End Region

#Region " ｺﾝｽﾄﾗｸﾀ "

    ''' <summary>
    ''' Starts with an empty entry list and no race. RA must be set before ShowGrid, because ModSEs
    ''' reads _RA.m_Tou.
    ''' </summary>
    Public Sub New()
        Me._SEs = New ArrayList
    End Sub

    Public Sub New(ByVal cJV_RA As JV_RA)
        Me._SEs = New ArrayList
        Me._RA = cJV_RA
    End Sub

    Public Sub New(ByVal cJV_RA As JV_RA, ByVal arrJV_SEs As ArrayList)
        Me._RA = cJV_RA
        ' Keeps the caller's list by reference, so ShowGrid's sorting and padding change the
        ' caller's ArrayList too.
        Me._SEs = arrJV_SEs
    End Sub

#End Region

#Region " ｸﾞﾘｯﾄﾞに馬毎前走情報の表示 "
    ''' <summary>
    ''' ｸﾞﾘｯﾄﾞに馬毎前走情報の表示
    ''' </summary>
    Public Sub ShowGrid(ByVal barProg As ToolStripProgressBar, _
                ByVal barLabel As ToolStripLabel, _
                Optional ByVal ShowRaceCount As Long = 4)

        ' Called once per display. It configures the columns, pads and sorts _SEs, then writes one
        ' row per entry. Any exception is shown in a message box and logged, while the Finally
        ' block still stores PreSEs, resumes layout and hides the progress bar.
        Dim csHorse As DataGridViewCellStyle
        Dim cs_ As DataGridViewCellStyle
        Dim cSE As JV_SE
        Dim cRA As JV_RA
        Dim ci As Integer, cj As Integer, ck As Integer, cl As Integer
        Dim arrPres As ArrayList
        Dim cPreSE As JV_SE
        Dim str As String
        Dim arrPreRAs(,) As JV_RA

        Try

            '文字色、背景色
            With Me._grdInfo

                ' Paired with ResumeLayout in the Finally block, so the grid redraws once at the
                ' end even when filling fails partway.
                .SuspendLayout()

                '行ﾍｯﾀﾞを表示しない
                .RowHeadersVisible = False

                '読込み専用とする
                .ReadOnly = True

                '選択範囲
                .SelectionMode = DataGridViewSelectionMode.CellSelect

                '追加禁止
                .AllowUserToAddRows = False

                '削除禁止
                .AllowUserToDeleteRows = False

                '列数をあらかじめ設定
                .ColumnCount = COL_PILLAR + ShowRaceCount

                '馬名の固定
                .Columns(3).Frozen = True

                'フォントの設定
                .Font = New Font("ＭＳ ゴシック", 9)

                'ﾍｯﾀﾞの高さ
                .ColumnHeadersHeight = 40

                '見出しの設定
                .Columns(0).HeaderText = "血統ID"
                ' Columns 0 to 3 hold Blood_ID, bracket, runner number and name. Freezing column 3
                ' keeps all four in view while the wide history columns scroll.
                .Columns(1).HeaderText = "枠"
                .Columns(2).HeaderText = "番"
                .Columns(3).HeaderText = "馬名"

                .Columns(1).Width = 25
                .Columns(2).Width = 25
                .Columns(3).Width = 200

                .Columns(COL_MINING).HeaderText = "予想順位"
                .Columns(COL_MINING_TIME).HeaderText = "予想ﾀｲﾑ"
                .Columns(COL_CYAKU).HeaderText = "確定順位"
                .Columns(COL_CYAKU_TIME).HeaderText = "走破ﾀｲﾑ"

                .Columns(COL_MINING).Width = 40
                .Columns(COL_MINING_TIME).Width = 50
                .Columns(COL_CYAKU).Width = 40
                .Columns(COL_CYAKU_TIME).Width = 50

                .Columns(COL_SKILL_PRE).HeaderText = "前回能力"
                .Columns(COL_SKILL_PRE_COMMENT).HeaderText = "ｺﾒﾝﾄ"
                .Columns(COL_SKILL).HeaderText = "今回能力"
                .Columns(COL_SKILL_COMMENT).HeaderText = "ｺﾒﾝﾄ"

                .Columns(COL_SKILL_PRE).Width = 40
                .Columns(COL_SKILL_PRE_COMMENT).Width = 50
                .Columns(COL_SKILL).Width = 40
                .Columns(COL_SKILL_COMMENT).Width = 50

                '前走能力査定ｽｷﾙ
                .Columns(COL_SKILL_UPDOWN).HeaderText = "↑↓"
                .Columns(COL_SKILL_UPDOWN).Width = 30

                ' Column 0 carries Blood_ID for each row without showing it.
                .Columns(0).Visible = False

                ' Every skill sub-score column in the COL_CALC_START to COL_CALC_END range gets a
                ' narrow width, and only the R and F2 columns in that range stay visible.
                For ci = COL_CALC_START To COL_CALC_END

                    .Columns(ci).Width = 20

                    If ci = COL_CALC_R Or ci = COL_CALC_F2 Then
                        .Columns(ci).Visible = True
                    Else
                        .Columns(ci).Visible = False
                    End If

                Next

                .Columns(COL_CALC_A).HeaderText = "A"
                .Columns(COL_CALC_B).HeaderText = "B"
                .Columns(COL_CALC_C).HeaderText = "C"
                .Columns(COL_CALC_D).HeaderText = "D"
                .Columns(COL_CALC_E).HeaderText = "E"
                .Columns(COL_CALC_F).HeaderText = "F"
                .Columns(COL_CALC_G).HeaderText = "G"
                .Columns(COL_CALC_H).HeaderText = "H"
                .Columns(COL_CALC_I).HeaderText = "I"
                .Columns(COL_CALC_J).HeaderText = "J"
                .Columns(COL_CALC_K).HeaderText = "K"
                .Columns(COL_CALC_L).HeaderText = "L"
                .Columns(COL_CALC_M).HeaderText = "M"
                .Columns(COL_CALC_N).HeaderText = "N"
                .Columns(COL_CALC_O).HeaderText = "O"
                .Columns(COL_CALC_P).HeaderText = "P"
                .Columns(COL_CALC_Q).HeaderText = "Q"
                .Columns(COL_CALC_R).HeaderText = "R"
                ' The F2 columns show Calc_F a second time, next to R, as the writes further down
                ' show.
                .Columns(COL_CALC_F2).HeaderText = "F"

                .Columns(COL_CALC_A_PRE).HeaderText = "A"
                .Columns(COL_CALC_B_PRE).HeaderText = "B"
                .Columns(COL_CALC_C_PRE).HeaderText = "C"
                .Columns(COL_CALC_D_PRE).HeaderText = "D"
                .Columns(COL_CALC_E_PRE).HeaderText = "E"
                .Columns(COL_CALC_F_PRE).HeaderText = "F"
                .Columns(COL_CALC_G_PRE).HeaderText = "G"
                .Columns(COL_CALC_H_PRE).HeaderText = "H"
                .Columns(COL_CALC_I_PRE).HeaderText = "I"
                .Columns(COL_CALC_J_PRE).HeaderText = "J"
                .Columns(COL_CALC_K_PRE).HeaderText = "K"
                .Columns(COL_CALC_L_PRE).HeaderText = "L"
                .Columns(COL_CALC_M_PRE).HeaderText = "M"
                .Columns(COL_CALC_N_PRE).HeaderText = "N"
                .Columns(COL_CALC_O_PRE).HeaderText = "O"
                .Columns(COL_CALC_P_PRE).HeaderText = "P"
                .Columns(COL_CALC_Q_PRE).HeaderText = "Q"
                .Columns(COL_CALC_R_PRE).HeaderText = "R"
                .Columns(COL_CALC_F2_PRE).HeaderText = "F"

                'ｸﾞﾘｯﾄﾞへの追加(配列に格納してから抜ける)
                Me.ModSEs()
                ' ModSEs has just appended placeholder entries at the end of the list. Sorting
                ' again puts them among the real entries before rows are assigned.
                Me._SEs.Sort()

                ' Maximum is the entry count, but the bar is advanced only once, after all rows
                ' are written.
                barProg.Visible = True
                barProg.Value = 0
                barProg.Maximum = Me._SEs.Count
                barLabel.Text = Nothing

                ' Makes one row per entry, placeholders included, so the row count matches the
                ' list that ModSEs padded.
                .RowCount = Me._SEs.Count

                For ci = 0 To .RowCount - 1
                    ' The tall rows leave room for the multi-line text in the name cell (three
                    ' lines) and in each history cell (four lines).
                    .Rows(ci).Height = 55
                Next

                ' Sized to the padded entry count and to ShowRaceCount. Placeholder rows keep
                ' Nothing in every slot.
                ReDim arrPreRAs(Me._SEs.Count - 1, ShowRaceCount - 1)

                '前走成績格納
                ck = 0
                ' ck carries the 1-based row number of the previous entry, so entries without a
                ' usable runner number fill the next row in order.
                For Each cSE In Me._SEs

                    ' The row comes from the runner number when it fits in the grid; otherwise the
                    ' entry takes the row after the previous one. For example, with 14 rows, UNO 5
                    ' goes to row 4. An entry with UNO 0 or UNO 16 that follows the entry in row 6
                    ' goes to row 7.
                    If cSE.UNO = 0 Then
                        ck += 1
                    Else
                        If cSE.UNO > .RowCount Then
                            ck += 1
                        Else
                            ck = cSE.UNO
                        End If

                    End If

                    ' The grid rows are 0-based, while ck is a 1-based runner position.
                    cj = ck - 1

                    '血統IDが空の場合は、ﾚｰｽに参加していない馬
                    If cSE.Blood_ID = 0 Then
                        csHorse = New DataGridViewCellStyle
                        csHorse.Font = New Font("ＭＳ ゴシック", 10, FontStyle.Bold)
                        csHorse.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' A placeholder row still shows its position as a runner number, so the
                        ' gap in the field stays visible.
                        Me._grdInfo.Item(2, cj).Value = CInt(cj + 1)
                        .Rows(cj).Cells(2).Style = csHorse

                        csHorse = New DataGridViewCellStyle
                        csHorse.Font = New Font("ＭＳ ゴシック", 9)
                        Me._grdInfo.Item(3, cj).Value = "戦績情報(SE)がありません"
                        csHorse.BackColor = Color.WhiteSmoke
                        .Rows(cj).Cells(3).Style = csHorse
                    Else
                        ' Stored in the hidden column 0 for the other members of the program that
                        ' read it from the grid.
                        Me._grdInfo.Item(0, cj).Value = cSE.Blood_ID

                        csHorse = New DataGridViewCellStyle
                        csHorse.Font = New Font("ＭＳ ゴシック", 10, FontStyle.Bold)
                        csHorse.Alignment = DataGridViewContentAlignment.MiddleRight

                        ' A bracket of 0 leaves the cell blank, but the colour Select below still
                        ' runs. With no case matched, the cell keeps the default colours.
                        If Not cSE.Waku = 0 Then
                            Me._grdInfo.Item(1, cj).Value = cSE.Waku
                        End If

                        ' Cases 1 to 8 give each bracket a fixed background and text colour pair,
                        ' and the runner-number cell below repeats the same pairs.
                        Select Case cSE.Waku
                            Case 1
                                csHorse.BackColor = Color.White
                                csHorse.ForeColor = Color.Black
                            Case 2
                                csHorse.BackColor = Color.Black
                                csHorse.ForeColor = Color.White
                            Case 3
                                csHorse.BackColor = Color.Red
                                csHorse.ForeColor = Color.White
                            Case 4
                                csHorse.BackColor = Color.Blue
                                csHorse.ForeColor = Color.White
                            Case 5
                                csHorse.BackColor = Color.Yellow
                                csHorse.ForeColor = Color.Black
                            Case 6
                                csHorse.BackColor = Color.Green
                                csHorse.ForeColor = Color.White
                            Case 7
                                csHorse.BackColor = Color.Orange
                                csHorse.ForeColor = Color.White
                            Case 8
                                csHorse.BackColor = Color.Salmon
                                csHorse.ForeColor = Color.Black
                        End Select

                        .Rows(cj).Cells(1).Style = csHorse

                        ' A fresh style is needed here: reusing csHorse would recolour the bracket
                        ' cell that was just assigned.
                        csHorse = New DataGridViewCellStyle
                        csHorse.Font = New Font("ＭＳ ゴシック", 10, FontStyle.Bold)
                        csHorse.Alignment = DataGridViewContentAlignment.MiddleRight

                        '馬番
                        Select Case cSE.Waku
                            Case 1
                                csHorse.BackColor = Color.White
                                csHorse.ForeColor = Color.Black
                            Case 2
                                csHorse.BackColor = Color.Black
                                csHorse.ForeColor = Color.White
                            Case 3
                                csHorse.BackColor = Color.Red
                                csHorse.ForeColor = Color.White
                            Case 4
                                csHorse.BackColor = Color.Blue
                                csHorse.ForeColor = Color.White
                            Case 5
                                csHorse.BackColor = Color.Yellow
                                csHorse.ForeColor = Color.Black
                            Case 6
                                csHorse.BackColor = Color.Green
                                csHorse.ForeColor = Color.White
                            Case 7
                                csHorse.BackColor = Color.Orange
                                csHorse.ForeColor = Color.White
                            Case 8
                                csHorse.BackColor = Color.Salmon
                                csHorse.ForeColor = Color.Black
                        End Select

                        .Rows(cj).Cells(2).Style = csHorse

                        ' A runner number of 0 shows as blank instead of 0.
                        Me._grdInfo.Item(2, cj).Value = IIf(cSE.UNO = 0, Nothing, cSE.UNO)
                        Me._grdInfo.Item(3, cj).Value = Me.GetNameCol(cSE)

                        ' Lets the multi-line text from GetNameCol wrap inside the tall rows.
                        .Columns(3).DefaultCellStyle.WrapMode = DataGridViewTriState.True

                        cs_ = New DataGridViewCellStyle
                        cs_.Font = New Font("ＭＳ ゴシック", 11)
                        cs_.Alignment = DataGridViewContentAlignment.MiddleRight

                        ' The predicted place comes from the SE entry when it is set,
                        ' otherwise from _DM by runner number, the index JV_DM stores it under.
                        If Not cSE.mining_order = 0 Then
                            ' The time format writes m and s as literal characters, so a value of
                            ' 12345 shows as 1m23s45.
                            Me._grdInfo.Item(COL_MINING, cj).Value = IIf(cSE.mining_order = 0, Nothing, cSE.mining_order)
                            Me.FillCellColorB(CLng(cSE.mining_order), COL_MINING, cj, cs_)
                            Me._grdInfo.Item(COL_MINING_TIME, cj).Value = IIf(cSE.mining = 0, Nothing, cSE.mining.ToString("0m00s00"))
                        Else
                            If Not _DM Is Nothing Then
                                Me._grdInfo.Item(COL_MINING, cj).Value = IIf(_DM.Mining(cSE.UNO) = 0, Nothing, _DM.Mining(cSE.UNO))
                                Me.FillCellColorB(CLng(_DM.Mining(cSE.UNO)), COL_MINING, cj, cs_)
                                ' The placing comes from _DM.Mining and the time from _DM's
                                ' default indexer, both looked up by runner number.
                                Me._grdInfo.Item(COL_MINING_TIME, cj).Value = IIf(_DM.Mining(cSE.UNO) = 0, Nothing, _DM(cSE.UNO).ToString("0m00s00"))
                            End If
                        End If

                        ' FillCellColorB has already set the colours on cs_, and this line assigns
                        ' the same style to the cell again.
                        .Rows(cj).Cells(COL_MINING).Style = cs_

                        cs_ = New DataGridViewCellStyle
                        cs_.Font = New Font("ＭＳ ゴシック", 11)

                        '確定着順
                        Me._grdInfo.Item(COL_CYAKU, cj).Value = IIf(cSE.cyaku = 0, Nothing, cSE.cyaku)
                        ' Placings 1 to 3 get coloured backgrounds with white text; 0 or any other
                        ' placing leaves a white background with black text.
                        Me.FillCellColorB(CLng(cSE.cyaku), COL_CYAKU, cj, cs_)

                        cs_.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' This replaces the whole column's default style for each row, so the
                        ' column ends up with the style from the last row written.
                        .Columns(COL_CYAKU).DefaultCellStyle = cs_

                        'ﾀｲﾑ
                        Me._grdInfo.Item(COL_CYAKU_TIME, cj).Value = IIf(cSE.mTime = 0, Nothing, cSE.mTime.ToString("0m00s0"))

                        '前走情報ﾃﾞｰﾀ
                        arrPres = Me.GetSEIndexes(cSE.Blood_ID)

                        ' Logs the number of past records found, which can be 0, for each runner
                        ' as its row is built.
                        LogOut("SEﾃﾞｰﾀ取得 BloodID=" & cSE.Blood_ID & " " & cSE.szName & " arrSEs.Count=" & arrPres.Count)

                        ' cl walks the history columns from COL_PILLAR to the right, one per past
                        ' record.
                        cl = COL_PILLAR
                        ' Walks the records from last to first, so the last record read goes into
                        ' the 前走 column. For example, with six records and four history columns,
                        ' indexes 5, 4, 3 and 2 are shown, and the loop ends when cl passes the
                        ' last column.
                        For ci = arrPres.Count - 1 To 0 Step -1
                            cPreSE = CType(arrPres(ci), JV_SE)
                            Dim areaStr As String = GetDetail(cPreSE, cRA)
                            ' GetDetail fills cRA through its ByRef parameter, so each slot holds
                            ' the race looked up for the record shown in that cell.
                            arrPreRAs(cj, cl - COL_PILLAR) = cRA             'ｽｷﾙｸﾞﾘｯﾄﾞで詳細取得時に必要
                            Me.grdInfo.Item(cl, cj).Value = areaStr

                            cs_ = New DataGridViewCellStyle
                            cs_.Font = New Font("ＭＳ ゴシック", 9)
                            Me.FillCellColorA(cPreSE.cyaku, cl, cj, cs_)

                            ' Copies the placings of the first four records shown (index Count-1
                            ' to Count-4) into Calc_Pre1 to Calc_Pre4, in display order.
                            If ci = arrPres.Count - 1 Then
                                cSE.Calc_Pre1 = cPreSE.cyaku
                            ElseIf ci = arrPres.Count - 2 Then
                                cSE.Calc_Pre2 = cPreSE.cyaku
                            ElseIf ci = arrPres.Count - 3 Then
                                cSE.Calc_Pre3 = cPreSE.cyaku
                            ElseIf ci = arrPres.Count - 4 Then
                                cSE.Calc_Pre4 = cPreSE.cyaku
                            End If

                            cl += 1
                            ' Extra records beyond the available columns are dropped. The default
                            ' of ShowRaceCount = 4 shows at most four.
                            If cl > .ColumnCount - 1 Then Exit For
                        Next

                        ' PadLeft(2) right-aligns one-digit scores in the narrow columns; for
                        ' example, 7 becomes " 7".
                        Me._grdInfo.Item(COL_CALC_A_PRE, cj).Value = cSE.Skill_Previous.Calc_A.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_B_PRE, cj).Value = cSE.Skill_Previous.Calc_B.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_C_PRE, cj).Value = cSE.Skill_Previous.Calc_C.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_D_PRE, cj).Value = cSE.Skill_Previous.Calc_D.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_E_PRE, cj).Value = cSE.Skill_Previous.Calc_E.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_F_PRE, cj).Value = cSE.Skill_Previous.Calc_F.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_G_PRE, cj).Value = cSE.Skill_Previous.Calc_G.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_H_PRE, cj).Value = cSE.Skill_Previous.Calc_H.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_I_PRE, cj).Value = cSE.Skill_Previous.Calc_I.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_J_PRE, cj).Value = cSE.Skill_Previous.Calc_J.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_K_PRE, cj).Value = cSE.Skill_Previous.Calc_K.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_L_PRE, cj).Value = cSE.Skill_Previous.Calc_L.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_M_PRE, cj).Value = cSE.Skill_Previous.Calc_M.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_N_PRE, cj).Value = cSE.Skill_Previous.Calc_N.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_O_PRE, cj).Value = cSE.Skill_Previous.Calc_O.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_P_PRE, cj).Value = cSE.Skill_Previous.Calc_P.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_Q_PRE, cj).Value = cSE.Skill_Previous.Calc_Q.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_R_PRE, cj).Value = cSE.Skill_Previous.Calc_R.ToString.PadLeft(2)
                        ' Like the current-score F2 column, this repeats Calc_F.
                        Me._grdInfo.Item(COL_CALC_F2_PRE, cj).Value = cSE.Skill_Previous.Calc_F.ToString.PadLeft(2)

                        ' The summary score shown here is also what FillSkillColor shades below.
                        Me._grdInfo.Item(COL_SKILL_PRE, cj).Value = cSE.Skill_Previous.a

                        Me._grdInfo.Item(COL_CALC_A, cj).Value = cSE.Skill_Current.Calc_A.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_B, cj).Value = cSE.Skill_Current.Calc_B.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_C, cj).Value = cSE.Skill_Current.Calc_C.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_D, cj).Value = cSE.Skill_Current.Calc_D.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_E, cj).Value = cSE.Skill_Current.Calc_E.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_F, cj).Value = cSE.Skill_Current.Calc_F.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_G, cj).Value = cSE.Skill_Current.Calc_G.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_H, cj).Value = cSE.Skill_Current.Calc_H.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_I, cj).Value = cSE.Skill_Current.Calc_I.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_J, cj).Value = cSE.Skill_Current.Calc_J.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_K, cj).Value = cSE.Skill_Current.Calc_K.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_L, cj).Value = cSE.Skill_Current.Calc_L.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_M, cj).Value = cSE.Skill_Current.Calc_M.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_N, cj).Value = cSE.Skill_Current.Calc_N.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_O, cj).Value = cSE.Skill_Current.Calc_O.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_P, cj).Value = cSE.Skill_Current.Calc_P.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_Q, cj).Value = cSE.Skill_Current.Calc_Q.ToString.PadLeft(2)
                        Me._grdInfo.Item(COL_CALC_R, cj).Value = cSE.Skill_Current.Calc_R.ToString.PadLeft(2)
                        ' This column again shows Calc_F.
                        Me._grdInfo.Item(COL_CALC_F2, cj).Value = cSE.Skill_Current.Calc_F.ToString.PadLeft(2)

                        'ｻﾏﾘ
                        Me._grdInfo.Item(COL_SKILL, cj).Value = cSE.Skill_Current.a

                        cs_ = New DataGridViewCellStyle
                        cs_.Font = New Font("ＭＳ ゴシック", 11)
                        ' Both summary cells get background shades from the same scale, so the
                        ' previous and current levels can be compared by colour.
                        Me.FillSkillColor(CInt(cSE.Skill_Previous.a), cs_)
                        cs_.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Rows(cj).Cells(COL_SKILL_PRE).Style = cs_

                        cs_ = New DataGridViewCellStyle
                        cs_.Font = New Font("ＭＳ ゴシック", 11)
                        Me.FillSkillColor(CInt(cSE.Skill_Current.a), cs_)
                        cs_.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Rows(cj).Cells(COL_SKILL).Style = cs_

                        cs_ = New DataGridViewCellStyle
                        '能力査定
                        If cSE.Updown > 0 Then
                            ' Shows the size of the change with an arrow for its sign: 3 becomes
                            ' ↑3 in blue and -2 becomes ↓2 in red. A change of 0 leaves the cell
                            ' blank but still centred.
                            cs_.ForeColor = Color.Blue
                            Me._grdInfo.Item(COL_SKILL_UPDOWN, cj).Value = "↑" & Math.Abs(cSE.Updown).ToString
                        ElseIf cSE.Updown < 0 Then
                            cs_.ForeColor = Color.Red
                            Me._grdInfo.Item(COL_SKILL_UPDOWN, cj).Value = "↓" & Math.Abs(cSE.Updown).ToString
                        End If
                        cs_.Alignment = DataGridViewContentAlignment.MiddleCenter
                        .Rows(cj).Cells(COL_SKILL_UPDOWN).Style = cs_

                        'コメント
                        Select Case cSE.Skill_Current.Comment
                            ' Each comment code maps to a short label; any other code leaves str
                            ' as Nothing and the cell blank.
                            Case CommentMode.CM_ANAUMA
                                '穴馬
                                str = "穴　馬"
                            Case CommentMode.CM_GEKISOU
                                '激走馬
                                str = "激走馬"
                            Case CommentMode.CM_TYUI
                                '注意馬
                                str = "注意馬"
                            Case CommentMode.CM_TYOUSI_P
                                '調子アップ
                                str = "調子＋"
                            Case CommentMode.CM_TEPPAN
                                '鉄板
                                str = "鉄  板"
                            Case Else
                                str = Nothing
                        End Select

                        ' Sets only the label text; the colour for it is applied by
                        ' FillCellColorComment on the next line.
                        Me._grdInfo.Item(COL_SKILL_COMMENT, cj).Value = str
                        ' The column for the colour is passed as the number 12, not as
                        ' COL_SKILL_COMMENT.
                        Me.FillCellColorComment(cSE.Skill_Current.Comment, 12, cj)
                    End If

                Next

                ' Labels the history columns from the left: 前走, then 前々走, then "n走前". With the
                ' default count of 4, the labels are 前走, 前々走, 3走前 and 4走前.
                For cl = COL_PILLAR To .ColumnCount - 1
                    Select Case cl
                        Case COL_PILLAR
                            str = "前走"
                        Case COL_PILLAR + 1
                            str = "前々走"
                        Case Else
                            ' For cl = COL_PILLAR + 2, the label is (2) + 1 = 3, giving 3走前.
                            str = CStr((cl - COL_PILLAR) + 1) & "走前"
                    End Select
                    .Columns(cl).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    .Columns(cl).HeaderText = str
                    .Columns(cl).Width = 230
                Next

                ' The check keeps Value from going past Maximum, which would throw, for example
                ' when the list is empty and Maximum is 0.
                If barProg.Value < barProg.Maximum Then
                    barProg.Value = barProg.Value + 1
                End If
                barLabel.Text = "競走馬単位のﾚｰｽ情報を取得・表示しています．．．"


            End With

        Catch ex As Exception
            ' A failure ends filling at the current row. Rows already written stay in the grid.
            MessageBox.Show(ex.Message, "成績情報SEの表示に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modGlobal.LogOut("SEﾃﾞｰﾀ表示に失敗 ShowGrid", ex.Message)
        Finally
            ' Runs even after an exception, so PreSEs then holds a partly filled array, or Nothing
            ' if the failure came before the ReDim.
            Me._PreSEs = arrPreRAs
            ' Balances SuspendLayout on every path through the method.
            Me._grdInfo.ResumeLayout()
            barProg.Visible = False
            barProg.Value = 0
            barLabel.Text = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Colours the text of a history cell by the placing in that past race: 1 red, 2 dark blue, 3
    ''' green, and black for 0 or anything else. It changes the caller's style object and assigns it
    ''' to the cell.
    ''' </summary>
    Private Sub FillCellColorA(ByVal Cyaku As Long, ByVal Col As Integer, ByVal Row As Integer, ByRef cs As DataGridViewCellStyle)

        Dim R As Integer, G As Integer, B As Integer

        With Me._grdInfo

            ' Only placings 1 to 3 are highlighted; all other values share the black default.
            Select Case Cyaku

                Case 1
                    R = 254
                    G = 10
                    B = 10
                Case 2
                    R = 12
                    G = 12
                    B = 152
                Case 3
                    R = 35
                    G = 135
                    B = 54
                Case Else
                    R = 0
                    G = 0
                    B = 0
            End Select

            ' Only ForeColor is set, so the background stays as the caller left it.
            cs.ForeColor = Color.FromArgb(R, G, B)

            .Rows(Row).Cells(Col).Style = cs

        End With

    End Sub

    ''' <summary>
    ''' Colours the background by placing, using the same three colours that FillCellColorA uses for
    ''' text. Placings 1 to 3 get white text, and every other value gets a white background with
    ''' black text. It is used for both the predicted and the final placing.
    ''' </summary>
    Private Sub FillCellColorB(ByVal Cyaku As Long, ByVal Col As Integer, ByVal Row As Integer, ByRef cs As DataGridViewCellStyle)

        Dim R As Integer, G As Integer, B As Integer

        With Me._grdInfo

            Select Case Cyaku

                Case 1
                    R = 254
                    G = 10
                    B = 10
                    cs.ForeColor = Color.White
                Case 2
                    R = 12
                    G = 12
                    B = 152
                    cs.ForeColor = Color.White
                Case 3
                    R = 35
                    G = 135
                    B = 54
                    cs.ForeColor = Color.White
                ' Sets both colours explicitly, so a style reused from an earlier call does not
                ' carry over a white text colour.
                Case Else
                    R = 255
                    G = 255
                    B = 255
                    cs.ForeColor = Color.Black
            End Select

            cs.BackColor = Color.FromArgb(R, G, B)

            .Rows(Row).Cells(Col).Style = cs

        End With

    End Sub

    ''' <summary>
    ''' Builds a new style for a comment cell, so any colour left from an earlier call is dropped.
    ''' </summary>
    Private Sub FillCellColorComment(ByVal Comment As CommentMode, ByVal Col As Integer, ByVal Row As Integer)

        ' A comment code with no matching case keeps the default colours of this new style, which
        ' replaces any style the cell had.
        Dim cs As New DataGridViewCellStyle

        With Me._grdInfo

            Select Case Comment
                Case CommentMode.CM_ANAUMA
                    '穴馬
                    cs.BackColor = Color.LightSalmon
                    cs.ForeColor = Color.Black
                Case CommentMode.CM_GEKISOU
                    '激走馬
                    cs.BackColor = Color.Red
                    cs.ForeColor = Color.White
                Case CommentMode.CM_TYUI
                    '注意馬
                    cs.BackColor = Color.Yellow
                    cs.ForeColor = Color.Black
                Case CommentMode.CM_TYOUSI_P
                    '調子アップ
                    cs.BackColor = Color.White
                    cs.ForeColor = Color.Blue
                Case CommentMode.CM_TEPPAN
                    '鉄板
                    cs.BackColor = Color.Red
                    cs.ForeColor = Color.Black
            End Select

            ' The column is used as given, so the colour lands in whatever column the caller
            ' passes.
            .Rows(Row).Cells(Col).Style = cs
        End With

    End Sub

    ''' <summary>
    ''' Shades a summary skill score from pale to dark blue for scores 38 to 50. The scale is
    ''' shifted by 37, so 45 maps to case 8 and RGB(176, 207, 238). From 47 up the text is white,
    ''' and from 48 up the font is bold.
    ''' </summary>
    Private Sub FillSkillColor(ByVal Skill As Integer, ByRef cs As DataGridViewCellStyle)

        Dim R As Integer, G As Integer, B As Integer

        ' Subtracting 37 turns scores 38 to 50 into cases 1 to 13; lower or higher scores fall to
        ' Case Else.
        Select Case Skill - 37
            Case 1

                R = 246
                G = 248
                B = 250

            Case 2
                R = 243
                G = 247
                B = 250
            Case 3
                R = 223
                G = 234
                B = 246
            Case 4
                R = 215
                G = 230
                B = 245
            Case 5
                R = 207
                G = 225
                B = 244
            Case 6
                R = 199
                G = 221
                B = 243
            Case 7
                R = 190
                G = 215
                B = 241
            Case 8
                R = 176
                G = 207
                B = 238
            Case 9
                R = 164
                G = 199
                B = 234
            ' From here the background is dark enough that white text is needed to stay readable.
            Case 10
                R = 102
                G = 151
                B = 201
                cs.ForeColor = Color.White
            Case 11
                R = 47
                G = 101
                B = 157
                cs.ForeColor = Color.White
                cs.Font = New Font("ＭＳ ゴシック", 11, FontStyle.Bold)
            ' Cases 11 to 13 also swap in a bold 11-point font, replacing the font the caller set.
            Case 12
                R = 20
                G = 60
                B = 101
                cs.ForeColor = Color.White
                cs.Font = New Font("ＭＳ ゴシック", 11, FontStyle.Bold)
            Case 13
                R = 7
                G = 35
                B = 65
                cs.ForeColor = Color.White
                cs.Font = New Font("ＭＳ ゴシック", 11, FontStyle.Bold)
            ' Out-of-range scores get a white background only. ForeColor and Font are left as the
            ' caller set them.
            Case Else
                R = 255
                G = 255
                B = 255
        End Select

        cs.BackColor = Color.FromArgb(R, G, B)

    End Sub

#End Region

#Region " 全SEﾚｺｰﾄﾞファイルからlocalﾃﾞｰﾀを取り出す (for ｸﾞﾘｯﾄﾞの前走IndexUp)"

    ''' <summary>
    ''' Collects a runner's past records from local files, keeping only races dated before _RA's
    ''' race that have a non-zero placing. The list comes back in file-then-line order, and it is
    ''' empty when the directory is missing or no line qualifies.
    ''' </summary>
    Private Function GetSEIndexes(ByVal BloodID As String) As ArrayList
        '血統IDごとの全てのSEﾚｺｰﾄﾞをｲﾝﾃﾞｯｸｽで取得

        Dim arrJV_SE As New ArrayList
        Dim sBuff As String
        Dim cSE As JV_SE
        Dim asFiles() As String
        Dim sFile As String
        Dim BlDir As String
        Dim objFile As System.IO.StreamReader

        Try

            'ﾛｰｶﾙファイルから取り出す

            BlDir = CheckBloodDir(BloodID)

            ' A runner with no local directory simply has no history, and this is not treated as
            ' an error.
            If System.IO.Directory.Exists(BlDir) Then

                ' Each ? in the search pattern matches zero or one character, so the pattern picks
                ' files whose names start with SE, have up to 18 more characters, and end in
                ' BloodID.
                sBuff = "SE??????????????????" & BloodID
                asFiles = System.IO.Directory.GetFiles(BlDir, sBuff)

                For Each sFile In asFiles

                    objFile = New System.IO.StreamReader(sFile)

                    ' Reads each file one line at a time, and each line long enough is parsed as a
                    ' separate record.
                    Do Until objFile.EndOfStream
                        sBuff = objFile.ReadLine

                        ' Lines no longer than LIMIT_LEN are skipped without parsing, which passes
                        ' over blank or cut-off lines.
                        If sBuff.Length > LIMIT_LEN Then
                            Try
                                cSE = New JV_SE(sBuff)
                                ' Both dates are compared as fixed-width yyyyMMdd strings, so
                                ' string order matches date order. For example, "20231203" <
                                ' "20231210". Records from the race day itself are excluded.
                                If cSE.Info.mDate.ToString("yyyyMMdd") < _RA.Info.mDate.ToString("yyyyMMdd") _
                                    And cSE.cyaku <> 0 Then
                                    'ただ着順が入っているものを対象とする
                                    arrJV_SE.Add(cSE)
                                End If
                            Catch ex As Exception
                                ' A line that fails to parse is logged and skipped, and reading
                                ' continues with the next line.
                                LogOut("ﾛｰｶﾙSE情報のが不正です。sFile=" & sFile, ex.Message)
                            End Try
                        End If
                    Loop

                    ' Closing each reader before the next file keeps only one file open at a time.
                    objFile.Close()
                Next

            End If

        Catch ex As Exception
            ' An error outside the per-line parse, such as a failure reading the directory, ends
            ' the scan. Records gathered before it are still returned.
            MessageBox.Show("ﾚｰｽ情報SEの取得(ﾛｰｶﾙ)に失敗しました。" & vbCrLf & ex.Message, _
                "ﾚｰｽ情報の取得に失敗(ﾛｰｶﾙ)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            LogOut("SE情報の取得に失敗 RaceInfo.GetSEs BloodID=" & BloodID, ex.Message)
        End Try

        ' Never returns Nothing; ShowGrid reads Count on the result directly.
        Return arrJV_SE

    End Function

#End Region

#Region " 詳細情報の取得 "

    ''' <summary>
    ''' Looks up the race for a past record and returns four text lines, each ending in a line
    ''' break, for one history cell. It hands the race back through the ByRef cRAPre so that
    ''' ShowGrid can keep it in PreSEs.
    ''' </summary>
    Private Function GetDetail(ByVal cSEPre As JV_SE, ByRef cRAPre As JV_RA) As String

        ' GetRA may return Nothing; helpers 1 and 2 then leave out their race-level parts.
        cRAPre = GetRA(cSEPre.Info)

        Dim areaStr As String

        areaStr = Nothing

        ' The line order here is the order in which the lines appear in the cell.
        areaStr &= GetSubDetail1(cRAPre, cSEPre) & vbCrLf
        areaStr &= GetSubDetail2(cRAPre, cSEPre) & vbCrLf
        areaStr &= GetSubDetail3(cRAPre, cSEPre) & vbCrLf
        areaStr &= GetSubDetail4(cRAPre, cSEPre) & vbCrLf

        Return areaStr

    End Function

    ''' <summary>
    ''' Builds the first history line: meeting, course initial, day, date, race number, and, when
    ''' the race is known, its conditions, field size and placing.
    ''' </summary>
    Private Function GetSubDetail1(ByVal cRAPre As JV_RA, ByVal cSEPre As JV_SE) As String

        Dim str As String

        str = Nothing


        ' Kai, the one-character course name and Nic are joined without separators, with a space
        ' after them.
        str = _
            str & cSEPre.Info.Kai & _
            CourseName(cSEPre.Info.Cor, CorNameStyle.Char1Name) & _
            cSEPre.Info.Nic & " "

        ' "MM/dd" padded to six characters keeps the race number in the same column on every line,
        ' for example "12/05 ".
        str &= _
            cSEPre.Info.mDate.ToString("MM/dd").PadRight(6)

        str &= cSEPre.Info.RaceNo.ToString & "R "
        ' Without the race, the line ends after the race number, and the placing is left out even
        ' when it is known.
        If Not cRAPre Is Nothing Then
            str &= GetJyokenSimple(cRAPre) & " "
            str &= cRAPre.Tou.ToString.PadLeft(2) & "頭"


            ' A placing of 0 is left out; otherwise it is padded to two characters, as in " 3着".
            If Not cSEPre.cyaku = 0 Then
                str &= cSEPre.cyaku.ToString.PadLeft(2) & "着"
            End If
        End If

        Return str

    End Function

    ''' <summary>
    ''' Builds the second history line: distance, track, weather and going when the race is known,
    ''' then finishing time, jockey and weight.
    ''' </summary>
    Private Function GetSubDetail2(ByVal cRAPre As JV_RA, ByVal cSEPre As JV_SE) As String

        Dim str As String

        str = Nothing
        If Not cRAPre Is Nothing Then
            ' Distance, track, weather and going all need the race, so a Nothing race skips them
            ' and the line starts with the time.
            str &= cRAPre.Dis & " " & modJVCodeToText.GetTruckSimple(cRAPre.Truck) & " "
            str &= GetWeatherCaption(cRAPre.weather) & GetBabaConditionSimple(cRAPre)
        End If

        ' The time format reads m and s as literal characters, so 1234 shows as 1m23s4.
        str &= cSEPre.mTime.ToString("0m00s0") & " "
        str &= cSEPre.szJocky
        ' hande holds tenths, and the result is appended straight after the jockey name with no
        ' space. For example, 575 appends 57.5 and 550 appends 55.
        str &= cSEPre.hande / 10

        Return str

    End Function

    ''' <summary>
    ''' Builds the third history line: win odds, running positions, last-three-furlong time and a
    ''' one-character running style.
    ''' </summary>
    Private Function GetSubDetail3(ByVal cRAPre As JV_RA, ByVal cSEPre As JV_SE) As String

        Dim str As String

        str = Nothing
        ' Odds are stored in tenths; 35 shows as 3.5. With "###.0", a value below 1 loses its
        ' leading zero, so 5 shows as .5.
        str &= "単" & (cSEPre.tan_odds / 10).ToString("###.0") & " "

        ' A zero pos(2) is replaced by two spaces, so the pos(3)-pos(4) part keeps roughly the
        ' same position.
        If cSEPre.pos(2) <> 0 Then
            str &= cSEPre.pos(2) & "-"
        Else
            str &= "  "
        End If
        str &= cSEPre.pos(3) & "-" & cSEPre.pos(4) & " "

        ' furon(1) is in tenths as well, so 345 shows as 34.5.
        str &= "後3F" & (cSEPre.furon(1) / 10).ToString("##.0") & " "

        ' A kyaku value outside the four listed styles adds nothing, and the line then ends with
        ' the trailing space.
        Select Case cSEPre.kyaku
            Case ChakuKa.Nige
                str &= "逃"
            Case ChakuKa.Senko
                str &= "先"
            Case ChakuKa.Sasi
                str &= "差"
            Case ChakuKa.Oikomi
                str &= "追"
        End Select

        Return str

    End Function

    ''' <summary>
    ''' Builds the fourth history line: a name narrowed to half-width characters, time difference,
    ''' body weight, popularity, bracket and runner number.
    ''' </summary>
    Private Function GetSubDetail4(ByVal cRAPre As JV_RA, ByVal cSEPre As JV_SE) As String

        Dim sngTime As Single
        Dim str As String

        ' time_div is in tenths; 3 becomes 0.3, because "#0.0" always keeps one whole digit.
        sngTime = cSEPre.time_div / 10

        str = Nothing
        ' StrConv Narrow turns full-width characters into half-width ones before padding to 9, so
        ' the fields that follow line up.
        str &= StrConv(cSEPre.other_name(1), VbStrConv.Narrow, 0).PadRight(9)
        ' The value is a Single, so the tenths division above keeps its decimal.
        str &= sngTime.ToString("#0.0") & " "
        str &= cSEPre.weight & " "
        str &= cSEPre.tan_nin.ToString.PadLeft(2) & "人 "
        ' The runner number is padded to two characters, so 5 shows as "3枠 5番 ".
        str &= cSEPre.Waku & "枠" & cSEPre.UNO.ToString.PadLeft(2) & "番 "

        Return str

    End Function

    ''' <summary>
    ''' 馬名まわりの付加情報を取得
    ''' </summary>
    Private Function GetNameCol(ByVal cSE As JV_SE) As String

        ' Builds the three-line name cell: blinker mark and name, then sex, age, odds and
        ' popularity, then jockey, weight carried and body weight with its change.
        Dim str As String
        Dim strSub As String

        str = Nothing
        ' Two spaces stand in for the "B " marker, so names line up whether or not the horse wears
        ' blinkers.
        If cSE.blinker = 1 Then
            str &= "B " & cSE.szName & vbCrLf
        Else
            str &= "  " & cSE.szName & vbCrLf
        End If

        strSub = Nothing
        strSub &= GetSexCaption(cSE.Sex) & cSE.Age

        ' Odds of 0 leave out the whole odds and popularity part. Otherwise 123 shows as 12.3倍,
        ' and "##0.0" keeps the leading zero, so 5 shows as 0.5.
        If cSE.tan_odds <> 0 Then
            strSub &= " " & "単" & (cSE.tan_odds / 10).ToString("##0.0") & "倍("
            strSub &= cSE.tan_nin & "人気)"
        End If

        str &= "     " & strSub & vbCrLf

        ' The weight carried follows the jockey name, in tenths as in GetSubDetail2, so 560 adds
        ' 56.
        str &= "     " & cSE.szJocky & " "
        str &= (cSE.hande / 10)

        ' A body weight of 0 or less leaves out both the weight and its change.
        If cSE.weight > 0 Then
            str &= "  " & cSE.weight & "("
            ' Only positive changes get an explicit +. For example, 480 with a change of 4 shows
            ' 480(+4), -2 shows 480(-2), and 0 shows 480(0).
            str &= IIf(cSE.weight2 > 0, "+" & cSE.weight2, cSE.weight2) & ")"
        End If

        Return str

    End Function

#End Region

    ''' <summary>
    ''' Adds placeholder entries for runner numbers missing from _SEs, so that the list reaches
    ''' _RA.m_Tou(1) entries. Each placeholder gets _RA.Info, the missing UNO, and a Blood_ID of
    ''' Nothing. For example, UNOs 1, 2 and 5 with m_Tou(1) = 6 gain entries for 3, 4 and 6.
    ''' </summary>
    Public Sub ModSEs()

        Dim cSETemp As JV_SE
        Dim arrSEs As ArrayList
        Dim cSE As JV_SE
        Dim ci As Long
        Dim cj As Integer

        ' When the count already matches, nothing is added or sorted here; ShowGrid still sorts
        ' afterwards.
        If _SEs.Count = Me._RA.m_Tou(1) Then Exit Sub

        ' _SEs is sorted here, and the placeholders are then appended to the end of it. arrSEs,
        ' the copy, is what the gap scan walks.
        Me._SEs.Sort()

        ' The scan walks a copy, because adding to _SEs while enumerating it would shift the
        ' positions being read.
        arrSEs = _SEs.Clone
        arrSEs.Sort()

        cj = 1
        For ci = 0 To arrSEs.Count - 1

            cSETemp = CType(arrSEs(ci), JV_SE)

            ' cj is the next runner number expected. Every number below this entry's UNO that has
            ' not been seen gets a placeholder. An entry with UNO 0 adds nothing and sets cj to 1.
            Do While cj < cSETemp.UNO

                cSE = New JV_SE
                cSE.Info = _RA.Info
                cSE.UNO = cj
                cSE.Blood_ID = Nothing
                Me._SEs.Add(cSE)

                cj += 1

                ' Checked after each addition, so each gap stops padding once the list holds more
                ' than 18 entries.
                If _SEs.Count > 18 Then Exit Do

            Loop

            ' Moves the expected number past this entry, so the next gap check starts right after
            ' it.
            cj = cSETemp.UNO + 1

        Next

        ' Fills numbers after the last real entry until the count reaches m_Tou(1), with the same
        ' 18-entry cap as above.
        Do While _SEs.Count < Me._RA.m_Tou(1)

            cSE = New JV_SE
            cSE.Info = _RA.Info
            cSE.UNO = cj
            cSE.Blood_ID = Nothing
            Me._SEs.Add(cSE)

            cj += 1

            If _SEs.Count > 18 Then Exit Do

        Loop

    End Sub

End Class
