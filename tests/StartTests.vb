''' <summary>
''' Checks the start window: its welcome text, its dark-mode colors, the batch renaming of image
''' files, and the watchdog that shows it again once hidden. The dark-mode and batch tests work in
''' fresh temp folders. The dark-mode test switches the current directory because the colors file is
''' read from there, and it restores the old directory in Finally.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartWindowShowsWelcomeAndNoInstallationWarning()
        ' The validation text is built with the test output folder as the working directory.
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

    <Fact>
    Public Sub DarkModeTakesThePersonalColorsOrTheBuiltInOnesAndUncheckingRestoresSystemColors()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "acme_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' The lines give the window back color, the text-box back color, the text-box fore color
        ' and the highlight color. A number n gives the gray FromArgb(n, n, n), and a name gives
        ' that named color.
        File.WriteAllLines(Path.Combine(dir, "myPersonalDarkModeColors.txt"), {"100", "30", "Yellow", "Red"})
        Dim before As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            Using f As New frmStart()
                f.cbDarkMode.Checked = True
                Assert.True(f.DarkMode)
                Assert.Equal(Color.FromArgb(100, 100, 100), f.BackColor)
                Assert.Equal(Color.FromArgb(30, 30, 30), f.txtValidation.BackColor)
                Assert.Equal(Color.Yellow, f.txtValidation.ForeColor)
                Assert.Equal(Color.Red, f.DarkModeHighlightColorBoxes)

                ' Unchecking returns the text box to the system window colors.
                f.cbDarkMode.Checked = False
                Assert.False(f.DarkMode)
                Assert.Equal(SystemColors.Window, f.txtValidation.BackColor)
                Assert.Equal(SystemColors.WindowText, f.txtValidation.ForeColor)

                ' An unknown color name gives a transparent color, which the window cannot take.
                File.WriteAllLines(Path.Combine(dir, "myPersonalDarkModeColors.txt"), {"Foo", "30", "Yellow", "Red"})
                ' The unreadable first line is not applied to the window, yet the text box still
                ' gets gray 30.
                f.cbDarkMode.Checked = True
                Assert.Equal(Color.FromArgb(30, 30, 30), f.txtValidation.BackColor)
                f.cbDarkMode.Checked = False

                File.Delete(Path.Combine(dir, "myPersonalDarkModeColors.txt"))
                ' Without the file, the built-in grays 180 and 60 with white text apply.
                f.cbDarkMode.Checked = True
                Assert.Equal(Color.FromArgb(180, 180, 180), f.BackColor)
                Assert.Equal(Color.FromArgb(60, 60, 60), f.txtValidation.BackColor)
                Assert.Equal(Color.White, f.txtValidation.ForeColor)
            End Using
        Finally
            Environment.CurrentDirectory = before
        End Try
    End Sub

    <Fact>
    Public Sub BatchConversionCopiesOldNamesAndPassesOverShortOnes()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "acme_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' 1.jpg has too few fields to be converted. 12_34_A.jpg becomes 012_034_A_S12_0.jpg in a
        ' sibling folder named after the source folder with _converted appended.
        For Each name In {"1.jpg", "12_34_A.jpg"}
            File.WriteAllText(Path.Combine(dir, name), "x")
        Next
        Using f As New frmStart(), answer As New DialogAnswerer(dir)
            CallPrivate(f, "BatchconvertSSFFCImagesToSSSFFFstrCHNstrSMPTImagesToolStripMenuItem_Click", f, EventArgs.Empty)
            ' The answerer records exactly one summary message, which counts one converted file.
            Assert.Equal({"done! 1 filenames converted"}, answer.Messages)
        End Using
        Assert.True(File.Exists(Path.Combine(dir & "_converted", "012_034_A_S12_0.jpg")))
    End Sub

    <Fact>
    Public Sub WatchdogShowsTheHiddenStartWindowOnceNoOtherFormIsOpen()
        ' All other open forms are closed first, because the watchdog only acts once none remain.
        For Each other As Form In Application.OpenForms.Cast(Of Form).ToList()
            other.Close()
        Next
        Using f As New frmStart()
            f.Show()
            f.Visible = False
            ' Polls for up to eight seconds, pumping messages with DoEvents so the window's own
            ' events can run.
            Dim until As Date = Date.Now.AddSeconds(8)
            While Not f.Visible And Date.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.True(f.Visible)
            f.Close()
        End Using
    End Sub

End Class
