<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDaysSelect
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDaysSelect))
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnThisWeek = New System.Windows.Forms.Button
		Me.cboYYYY = New System.Windows.Forms.ComboBox
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.grdDays = New System.Windows.Forms.DataGridView
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		CType(Me.grdDays, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
		Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
		Me.FlowLayoutPanel1.Controls.Add(Me.btnThisWeek)
		Me.FlowLayoutPanel1.Controls.Add(Me.cboYYYY)
		Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 278)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(829, 37)
		Me.FlowLayoutPanel1.TabIndex = 3
		'
		'btnCancel
		'
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnCancel.Location = New System.Drawing.Point(742, 3)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(84, 27)
		Me.btnCancel.TabIndex = 7
		Me.btnCancel.Text = "ｷｬﾝｾﾙ(&C)"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnOK
		'
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnOK.Location = New System.Drawing.Point(652, 3)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(84, 27)
		Me.btnOK.TabIndex = 8
		Me.btnOK.Text = "OK(&O)"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnThisWeek
		'
		Me.btnThisWeek.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnThisWeek.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnThisWeek.Location = New System.Drawing.Point(562, 3)
		Me.btnThisWeek.Name = "btnThisWeek"
		Me.btnThisWeek.Size = New System.Drawing.Size(84, 27)
		Me.btnThisWeek.TabIndex = 9
		Me.btnThisWeek.Text = "今週(&T)"
		Me.btnThisWeek.UseVisualStyleBackColor = True
		'
		'cboYYYY
		'
		Me.cboYYYY.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.cboYYYY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboYYYY.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cboYYYY.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cboYYYY.FormattingEnabled = True
		Me.cboYYYY.Location = New System.Drawing.Point(464, 6)
		Me.cboYYYY.Name = "cboYYYY"
		Me.cboYYYY.Size = New System.Drawing.Size(92, 21)
		Me.cboYYYY.TabIndex = 10
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.grdDays)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(829, 278)
		Me.Panel1.TabIndex = 4
		'
		'grdDays
		'
		Me.grdDays.AllowUserToAddRows = False
		Me.grdDays.AllowUserToDeleteRows = False
		Me.grdDays.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.grdDays.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
		Me.grdDays.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdDays.Location = New System.Drawing.Point(0, 0)
		Me.grdDays.Name = "grdDays"
		Me.grdDays.ReadOnly = True
		Me.grdDays.RowTemplate.Height = 21
		Me.grdDays.Size = New System.Drawing.Size(829, 278)
		Me.grdDays.TabIndex = 0
		'
		'Column1
		'
		Me.Column1.HeaderText = ""
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		'
		'Column2
		'
		Me.Column2.HeaderText = ""
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		'
		'Column3
		'
		Me.Column3.HeaderText = ""
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = True
		'
		'frmDaysSelect
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(829, 315)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDaysSelect"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "日付・場所選択"
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		CType(Me.grdDays, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents btnThisWeek As System.Windows.Forms.Button
	Friend WithEvents cboYYYY As System.Windows.Forms.ComboBox
	Friend WithEvents grdDays As System.Windows.Forms.DataGridView
	Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
