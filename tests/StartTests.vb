Public Class StartTests

    <Fact>
    Public Sub StartWindowShowsWelcomeAndNoInstallationWarning()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Using f As New frmStart()
            f.Show()
            Application.DoEvents()
            Assert.StartsWith("Welcome to ACMEtool3!", f.txtValidation.Text)
            Assert.Contains("This is a beta version.", f.txtValidation.Text)
            Assert.DoesNotContain("WARNING", f.txtValidation.Text)
            f.Close()
        End Using
    End Sub

End Class
