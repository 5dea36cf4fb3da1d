''' <summary>
''' Ends the dialog by its DialogResult, which hides it instead of closing it, so the caller can
''' read strReturn and strDefinition afterwards (Mono leaves the caller disabled after a plain
''' Hide). strType
''' picks the file "myPersonal" + strType + "Definitions.txt", a relative path.
''' </summary>
Public Class frmDlgPersonalDefinitons
    Public strDefinition As String
    Public strType As String
    ''' <summary>
    ''' Set to "Ok" by Load, "All" by Load to all definitions, and "Cancel" by Cancel.
    ''' </summary>
    Public strReturn As String = "Cancel"
    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        strDefinition = cbDefinition.Text
        strReturn = "Ok"
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        strReturn = "Cancel"
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ButtonAll_Click(sender As Object, e As EventArgs) Handles ButtonAll.Click
        strDefinition = cbDefinition.Text
        strReturn = "All"
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs each time the dialog is shown, not when it is activated again, so the list is
    ''' reloaded from the file on every show and typed text stays. A missing or unreadable file
    ''' jumps to L0 and leaves the list empty or partial.
    ''' </summary>
    Private Sub frmDlgPersonalDefinitons_Activated(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Dim filestream As System.IO.StreamReader
        cbDefinition.Items.Clear()
        On Error GoTo L0
        filestream = My.Computer.FileSystem.OpenTextFileReader("myPersonal" + strType + "Definitions.txt")
        Do While filestream.Peek >= 0
            cbDefinition.Items.Add(filestream.ReadLine)
            Application.DoEvents()
        Loop
        filestream.Close()
L0:
        ' Set after the items are filled, so strDefinition shows even when it isn't in the list.
        cbDefinition.Text = strDefinition
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        Dim filestream As System.IO.StreamWriter
        Dim doAdd As Boolean
        Try
            ' False overwrites the file, so the whole list is rewritten on every save.
            filestream = My.Computer.FileSystem.OpenTextFileWriter("myPersonal" + strType + "Definitions.txt", False)
            doAdd = True
            For ibuf = 0 To cbDefinition.Items.Count - 1
                filestream.WriteLine(cbDefinition.Items(ibuf))
                ' An exact match with an existing entry stops the text from being added twice.
                If CStr(cbDefinition.Items(ibuf)) = cbDefinition.Text Then doAdd = False
            Next
            If doAdd Then
                filestream.WriteLine(cbDefinition.Text)
                cbDefinition.Items.Add(cbDefinition.Text)
            End If
            filestream.Close()
        Catch ex As Exception
            MsgBox("ERROR: Can not write to file 'myPersonal" + strType + "Definitions.txt'" + vbCrLf + vbCrLf + ex.Message + vbCrLf + ex.Source)
        End Try
    End Sub

    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        Dim filestream As System.IO.StreamWriter
        Dim strTemp As String
        strTemp = cbDefinition.Text
        ' Only the first matching item is removed. If nothing matches, the file is still rewritten
        ' unchanged.
        cbDefinition.Items.Remove(cbDefinition.Text)
        Try
            filestream = My.Computer.FileSystem.OpenTextFileWriter("myPersonal" + strType + "Definitions.txt", False)
            For ibuf = 0 To cbDefinition.Items.Count - 1
                filestream.WriteLine(cbDefinition.Items(ibuf))
            Next
            filestream.Close()
        Catch ex As Exception
            MsgBox("ERROR: Can not write to file 'myPersonal" + strType + "Definitions.txt'" + vbCrLf + vbCrLf + ex.Message + vbCrLf + ex.Source)
        End Try
        ' Removing the item can clear the box text, so it is put back.
        cbDefinition.Text = strTemp
    End Sub

    Private Sub frmDlgPersonalDefinitons_Load(sender As Object, e As EventArgs) Handles Me.Load
        If frmStart.DarkMode Then
            Me.BackColor = frmStart.DarkModeBackColorWindow
            cbDefinition.BackColor = frmStart.DarkModeBackColorBoxes
            cbDefinition.ForeColor = frmStart.DarkModeForeColorBoxes
        End If
    End Sub

End Class
