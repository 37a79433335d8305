''' <summary>
''' Settings dialog that edits the data root directory and opens the JV-Link setup UI. Load fills
''' the text box from cAppConfig.NowSettings, and OK creates the folder if needed, stores it and
''' closes with DialogResult.OK.
''' </summary>
Public Class frmSetting

    Private WithEvents _JVLink As AxJVDTLabLib.AxJVLink
    ''' <summary>
    ''' Typed as Object, so JVSetUIProperties is bound late. The setter converts the value to
    ''' AxJVLink, so a value of another type fails at assignment.
    ''' </summary>
    Public Property JVLink() As Object
        Get
            Return _JVLink
        End Get
        Set(ByVal value As Object)
            _JVLink = value
        End Set
    End Property

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = cAppConfig.AppText & "－設定"

        gbxManbaYhData.Text = "②" & cAppConfig.AppText & "　データ保存場所の設定"
        txtRootDir.Text = cAppConfig.NowSettings.RootDir

        ' On first execution Cancel is hidden, leaving OK as the only button offered.
        btnCancel.Visible = Not cAppConfig.IsFirstExec
    End Sub

    ''' <summary>
    ''' JVLink設定ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnJVSetKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJVSetKey.Click
        JVLink.JVSetUIProperties()
    End Sub

    ''' <summary>
    ''' キャンセルボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ルートディレクトリの存在確認
        If IO.Directory.Exists(txtRootDir.Text) = False Then
            IO.Directory.CreateDirectory(txtRootDir.Text)
        End If

        cAppConfig.NowSettings.RootDir = txtRootDir.Text

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()

        '所定の呼び出しです。
        InitializeComponent()
    End Sub

    Private Sub btnDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDir.Click
        With dlgFolder
            .SelectedPath = txtRootDir.Text
            ' The dialog result is not checked. Cancelling leaves SelectedPath as it was preset,
            ' so the text box keeps its value.
            .ShowDialog()
            txtRootDir.Text = .SelectedPath
        End With

    End Sub

End Class
