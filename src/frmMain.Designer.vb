Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.barMain = New System.Windows.Forms.StatusStrip
        Me.barHelp = New System.Windows.Forms.ToolStripStatusLabel
        Me.barLabelShare = New System.Windows.Forms.ToolStripStatusLabel
        Me.barLabelProg = New System.Windows.Forms.ToolStripStatusLabel
        Me.barProg = New System.Windows.Forms.ToolStripProgressBar
        Me.pnlMenu = New System.Windows.Forms.FlowLayoutPanel
        Me.btnThisWeek = New System.Windows.Forms.Button
        Me.btnDays = New System.Windows.Forms.Button
        Me.btnMiningThisWeek = New System.Windows.Forms.Button
        Me.btnEnd = New System.Windows.Forms.Button
        Me.JVLink = New AxJVDTLabLib.AxJVLink
        Me.btnReget = New System.Windows.Forms.Button
        Me.btnJVSetKey = New System.Windows.Forms.Button
        Me.btnRangeKey = New System.Windows.Forms.Button
        Me.Spliter = New System.Windows.Forms.SplitContainer
        Me.tabDays = New System.Windows.Forms.TabControl
        Me.mnuDaysRClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseThisDay = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseOtherDays = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllDays = New System.Windows.Forms.ToolStripMenuItem
        Me.tabDay = New System.Windows.Forms.TabPage
        Me.SpliterInner = New System.Windows.Forms.SplitContainer
        Me.mnuRacesRClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseThisRace = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseOtherRaces = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllRaces = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SortModeDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.SortModeMining = New System.Windows.Forms.ToolStripMenuItem
        Me.SortModeSkill = New System.Windows.Forms.ToolStripMenuItem
        Me.SortModeNo = New System.Windows.Forms.ToolStripMenuItem
        Me.grpHR = New System.Windows.Forms.GroupBox
        Me.lblWide3 = New System.Windows.Forms.Label
        Me.lblWide2 = New System.Windows.Forms.Label
        Me.lblUmatan = New System.Windows.Forms.Label
        Me.lblWide1 = New System.Windows.Forms.Label
        Me.lblSanrentan = New System.Windows.Forms.Label
        Me.lblSanrenpuku = New System.Windows.Forms.Label
        Me.lblUma = New System.Windows.Forms.Label
        Me.lblWaku = New System.Windows.Forms.Label
        Me.lblTan = New System.Windows.Forms.Label
        Me.lblFuku3 = New System.Windows.Forms.Label
        Me.lblFuku2 = New System.Windows.Forms.Label
        Me.lblFuku1 = New System.Windows.Forms.Label
        Me.grpSort = New System.Windows.Forms.GroupBox
        Me.chkShowMining = New System.Windows.Forms.CheckBox
        Me.rbtnSkill = New System.Windows.Forms.RadioButton
        Me.chkShowCalc = New System.Windows.Forms.CheckBox
        Me.rbtnNo = New System.Windows.Forms.RadioButton
        Me.rbtnMining = New System.Windows.Forms.RadioButton
        Me.rbtnSortDefault = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblRaceDay = New System.Windows.Forms.Label
        Me.lblHorseNum = New System.Windows.Forms.Label
        Me.lblBabaCondition = New System.Windows.Forms.Label
        Me.lblDistance = New System.Windows.Forms.Label
        Me.btnDaysHide = New System.Windows.Forms.Button
        Me.tabRaces = New System.Windows.Forms.TabControl
        Me.tabRace = New System.Windows.Forms.TabPage
        Me.tmrOpen = New System.Windows.Forms.Timer(Me.components)
        Me.tmrClose = New System.Windows.Forms.Timer(Me.components)
        Me.tipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.barMain.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        CType(Me.JVLink, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Spliter.Panel1.SuspendLayout()
        Me.Spliter.Panel2.SuspendLayout()
        Me.Spliter.SuspendLayout()
        Me.tabDays.SuspendLayout()
        Me.mnuDaysRClick.SuspendLayout()
        Me.SpliterInner.Panel1.SuspendLayout()
        Me.SpliterInner.Panel2.SuspendLayout()
        Me.SpliterInner.SuspendLayout()
        Me.mnuRacesRClick.SuspendLayout()
        Me.grpHR.SuspendLayout()
        Me.grpSort.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabRaces.SuspendLayout()
        Me.SuspendLayout()
        '
        'barMain
        '
        Me.barMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.barHelp, Me.barLabelShare, Me.barLabelProg, Me.barProg})
        Me.barMain.Location = New System.Drawing.Point(0, 641)
        Me.barMain.Name = "barMain"
        Me.barMain.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.barMain.Size = New System.Drawing.Size(972, 22)
        Me.barMain.TabIndex = 0
        Me.barMain.Text = "StatusStrip1"
        '
        'barHelp
        '
        Me.barHelp.AutoToolTip = True
        Me.barHelp.Name = "barHelp"
        Me.barHelp.Size = New System.Drawing.Size(0, 17)
        '
        'barLabelShare
        '
        Me.barLabelShare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.barLabelShare.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.barLabelShare.Name = "barLabelShare"
        Me.barLabelShare.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.barLabelShare.Size = New System.Drawing.Size(952, 17)
        Me.barLabelShare.Spring = True
        Me.barLabelShare.Text = "Share"
        Me.barLabelShare.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'barLabelProg
        '
        Me.barLabelProg.Name = "barLabelProg"
        Me.barLabelProg.Size = New System.Drawing.Size(0, 17)
        '
        'barProg
        '
        Me.barProg.Margin = New System.Windows.Forms.Padding(1, 5, 1, 3)
        Me.barProg.Name = "barProg"
        Me.barProg.Size = New System.Drawing.Size(133, 20)
        Me.barProg.Visible = False
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnThisWeek)
        Me.pnlMenu.Controls.Add(Me.btnDays)
        Me.pnlMenu.Controls.Add(Me.btnMiningThisWeek)
        Me.pnlMenu.Controls.Add(Me.btnEnd)
        Me.pnlMenu.Controls.Add(Me.JVLink)
        Me.pnlMenu.Controls.Add(Me.btnReget)
        Me.pnlMenu.Controls.Add(Me.btnJVSetKey)
        Me.pnlMenu.Controls.Add(Me.btnRangeKey)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMenu.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenu.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(972, 41)
        Me.pnlMenu.TabIndex = 5
        '
        'btnThisWeek
        '
        Me.btnThisWeek.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnThisWeek.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnThisWeek.Location = New System.Drawing.Point(4, 4)
        Me.btnThisWeek.Margin = New System.Windows.Forms.Padding(4)
        Me.btnThisWeek.Name = "btnThisWeek"
        Me.btnThisWeek.Size = New System.Drawing.Size(102, 28)
        Me.btnThisWeek.TabIndex = 9
        Me.btnThisWeek.Text = "今週の開催"
        Me.btnThisWeek.UseVisualStyleBackColor = True
        '
        'btnDays
        '
        Me.btnDays.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDays.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDays.Location = New System.Drawing.Point(114, 4)
        Me.btnDays.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDays.Name = "btnDays"
        Me.btnDays.Size = New System.Drawing.Size(67, 28)
        Me.btnDays.TabIndex = 5
        Me.btnDays.Text = "開催日"
        Me.btnDays.UseVisualStyleBackColor = True
        '
        'btnMiningThisWeek
        '
        Me.btnMiningThisWeek.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMiningThisWeek.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMiningThisWeek.Location = New System.Drawing.Point(189, 4)
        Me.btnMiningThisWeek.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMiningThisWeek.Name = "btnMiningThisWeek"
        Me.btnMiningThisWeek.Size = New System.Drawing.Size(102, 28)
        Me.btnMiningThisWeek.TabIndex = 10
        Me.btnMiningThisWeek.Text = "今週の予想"
        Me.btnMiningThisWeek.UseVisualStyleBackColor = True
        Me.btnMiningThisWeek.Visible = False
        '
        'btnEnd
        '
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.Location = New System.Drawing.Point(299, 4)
        Me.btnEnd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(67, 28)
        Me.btnEnd.TabIndex = 4
        Me.btnEnd.Text = "終了"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'JVLink
        '
        Me.JVLink.Enabled = True
        Me.JVLink.Location = New System.Drawing.Point(374, 4)
        Me.JVLink.Margin = New System.Windows.Forms.Padding(4)
        Me.JVLink.Name = "JVLink"
        Me.JVLink.OcxState = CType(resources.GetObject("JVLink.OcxState"), System.Windows.Forms.AxHost.State)
        Me.JVLink.Size = New System.Drawing.Size(87, 44)
        Me.JVLink.TabIndex = 3
        '
        'btnReget
        '
        Me.btnReget.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReget.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReget.Location = New System.Drawing.Point(469, 4)
        Me.btnReget.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReget.Name = "btnReget"
        Me.btnReget.Size = New System.Drawing.Size(131, 28)
        Me.btnReget.TabIndex = 8
        Me.btnReget.Text = "DataLab.再取得"
        Me.btnReget.UseVisualStyleBackColor = True
        '
        'btnJVSetKey
        '
        Me.btnJVSetKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJVSetKey.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnJVSetKey.Location = New System.Drawing.Point(608, 4)
        Me.btnJVSetKey.Margin = New System.Windows.Forms.Padding(4)
        Me.btnJVSetKey.Name = "btnJVSetKey"
        Me.btnJVSetKey.Size = New System.Drawing.Size(94, 28)
        Me.btnJVSetKey.TabIndex = 7
        Me.btnJVSetKey.Text = "JVLink設定"
        Me.btnJVSetKey.UseVisualStyleBackColor = True
        '
        'btnRangeKey
        '
        Me.btnRangeKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRangeKey.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRangeKey.Location = New System.Drawing.Point(710, 4)
        Me.btnRangeKey.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRangeKey.Name = "btnRangeKey"
        Me.btnRangeKey.Size = New System.Drawing.Size(167, 28)
        Me.btnRangeKey.TabIndex = 11
        Me.btnRangeKey.Text = "期間限定使用キー登録"
        Me.btnRangeKey.UseVisualStyleBackColor = True
        '
        'Spliter
        '
        Me.Spliter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spliter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Spliter.Location = New System.Drawing.Point(0, 41)
        Me.Spliter.Margin = New System.Windows.Forms.Padding(4)
        Me.Spliter.Name = "Spliter"
        Me.Spliter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Spliter.Panel1
        '
        Me.Spliter.Panel1.Controls.Add(Me.tabDays)
        '
        'Spliter.Panel2
        '
        Me.Spliter.Panel2.Controls.Add(Me.SpliterInner)
        Me.Spliter.Size = New System.Drawing.Size(972, 600)
        Me.Spliter.SplitterDistance = 109
        Me.Spliter.SplitterWidth = 5
        Me.Spliter.TabIndex = 6
        Me.Spliter.TabStop = False
        '
        'tabDays
        '
        Me.tabDays.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabDays.ContextMenuStrip = Me.mnuDaysRClick
        Me.tabDays.Controls.Add(Me.tabDay)
        Me.tabDays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDays.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabDays.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tabDays.HotTrack = True
        Me.tabDays.Location = New System.Drawing.Point(0, 0)
        Me.tabDays.Margin = New System.Windows.Forms.Padding(4)
        Me.tabDays.Name = "tabDays"
        Me.tabDays.SelectedIndex = 0
        Me.tabDays.Size = New System.Drawing.Size(972, 109)
        Me.tabDays.TabIndex = 0
        '
        'mnuDaysRClick
        '
        Me.mnuDaysRClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseThisDay, Me.CloseOtherDays, Me.CloseAllDays})
        Me.mnuDaysRClick.Name = "mnuDaysRClick"
        Me.mnuDaysRClick.Size = New System.Drawing.Size(230, 70)
        '
        'CloseThisDay
        '
        Me.CloseThisDay.Name = "CloseThisDay"
        Me.CloseThisDay.Size = New System.Drawing.Size(229, 22)
        Me.CloseThisDay.Text = "この開催日のタブを閉じる(&C)"
        '
        'CloseOtherDays
        '
        Me.CloseOtherDays.Name = "CloseOtherDays"
        Me.CloseOtherDays.Size = New System.Drawing.Size(229, 22)
        Me.CloseOtherDays.Text = "この開催日以外のタブを閉じる(&T)"
        '
        'CloseAllDays
        '
        Me.CloseAllDays.Name = "CloseAllDays"
        Me.CloseAllDays.Size = New System.Drawing.Size(229, 22)
        Me.CloseAllDays.Text = "全ての開催日のタブを閉じる(&A)"
        '
        'tabDay
        '
        Me.tabDay.AutoScroll = True
        Me.tabDay.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.tabDay.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tabDay.Location = New System.Drawing.Point(4, 25)
        Me.tabDay.Name = "tabDay"
        Me.tabDay.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDay.Size = New System.Drawing.Size(964, 80)
        Me.tabDay.TabIndex = 0
        Me.tabDay.Text = "TabPage1"
        '
        'SpliterInner
        '
        Me.SpliterInner.ContextMenuStrip = Me.mnuRacesRClick
        Me.SpliterInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliterInner.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliterInner.Location = New System.Drawing.Point(0, 0)
        Me.SpliterInner.Name = "SpliterInner"
        Me.SpliterInner.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliterInner.Panel1
        '
        Me.SpliterInner.Panel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SpliterInner.Panel1.Controls.Add(Me.grpHR)
        Me.SpliterInner.Panel1.Controls.Add(Me.grpSort)
        Me.SpliterInner.Panel1.Controls.Add(Me.GroupBox1)
        Me.SpliterInner.Panel1.Controls.Add(Me.btnDaysHide)
        Me.SpliterInner.Panel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        '
        'SpliterInner.Panel2
        '
        Me.SpliterInner.Panel2.Controls.Add(Me.tabRaces)
        Me.SpliterInner.Size = New System.Drawing.Size(972, 486)
        Me.SpliterInner.SplitterDistance = 129
        Me.SpliterInner.TabIndex = 3
        '
        'mnuRacesRClick
        '
        Me.mnuRacesRClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseThisRace, Me.CloseOtherRaces, Me.CloseAllRaces, Me.ToolStripSeparator1, Me.SortModeDefault, Me.SortModeMining, Me.SortModeSkill, Me.SortModeNo})
        Me.mnuRacesRClick.Name = "mnuRacesRClick"
        Me.mnuRacesRClick.Size = New System.Drawing.Size(222, 164)
        '
        'CloseThisRace
        '
        Me.CloseThisRace.Name = "CloseThisRace"
        Me.CloseThisRace.Size = New System.Drawing.Size(221, 22)
        Me.CloseThisRace.Text = "このレースのタブを閉じる(&C)"
        '
        'CloseOtherRaces
        '
        Me.CloseOtherRaces.Name = "CloseOtherRaces"
        Me.CloseOtherRaces.Size = New System.Drawing.Size(221, 22)
        Me.CloseOtherRaces.Text = "このレース以外のタブを閉じる(&T)"
        '
        'CloseAllRaces
        '
        Me.CloseAllRaces.Name = "CloseAllRaces"
        Me.CloseAllRaces.Size = New System.Drawing.Size(221, 22)
        Me.CloseAllRaces.Text = "全てのレースのタブを閉じる(&A)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(218, 6)
        '
        'SortModeDefault
        '
        Me.SortModeDefault.Name = "SortModeDefault"
        Me.SortModeDefault.Size = New System.Drawing.Size(221, 22)
        Me.SortModeDefault.Text = "馬番"
        '
        'SortModeMining
        '
        Me.SortModeMining.Name = "SortModeMining"
        Me.SortModeMining.Size = New System.Drawing.Size(221, 22)
        Me.SortModeMining.Text = "マイニング"
        '
        'SortModeSkill
        '
        Me.SortModeSkill.Name = "SortModeSkill"
        Me.SortModeSkill.Size = New System.Drawing.Size(221, 22)
        Me.SortModeSkill.Text = "能力順"
        '
        'SortModeNo
        '
        Me.SortModeNo.Name = "SortModeNo"
        Me.SortModeNo.Size = New System.Drawing.Size(221, 22)
        Me.SortModeNo.Text = "入線順"
        '
        'grpHR
        '
        Me.grpHR.Controls.Add(Me.lblWide3)
        Me.grpHR.Controls.Add(Me.lblWide2)
        Me.grpHR.Controls.Add(Me.lblUmatan)
        Me.grpHR.Controls.Add(Me.lblWide1)
        Me.grpHR.Controls.Add(Me.lblSanrentan)
        Me.grpHR.Controls.Add(Me.lblSanrenpuku)
        Me.grpHR.Controls.Add(Me.lblUma)
        Me.grpHR.Controls.Add(Me.lblWaku)
        Me.grpHR.Controls.Add(Me.lblTan)
        Me.grpHR.Controls.Add(Me.lblFuku3)
        Me.grpHR.Controls.Add(Me.lblFuku2)
        Me.grpHR.Controls.Add(Me.lblFuku1)
        Me.grpHR.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpHR.Location = New System.Drawing.Point(410, 26)
        Me.grpHR.Name = "grpHR"
        Me.grpHR.Size = New System.Drawing.Size(550, 100)
        Me.grpHR.TabIndex = 3
        Me.grpHR.TabStop = False
        Me.grpHR.Text = "払い戻し情報"
        '
        'lblWide3
        '
        Me.lblWide3.AutoSize = True
        Me.lblWide3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWide3.Location = New System.Drawing.Point(271, 83)
        Me.lblWide3.Name = "lblWide3"
        Me.lblWide3.Size = New System.Drawing.Size(49, 13)
        Me.lblWide3.TabIndex = 9
        Me.lblWide3.Text = "ワイド"
        '
        'lblWide2
        '
        Me.lblWide2.AutoSize = True
        Me.lblWide2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWide2.Location = New System.Drawing.Point(271, 66)
        Me.lblWide2.Name = "lblWide2"
        Me.lblWide2.Size = New System.Drawing.Size(49, 13)
        Me.lblWide2.TabIndex = 8
        Me.lblWide2.Text = "ワイド"
        '
        'lblUmatan
        '
        Me.lblUmatan.AutoSize = True
        Me.lblUmatan.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUmatan.Location = New System.Drawing.Point(6, 49)
        Me.lblUmatan.Name = "lblUmatan"
        Me.lblUmatan.Size = New System.Drawing.Size(35, 13)
        Me.lblUmatan.TabIndex = 7
        Me.lblUmatan.Text = "馬単"
        '
        'lblWide1
        '
        Me.lblWide1.AutoSize = True
        Me.lblWide1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWide1.Location = New System.Drawing.Point(271, 49)
        Me.lblWide1.Name = "lblWide1"
        Me.lblWide1.Size = New System.Drawing.Size(49, 13)
        Me.lblWide1.TabIndex = 6
        Me.lblWide1.Text = "ワイド"
        '
        'lblSanrentan
        '
        Me.lblSanrentan.AutoSize = True
        Me.lblSanrentan.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSanrentan.Location = New System.Drawing.Point(7, 83)
        Me.lblSanrentan.Name = "lblSanrentan"
        Me.lblSanrentan.Size = New System.Drawing.Size(42, 13)
        Me.lblSanrentan.TabIndex = 5
        Me.lblSanrentan.Text = "3連単"
        '
        'lblSanrenpuku
        '
        Me.lblSanrenpuku.AutoSize = True
        Me.lblSanrenpuku.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSanrenpuku.Location = New System.Drawing.Point(7, 66)
        Me.lblSanrenpuku.Name = "lblSanrenpuku"
        Me.lblSanrenpuku.Size = New System.Drawing.Size(42, 13)
        Me.lblSanrenpuku.TabIndex = 4
        Me.lblSanrenpuku.Text = "3連複"
        '
        'lblUma
        '
        Me.lblUma.AutoSize = True
        Me.lblUma.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUma.Location = New System.Drawing.Point(7, 32)
        Me.lblUma.Name = "lblUma"
        Me.lblUma.Size = New System.Drawing.Size(35, 13)
        Me.lblUma.TabIndex = 3
        Me.lblUma.Text = "馬連"
        '
        'lblWaku
        '
        Me.lblWaku.AutoSize = True
        Me.lblWaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWaku.Location = New System.Drawing.Point(7, 16)
        Me.lblWaku.Name = "lblWaku"
        Me.lblWaku.Size = New System.Drawing.Size(35, 13)
        Me.lblWaku.TabIndex = 2
        Me.lblWaku.Text = "枠連"
        '
        'lblTan
        '
        Me.lblTan.AutoSize = True
        Me.lblTan.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTan.Location = New System.Drawing.Point(272, 16)
        Me.lblTan.Name = "lblTan"
        Me.lblTan.Size = New System.Drawing.Size(35, 13)
        Me.lblTan.TabIndex = 0
        Me.lblTan.Text = "単勝"
        '
        'lblFuku3
        '
        Me.lblFuku3.AutoSize = True
        Me.lblFuku3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFuku3.Location = New System.Drawing.Point(459, 30)
        Me.lblFuku3.Name = "lblFuku3"
        Me.lblFuku3.Size = New System.Drawing.Size(35, 13)
        Me.lblFuku3.TabIndex = 11
        Me.lblFuku3.Text = "複勝"
        '
        'lblFuku2
        '
        Me.lblFuku2.AutoSize = True
        Me.lblFuku2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFuku2.Location = New System.Drawing.Point(386, 32)
        Me.lblFuku2.Name = "lblFuku2"
        Me.lblFuku2.Size = New System.Drawing.Size(35, 13)
        Me.lblFuku2.TabIndex = 10
        Me.lblFuku2.Text = "複勝"
        '
        'lblFuku1
        '
        Me.lblFuku1.AutoSize = True
        Me.lblFuku1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFuku1.Location = New System.Drawing.Point(272, 32)
        Me.lblFuku1.Name = "lblFuku1"
        Me.lblFuku1.Size = New System.Drawing.Size(35, 13)
        Me.lblFuku1.TabIndex = 1
        Me.lblFuku1.Text = "複勝"
        '
        'grpSort
        '
        Me.grpSort.Controls.Add(Me.chkShowMining)
        Me.grpSort.Controls.Add(Me.rbtnSkill)
        Me.grpSort.Controls.Add(Me.chkShowCalc)
        Me.grpSort.Controls.Add(Me.rbtnNo)
        Me.grpSort.Controls.Add(Me.rbtnMining)
        Me.grpSort.Controls.Add(Me.rbtnSortDefault)
        Me.grpSort.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpSort.Location = New System.Drawing.Point(4, 75)
        Me.grpSort.Name = "grpSort"
        Me.grpSort.Size = New System.Drawing.Size(400, 51)
        Me.grpSort.TabIndex = 2
        Me.grpSort.TabStop = False
        Me.grpSort.Text = "表示"
        '
        'chkShowMining
        '
        Me.chkShowMining.AutoSize = True
        Me.chkShowMining.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkShowMining.Location = New System.Drawing.Point(164, 30)
        Me.chkShowMining.Name = "chkShowMining"
        Me.chkShowMining.Size = New System.Drawing.Size(167, 17)
        Me.chkShowMining.TabIndex = 5
        Me.chkShowMining.Text = "マイニング予想値をを表示"
        Me.chkShowMining.UseVisualStyleBackColor = True
        Me.chkShowMining.Visible = False
        '
        'rbtnSkill
        '
        Me.rbtnSkill.AutoSize = True
        Me.rbtnSkill.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnSkill.Location = New System.Drawing.Point(125, 12)
        Me.rbtnSkill.Name = "rbtnSkill"
        Me.rbtnSkill.Size = New System.Drawing.Size(90, 17)
        Me.rbtnSkill.TabIndex = 4
        Me.rbtnSkill.Text = "能力数値順"
        Me.rbtnSkill.UseVisualStyleBackColor = True
        '
        'chkShowCalc
        '
        Me.chkShowCalc.AutoSize = True
        Me.chkShowCalc.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkShowCalc.Location = New System.Drawing.Point(10, 31)
        Me.chkShowCalc.Name = "chkShowCalc"
        Me.chkShowCalc.Size = New System.Drawing.Size(148, 17)
        Me.chkShowCalc.TabIndex = 3
        Me.chkShowCalc.Text = "能力数ワーク値を表示"
        Me.chkShowCalc.UseVisualStyleBackColor = True
        '
        'rbtnNo
        '
        Me.rbtnNo.AutoSize = True
        Me.rbtnNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnNo.Location = New System.Drawing.Point(277, 12)
        Me.rbtnNo.Name = "rbtnNo"
        Me.rbtnNo.Size = New System.Drawing.Size(64, 17)
        Me.rbtnNo.TabIndex = 2
        Me.rbtnNo.Text = "入線順"
        Me.rbtnNo.UseVisualStyleBackColor = True
        '
        'rbtnMining
        '
        Me.rbtnMining.AutoSize = True
        Me.rbtnMining.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnMining.Location = New System.Drawing.Point(277, 28)
        Me.rbtnMining.Name = "rbtnMining"
        Me.rbtnMining.Size = New System.Drawing.Size(120, 17)
        Me.rbtnMining.TabIndex = 1
        Me.rbtnMining.Text = "マイニング予想順"
        Me.rbtnMining.UseVisualStyleBackColor = True
        Me.rbtnMining.Visible = False
        '
        'rbtnSortDefault
        '
        Me.rbtnSortDefault.AutoSize = True
        Me.rbtnSortDefault.Checked = True
        Me.rbtnSortDefault.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnSortDefault.Location = New System.Drawing.Point(9, 12)
        Me.rbtnSortDefault.Name = "rbtnSortDefault"
        Me.rbtnSortDefault.Size = New System.Drawing.Size(51, 17)
        Me.rbtnSortDefault.TabIndex = 0
        Me.rbtnSortDefault.TabStop = True
        Me.rbtnSortDefault.Text = "馬番"
        Me.rbtnSortDefault.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblRaceDay)
        Me.GroupBox1.Controls.Add(Me.lblHorseNum)
        Me.GroupBox1.Controls.Add(Me.lblBabaCondition)
        Me.GroupBox1.Controls.Add(Me.lblDistance)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 47)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "レース情報"
        '
        'lblRaceDay
        '
        Me.lblRaceDay.AutoSize = True
        Me.lblRaceDay.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRaceDay.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRaceDay.Location = New System.Drawing.Point(348, 16)
        Me.lblRaceDay.Name = "lblRaceDay"
        Me.lblRaceDay.Size = New System.Drawing.Size(49, 13)
        Me.lblRaceDay.TabIndex = 3
        Me.lblRaceDay.Text = "開催日"
        '
        'lblHorseNum
        '
        Me.lblHorseNum.AutoSize = True
        Me.lblHorseNum.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHorseNum.Location = New System.Drawing.Point(197, 30)
        Me.lblHorseNum.Name = "lblHorseNum"
        Me.lblHorseNum.Size = New System.Drawing.Size(63, 13)
        Me.lblHorseNum.TabIndex = 2
        Me.lblHorseNum.Text = "出走頭数"
        '
        'lblBabaCondition
        '
        Me.lblBabaCondition.AutoSize = True
        Me.lblBabaCondition.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBabaCondition.Location = New System.Drawing.Point(6, 30)
        Me.lblBabaCondition.Name = "lblBabaCondition"
        Me.lblBabaCondition.Size = New System.Drawing.Size(63, 13)
        Me.lblBabaCondition.TabIndex = 1
        Me.lblBabaCondition.Text = "馬場状態"
        '
        'lblDistance
        '
        Me.lblDistance.AutoSize = True
        Me.lblDistance.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDistance.Location = New System.Drawing.Point(6, 14)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(91, 13)
        Me.lblDistance.TabIndex = 0
        Me.lblDistance.Text = "コース・距離"
        '
        'btnDaysHide
        '
        Me.btnDaysHide.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDaysHide.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDaysHide.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDaysHide.Location = New System.Drawing.Point(0, 0)
        Me.btnDaysHide.Name = "btnDaysHide"
        Me.btnDaysHide.Size = New System.Drawing.Size(972, 22)
        Me.btnDaysHide.TabIndex = 0
        Me.btnDaysHide.Text = "▲　開催日スケジュールを隠す　▲"
        Me.btnDaysHide.UseVisualStyleBackColor = False
        '
        'tabRaces
        '
        Me.tabRaces.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabRaces.Controls.Add(Me.tabRace)
        Me.tabRaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabRaces.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabRaces.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tabRaces.HotTrack = True
        Me.tabRaces.Location = New System.Drawing.Point(0, 0)
        Me.tabRaces.Margin = New System.Windows.Forms.Padding(4)
        Me.tabRaces.Multiline = True
        Me.tabRaces.Name = "tabRaces"
        Me.tabRaces.SelectedIndex = 0
        Me.tabRaces.Size = New System.Drawing.Size(972, 353)
        Me.tabRaces.TabIndex = 3
        '
        'tabRace
        '
        Me.tabRace.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.tabRace.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tabRace.Location = New System.Drawing.Point(4, 27)
        Me.tabRace.Margin = New System.Windows.Forms.Padding(4)
        Me.tabRace.Name = "tabRace"
        Me.tabRace.Padding = New System.Windows.Forms.Padding(4)
        Me.tabRace.Size = New System.Drawing.Size(964, 322)
        Me.tabRace.TabIndex = 0
        '
        'tmrOpen
        '
        Me.tmrOpen.Interval = 200
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(972, 663)
        Me.Controls.Add(Me.Spliter)
        Me.Controls.Add(Me.pnlMenu)
        Me.Controls.Add(Me.barMain)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "万馬券予報", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = My.MySettings.Default.万馬券予報
        Me.barMain.ResumeLayout(False)
        Me.barMain.PerformLayout()
        Me.pnlMenu.ResumeLayout(False)
        CType(Me.JVLink, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Spliter.Panel1.ResumeLayout(False)
        Me.Spliter.Panel2.ResumeLayout(False)
        Me.Spliter.ResumeLayout(False)
        Me.tabDays.ResumeLayout(False)
        Me.mnuDaysRClick.ResumeLayout(False)
        Me.SpliterInner.Panel1.ResumeLayout(False)
        Me.SpliterInner.Panel2.ResumeLayout(False)
        Me.SpliterInner.ResumeLayout(False)
        Me.mnuRacesRClick.ResumeLayout(False)
        Me.grpHR.ResumeLayout(False)
        Me.grpHR.PerformLayout()
        Me.grpSort.ResumeLayout(False)
        Me.grpSort.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabRaces.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
