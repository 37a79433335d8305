''' <summary>
''' Modal dialog that asks how far back to re-fetch data and exposes the chosen start date through
''' DatFrom. The caller should read DatFrom only after the dialog returns OK. Cancel leaves it
''' untouched, so it may still hold the default Date.
''' </summary>
Public Class frmDayRange

    Private _DatFrom As Date
    Public Property DatFrom() As Date
        Get
            Return _DatFrom
        End Get
        Set(ByVal value As Date)
            _DatFrom = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs _
                            ) Handles btnOK.Click
        Try

            Dim mnthSelect As Long
            Dim datFrom As Date
            ' "This week" means 7 days back. "This month" means one calendar month back, so 31 Mar
            ' becomes the last day of February.
            If rbtnThisWeek.Checked Then
                datFrom = Today.AddDays(-7)
            ElseIf rbtnThisMonth.Checked Then
                datFrom = Today.AddMonths(-1)
            Else
                If cboMonthes.SelectedIndex = -1 Then
                    ' This branch runs only for typed text, which the KeyPress handler limits to
                    ' digits.
                    If Not IsNumeric(cboMonthes.Text) Then
                        MessageBox.Show("何ヵ月分のﾃﾞｰﾀを再取得するか選択してください", "月選択", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Question)
                        Exit Sub
                    Else
                        mnthSelect = CLng(cboMonthes.Text)
                    End If
                Else
                    mnthSelect = CLng(cboMonthes.SelectedItem)
                End If
                ' More than 60 months asks for confirmation, with No as the default button.
                If mnthSelect > 60 Then
                    If MessageBox.Show("再取得に時間がかかりますが、よろしいですか？", "月選択", MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
                End If
                ' For example, 3 gives Today.AddMonths(-3). A huge typed value overflows or goes
                ' out of range, is caught below, and clears the selection.
                datFrom = Today.AddMonths(CInt(mnthSelect * -1))
            End If

            _DatFrom = datFrom
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "月選択", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMonthes.SelectedIndex = -1
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs _
                                ) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmDayRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs _
                                 ) Handles MyBase.Load
        ' Selecting index 0 fires SelectedIndexChanged, which checks the month option. The next
        ' line then resets the choice to "this week", so this order sets the default.
        cboMonthes.SelectedIndex = 0
        rbtnThisWeek.Checked = True
    End Sub

    Private Sub cboMonthes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonthes.SelectedIndexChanged
        ' Picking an item from the list switches the dialog to month mode.
        If cboMonthes.SelectedIndex > -1 Then rbtnMonthSelect.Checked = True
    End Sub

    Private Sub cboMonthes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs _
                                    ) Handles cboMonthes.KeyPress
        ' Only digits and Backspace pass. Any other key is replaced with NullChar, which discards
        ' it.
        If e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then
        ElseIf e.KeyChar = ControlChars.Back Then
        Else
            e.KeyChar = ControlChars.NullChar
        End If
    End Sub

    Private Sub cboMonthes_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs _
                                                  ) Handles cboMonthes.SelectedIndexChanged

    End Sub

    Private Sub rbtnMonthSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs _
                                               ) Handles rbtnMonthSelect.CheckedChanged
        If rbtnMonthSelect.Checked Then
            ' Focus moves to the combo so the month count can be entered straight away.
            cboMonthes.Focus()
        End If
    End Sub
End Class
