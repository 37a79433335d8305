<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDayRange
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDayRange))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboMonthes = New System.Windows.Forms.ComboBox
        Me.rbtnMonthSelect = New System.Windows.Forms.RadioButton
        Me.rbtnThisMonth = New System.Windows.Forms.RadioButton
        Me.rbtnThisWeek = New System.Windows.Forms.RadioButton
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 132)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(347, 36)
        Me.FlowLayoutPanel1.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(260, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 27)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.Location = New System.Drawing.Point(170, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 27)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK(&O)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboMonthes)
        Me.GroupBox1.Controls.Add(Me.rbtnMonthSelect)
        Me.GroupBox1.Controls.Add(Me.rbtnThisMonth)
        Me.GroupBox1.Controls.Add(Me.rbtnThisWeek)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(302, 108)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "データを再取得する期間を選択してください。"
        '
        'cboMonthes
        '
        Me.cboMonthes.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMonthes.FormattingEnabled = True
        Me.cboMonthes.Items.AddRange(New Object() {" 3", " 6", "12", "24", "36"})
        Me.cboMonthes.Location = New System.Drawing.Point(56, 72)
        Me.cboMonthes.Name = "cboMonthes"
        Me.cboMonthes.Size = New System.Drawing.Size(45, 21)
        Me.cboMonthes.TabIndex = 7
        '
        'rbtnMonthSelect
        '
        Me.rbtnMonthSelect.AutoSize = True
        Me.rbtnMonthSelect.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnMonthSelect.Location = New System.Drawing.Point(9, 76)
        Me.rbtnMonthSelect.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.rbtnMonthSelect.Name = "rbtnMonthSelect"
        Me.rbtnMonthSelect.Size = New System.Drawing.Size(188, 17)
        Me.rbtnMonthSelect.TabIndex = 6
        Me.rbtnMonthSelect.TabStop = True
        Me.rbtnMonthSelect.Text = "過去　　　　　　ヶ月データ取得"
        Me.rbtnMonthSelect.UseVisualStyleBackColor = True
        '
        'rbtnThisMonth
        '
        Me.rbtnThisMonth.AutoSize = True
        Me.rbtnThisMonth.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnThisMonth.Location = New System.Drawing.Point(9, 48)
        Me.rbtnThisMonth.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.rbtnThisMonth.Name = "rbtnThisMonth"
        Me.rbtnThisMonth.Size = New System.Drawing.Size(111, 17)
        Me.rbtnThisMonth.TabIndex = 5
        Me.rbtnThisMonth.TabStop = True
        Me.rbtnThisMonth.Text = "今月データ取得"
        Me.rbtnThisMonth.UseVisualStyleBackColor = True
        '
        'rbtnThisWeek
        '
        Me.rbtnThisWeek.AutoSize = True
        Me.rbtnThisWeek.Checked = True
        Me.rbtnThisWeek.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rbtnThisWeek.Location = New System.Drawing.Point(9, 20)
        Me.rbtnThisWeek.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.rbtnThisWeek.Name = "rbtnThisWeek"
        Me.rbtnThisWeek.Size = New System.Drawing.Size(111, 17)
        Me.rbtnThisWeek.TabIndex = 4
        Me.rbtnThisWeek.TabStop = True
        Me.rbtnThisWeek.Text = "今週データ取得"
        Me.rbtnThisWeek.UseVisualStyleBackColor = True
        '
        'frmDayRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 168)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Font = New System.Drawing.Font("HG丸ｺﾞｼｯｸM-PRO", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDayRange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "期間選択"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMonthes As System.Windows.Forms.ComboBox
    Friend WithEvents rbtnMonthSelect As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnThisMonth As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnThisWeek As System.Windows.Forms.RadioButton
End Class
