''' <summary>
''' Main start window that greets the user, writes validation and installation-check results into
''' the txtValidation log, and opens the metadata wizards. On load it runs the welcome message, the
''' validation routines and an installation self-test, appending each result to the log in that
''' order. The two buttons close the welcome message and open frmCreateIM, or frmAnalyzeIM after a
''' chosen .IM3 path has been stored in StartFFN. A menu item copies old-style image files into a
''' sibling folder under new names, and a checkbox switches to a dark color scheme that can be read
''' from an optional text file. A timer started once the form is shown makes this form visible again
''' whenever no other form remains open.
''' </summary>
Public Class frmStart
    Public myData As New Data
    Public mySettings As New Settings
    Public myVisualization As New Visualization
    Public myInfo As New frmDlgInfo("dr titel")
    Public ThrMSG As Threading.Thread

    ''' <summary>
    ''' Set to True or False only by cbDarkMode_CheckedChanged, together with the colors below.
    ''' </summary>
    Public DarkMode As Boolean = False
    ''' <summary>
    ''' Default dark palette. The checkbox handler overwrites these from the color file, or puts
    ''' these same values back when that file is absent.
    ''' </summary>
    Public DarkModeBackColorWindow As Color = Color.FromArgb(180, 180, 180)
    Public DarkModeBackColorBoxes As Color = Color.FromArgb(60, 60, 60)
    Public DarkModeForeColorBoxes As Color = Color.White
    Public DarkModeHighlightColorBoxes As Color = Color.Blue


    Private Sub RegistrationCheck()

    End Sub

    ''' <summary>
    ''' Opens a single .IM3 file and hands its path to the analysis form; nothing happens if the
    ''' dialog is cancelled or the file does not exist.
    ''' </summary>
    Private Sub cmdLoadIM_Click(sender As Object, e As EventArgs) Handles cmdLoadIM.Click
        Dim myFFN As String
        Dim choice As DialogResult
        frmMsg.Close()

        Dim frmfile As New System.Windows.Forms.OpenFileDialog() With {
            .Filter = "ImageMetadataFile (*.IM3)|*.IM3"
        }

        choice = frmfile.ShowDialog
        myFFN = frmfile.FileName

        If choice = Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(myFFN) Then
                ' StartFFN is assigned before frmAnalyzeIM is shown, so it already holds the
                ' chosen path when that form opens.
                StartFFN = myFFN
                txtValidation.Text &= vbNewLine & DateTime.Now.ToString & " Load Metadata: " & System.IO.Path.GetFileName(myFFN)
                frmAnalyzeIM.Show()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the startup log in a fixed order: greeting, version, validation notice, then any
    ''' installation warnings.
    ''' </summary>
    Private Sub frmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With frmMsg
            .SetTitle("welcome to ACMEtool3")
            .SetMessage("a tool for automated cell measuring an enumeration" + vbNewLine + "by J. Doe, Example Labs GmbH")
            .ShowTime = 2000
            .ShowMessage()
        End With

        Me.Text = ProgramName
        txtValidation.Text = "Welcome to ACMEtool3!"

        lblVersion.Text = Val_strVersion
        txtValidation.Text &= vbNewLine & vbNewLine

        Call UserVal()
        Call DoValidation()
        ' Val_strNotice is read only after UserVal and DoValidation have run.
        txtValidation.Text &= vbNewLine & Val_strNotice

        txtValidation.Text &= vbNewLine & "This is a special Example Institute version (B. Sample 2025)"
        txtValidation.Text &= vbNewLine & "________________________________________________________________"
        txtValidation.Text &= vbNewLine

        'ACMEtool installations check         
        Application.DoEvents()
        frmMsg.SetAllowClose(True)
        ' The installation test returns an empty string when every check passes, so the log only
        ' grows when there is a problem.
        txtValidation.Text &= TestACMEtoolInstalation()

    End Sub

    ''' <summary>
    ''' Each key press on the analyze button while both Shift and Ctrl are held counts once,
    ''' auto-repeats included. After the sixth such press the override flag is set and the window
    ''' title changes.
    ''' </summary>
    Private Sub cmdAnalyzeDirAndSort_KeyDown(sender As Object, e As KeyEventArgs) Handles cmdAnalyzeDirAndSort.KeyDown
        'debug code
        Dim myAnswer As String
        frmMsg.Close()

        If e.Shift = True And e.Control Then
            cntOverride += 1
        End If
        If cntOverride > 5 Then
            flgOverride = True
            Me.Text = "ACMEtool3; www.examplelabs.example - J. Doe - 2014"
        End If

        If e.KeyCode = Keys.I Then
            myAnswer = InputBox("debug")
            If myAnswer = "override" Then flgOverride = True
            If myAnswer = "info" Then txtValidation.Text = Val_strSysInfo
            If myAnswer = "say hello" Then txtValidation.Text = "hello, world"
            If myAnswer = "reset" Then
                ' Restores every user setting to its default and saves at once, which also clears
                ' the stored registration values shown by the "registration" command.
                My.Settings.Reset()
                My.Settings.Save()
                txtValidation.Text = "registration reset done."
            End If
            If myAnswer = "registration" Then
                txtValidation.Text = My.Settings.RegDate
                txtValidation.Text &= vbNewLine & My.Settings.RegUserName
                txtValidation.Text &= vbNewLine & My.Settings.RegUserLab
                txtValidation.Text &= vbNewLine & My.Settings.RegUserEmail
                txtValidation.Text &= vbNewLine & My.Settings.RegMaillist
            End If

        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub
    'old image file names: SS_FF_JPG converion to SSS_FFF_channelname_samplename_ET.JPG
    Private Sub BatchconvertSSFFCImagesToSSSFFFstrCHNstrSMPTImagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BatchconvertSSFFCImagesToSSSFFFstrCHNstrSMPTImagesToolStripMenuItem.Click
        ' Copies top-level .jpg/.jpeg files from a chosen folder into a new folder under new
        ' names; the source files are never changed.
        Dim frmCon As FolderBrowserDialog = New FolderBrowserDialog()
        Dim strSrcFolder As String = ""
        Dim strDstfolder As String = ""
        Dim strMsg As String = "Image Name Batch Converter:" + vbNewLine + "This converts old image filenames (SS_FF_C.JPG) into " + vbNewLine + "the current format (SSS_FFF_channelname_samplename_ET.JPG). A new folder '_convert' is created and images are copied there."
        Dim strSrcFFN As String
        Dim SS As String, FF As String, C As String, CH As String, LABNR As String
        Dim strDstFFN As String
        Dim cntCon As Integer
        With frmCon
            .Description = strMsg
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strSrcFolder = .SelectedPath
            Else
                Exit Sub
            End If
        End With

        ' The target is a sibling of the source, e.g. C:\img becomes C:\img_converted.
        strDstfolder = strSrcFolder & "_converted"
        Try
            System.IO.Directory.CreateDirectory(strDstfolder)
        Catch ex As Exception
            ' The copy loop still runs after this message; each copy into the missing folder then
            ' fails and is logged as an error.
            MsgBox("was not able to create directory" & strDstfolder & vbNewLine & ex.ToString)
        End Try

        txtValidation.Text = "Starting file conversion on: "
        txtValidation.AppendText(strSrcFolder)

        For Each strSrcFFN In System.IO.Directory.GetFiles(strSrcFolder, "*.*", IO.SearchOption.TopDirectoryOnly)
            ' A name shorter than SS_FF_C does not follow the old pattern and is left out.
            If (strSrcFFN.ToLower.EndsWith(".jpg") Or strSrcFFN.ToLower.EndsWith(".jpeg")) And System.IO.Path.GetFileNameWithoutExtension(strSrcFFN).Length >= 7 Then
                'file processing tasks: copy to _convert with new image filename, add filename info to txtvalidation                   
                SS = System.IO.Path.GetFileNameWithoutExtension(strSrcFFN).Substring(0, 2)
                ' Characters 0-1, 3-4 and 6 are taken by position; the separators at 2 and 5 are
                ' not checked. Example: "03_12_B" gives SS "03", FF "12", C "B".
                FF = System.IO.Path.GetFileNameWithoutExtension(strSrcFFN).Substring(3, 2)
                C = System.IO.Path.GetFileNameWithoutExtension(strSrcFFN).Substring(6, 1)
                CH = "0" & SS
                LABNR = "0" & FF

                ' Continuing the example: CH "003", LABNR "012", so the new name is
                ' "003_012_B_S03_0.jpg".
                strDstFFN = CH & "_" & LABNR & "_" & C & "_" & "S" & SS & "_0.jpg"

                Try
                    ' Copy does not overwrite, so a second run into the same folder logs an error
                    ' for every file that already exists and does not count it.
                    System.IO.File.Copy(strSrcFFN, System.IO.Path.Combine(strDstfolder, strDstFFN))
                    txtValidation.AppendText(System.IO.Path.GetFileNameWithoutExtension(strSrcFFN) & " -> " & strDstFFN & vbNewLine)
                    cntCon += 1
                Catch ex As Exception
                    txtValidation.AppendText("Error " & System.IO.Path.GetFileNameWithoutExtension(strSrcFFN) & " -> " & strDstFFN & vbNewLine)
                End Try
            End If
        Next
        MsgBox("done! " & cntCon & " filenames converted")

    End Sub
    'sort images, create metadatafile
    Private Sub cmdAnalyzeDirAndSort_Click(sender As Object, e As EventArgs) Handles cmdAnalyzeDirAndSort.Click

        frmMsg.Close()

        txtValidation.Text &= vbNewLine & DateTime.Now.ToString & " Analyze Directory and Create Metadata"

        frmCreateIM.Show()

    End Sub
    ''' <summary>
    ''' Returns an empty string if all checks pass, otherwise a multi-line warning with the list of
    ''' problems and advice. The relative file names here resolve against the process's current
    ''' directory.
    ''' </summary>
    Private Function TestACMEtoolInstalation() As String
        Dim strOverallCheckResult As String = ""
        Dim strErrList As String = ""

        'test write acces on current folder
        Try
            ' A write-and-delete round trip proves write access. If either step throws, the single
            ' write error starts the list.
            Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("Test.txt", False)
            sw.WriteLine("ACMEtool instalation test")
            sw.Close()
            My.Computer.FileSystem.DeleteFile("Test.txt")
        Catch ex As Exception
            strErrList = "- Can not write to the ACMEtool application folder!" & vbNewLine
        End Try

        If Not My.Computer.FileSystem.FileExists("BitMiracle.LibTiff.NET.dll") Then
            strErrList &= "- BitMiracle.LibTiff.NET.dll is missing at the program folder!" & vbNewLine
        End If

        If Not My.Computer.FileSystem.FileExists("Flee.dll") Then
            strErrList &= "- Flee.dll is missing at the program folder!" & vbNewLine
        End If

        If Not My.Computer.FileSystem.FileExists("VexTile.Clipper.dll") Then
            strErrList &= "- VexTile.Clipper.dll is missing at the program folder!" & vbNewLine
        End If

        ' Only a non-empty problem list produces any text.
        If strErrList <> "" Then
            strOverallCheckResult = "WARNING - Your ACMEtool installation might not work correctly!" & vbNewLine & vbNewLine & "The installation check optained following problems:" & vbNewLine & strErrList & vbNewLine
            strOverallCheckResult &= vbNewLine & "Possible solutions:"
            strOverallCheckResult &= vbNewLine & "- Make sure ACMEtool has NOT been started out of a compressed zip archive!"
            strOverallCheckResult &= "    --> Please, unzip the program folder first to create a valid installation."
            strOverallCheckResult &= vbNewLine
            strOverallCheckResult &= vbNewLine & "- Make sure ACMEtool and the needed dlls are all together in one and the same folder!"
            strOverallCheckResult &= "    --> The ACMEtool folder should contain at least ACMEtoolX_yyyy_mm_dd.exe, BitMiracle.LibTiff.NET.dll, Flee.dll and VexTile.Clipper.dll."
            strOverallCheckResult &= vbNewLine
            strOverallCheckResult &= vbNewLine & " - The ACMEtool folder should not be protected, it must be 'installed' (saved) at a location without any restrictions and  with full user rights."
            strOverallCheckResult &= "    --> Move the ACMEtool folder with all its components to a non protected location on your harddisk and try again, e.g., a data partion d:\ ."

            strOverallCheckResult &= vbNewLine & "________________________________________________________________"
            strOverallCheckResult &= vbNewLine

        End If
        Return strOverallCheckResult

    End Function

    ''' <summary>
    ''' Checking applies the dark palette and unchecking restores the system colors. Only the first
    ''' four of the up to five lines read are used, and only the window, menu and log box are
    ''' recolored here.
    ''' </summary>
    Private Sub cbDarkMode_CheckedChanged(sender As Object, e As EventArgs) Handles cbDarkMode.CheckedChanged
        Dim strArray(4) As String
        If cbDarkMode.Checked Then
            If My.Computer.FileSystem.FileExists("myPersonalDarkModeColors.txt") Then
                'read txt file line by line
                'needs to be 5 lines, string representations of the colors.
                'old darkmode file version had kore lines: you can extend this version if youn need it.

                Dim numline As Integer = 0
                Dim file As System.IO.StreamReader
                ' From here on, any error (unreadable file, a value FromArgb rejects) jumps to
                ' catchFileNotReadable. Dark mode is still applied there, using whatever colors
                ' were set before the error. Lines after the fifth are not read.
                On Error GoTo catchFileNotReadable
                file = My.Computer.FileSystem.OpenTextFileReader("myPersonalDarkModeColors.txt")
                ' Stops at end of file or after five lines (indices 0 to 4). Missing lines leave
                ' their array slots at Nothing.
                While file.Peek() >= 0 And numline <= UBound(strArray)
                    strArray(numline) = file.ReadLine
                    Application.DoEvents()
                    numline += 1
                End While
                file.Close()

                ' A numeric line becomes a gray with equal red, green and blue, e.g. "60" gives
                ' FromArgb(60, 60, 60); any other text is taken as a color name.
                If IsNumeric(strArray(0)) Then
                    DarkModeBackColorWindow = Color.FromArgb(strArray(0), strArray(0), strArray(0))
                Else
                    DarkModeBackColorWindow = Color.FromName(strArray(0))
                End If
                If IsNumeric(strArray(1)) Then
                    DarkModeBackColorBoxes = Color.FromArgb(strArray(1), strArray(1), strArray(1))
                Else
                    DarkModeBackColorBoxes = Color.FromName(strArray(1))
                End If
                If IsNumeric(strArray(2)) Then
                    DarkModeForeColorBoxes = Color.FromArgb(strArray(2), strArray(2), strArray(2))
                Else
                    DarkModeForeColorBoxes = Color.FromName(strArray(2))
                End If
                If IsNumeric(strArray(3)) Then
                    DarkModeHighlightColorBoxes = Color.FromArgb(strArray(3), strArray(3), strArray(3))
                Else
                    DarkModeHighlightColorBoxes = Color.FromName(strArray(3))
                End If

            Else
                ' With no color file the defaults are restored, so colors from an earlier read do
                ' not persist.
                DarkModeBackColorWindow = Color.FromArgb(180, 180, 180)
                DarkModeBackColorBoxes = Color.FromArgb(60, 60, 60)
                DarkModeForeColorBoxes = Color.White
                DarkModeHighlightColorBoxes = Color.Blue

            End If
' Reached both by falling through after normal reading and by the error jump above.
catchFileNotReadable:
            ' A color that a control rejects, such as the transparent one of an unknown color
            ' name, is skipped.
            On Error GoTo -1
            On Error Resume Next
            DarkMode = True

            Me.BackColor = DarkModeBackColorWindow
            MenuStrip1.BackColor = DarkModeBackColorWindow
            txtValidation.BackColor = DarkModeBackColorBoxes
            txtValidation.ForeColor = DarkModeForeColorBoxes

        Else
            DarkMode = False
            Me.BackColor = SystemColors.Control
            MenuStrip1.BackColor = SystemColors.Control
            txtValidation.BackColor = SystemColors.Window
            txtValidation.ForeColor = SystemColors.WindowText

        End If

    End Sub

    ''' <summary>
    ''' A count of one or fewer means no form other than this one is open, so this form is made
    ''' visible again.
    ''' </summary>
    Private Sub TimerWatchDog_Tick(sender As Object, e As EventArgs) Handles TimerWatchDog.Tick
        'As the main form is hidden after an import wizard succeeded, 
        'this watchdog will make sure that the main form is shown
        'if an import wizard forgotten to do so after it closes

        If Application.OpenForms.Count <= 1 Then 'simple rule: if there are no other forms open, show the main form
            Me.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Starting the timer here, not in Load, keeps the watchdog from running while the form is
    ''' still being built.
    ''' </summary>
    Private Sub frmStart_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'start autocheck after form is shown
        TimerWatchDog.Start()
    End Sub

    ''' <summary>
    ''' Stopping first prevents a tick from setting Visible on a form that is closing.
    ''' </summary>
    Private Sub frmStart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'stop autocheck before form is closed 
        TimerWatchDog.Stop()
    End Sub

End Class
