''' <summary>
''' Splash form whose load handler uses the Version label's text as a format string, filling {0} and
''' {1} with the application's major and minor version numbers.
''' </summary>
Public NotInheritable Class SplashScreen
    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
    End Sub

    Private Sub lblTitle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblTitle.Click

    End Sub
End Class
