Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ManbaYh.frmMain
            ' Monoでは起動処理(Load)で無効にした画面が、有効に戻しても操作できなくなるため、先にハンドルを作っておく
            Dim hMain As IntPtr = Me.MainForm.Handle
        End Sub
    End Class
End Namespace
