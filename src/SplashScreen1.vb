Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Title and version come from the assembly information.
        ApplicationTitle.Text = My.Application.Info.Title
        Version.Text = "Έκδοση " & My.Application.Info.Version.ToString()
    End Sub

End Class
