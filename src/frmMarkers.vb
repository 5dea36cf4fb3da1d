''' <summary>
''' Edits the marker list held in frmAnalyzeIM.IMD: lbMarkers shows marker names, the edit controls
''' show the selected marker, and edits are written back before the analysis image is redrawn. Two
''' pieces of state are shared with that form: IMD.lMarker and IMD.selMarkerID, the ID of the
''' selected marker. The list box holds only names, so markers are found again by name, and
''' AddMarker's refusal of duplicate names keeps that lookup unambiguous. The usual order is
''' UpdateMarkersFromList to rebuild the list and selection, lbMarkers_Click to copy the selected
''' marker into the controls, and UpdateMarkersFromGUI to copy the controls back and redraw.
''' </summary>
Public Class frmMarkers

    Private Sub frmMarkers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Docks the window to the top right corner of the primary screen's working area.
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
        Me.Top = 0

        UpdateMarkersFromList()
        ' Setting SelectedIndex in code does not raise Click, so the controls are loaded from the
        ' selected marker here and the window shows it.
        If lbMarkers.SelectedIndex >= 0 Then lbMarkers_Click(lbMarkers, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Rebuilds the list box from lMarker in list order, then selects the row of the marker whose
    ''' ID is selMarkerID. With no markers it fills placeholder text, selects nothing and leaves
    ''' selMarkerID unchanged.
    ''' </summary>
    Private Sub UpdateMarkersFromList()
        lbMarkers.Items.Clear()
        For k = 0 To frmAnalyzeIM.IMD.lMarker.Count - 1
            lbMarkers.Items.Add(frmAnalyzeIM.IMD.lMarker(k).Name)
        Next
        If frmAnalyzeIM.IMD.lMarker.Count = 0 Then
            txtMarkerName.Text = "noname"
            txtMarkerDescription.Text = "enter description"
            Exit Sub
        End If
        If frmAnalyzeIM.IMD.lMarker.Exists(Function(o) o.ID = frmAnalyzeIM.IMD.selMarkerID) = True Then
            'ok
            Dim markerName As String = frmAnalyzeIM.IMD.lMarker.Find(Function(o) o.ID = frmAnalyzeIM.IMD.selMarkerID).Name
            ' The row is matched by name because the list box stores only names. With unique names
            ' at most one row matches.
            For k = 0 To lbMarkers.Items.Count - 1
                If lbMarkers.Items(k).ToString = markerName Then lbMarkers.SelectedIndex = k
            Next
        Else
            ' Without a valid selection the first marker is selected.
            frmAnalyzeIM.IMD.selMarkerID = frmAnalyzeIM.IMD.lMarker(0).ID
            lbMarkers.SelectedIndex = 0
        End If
    End Sub
    Private Sub UpdateMarkersFromGUI()
        ' Any error in the With block is skipped, and execution goes on to the redraw. The name is
        ' never written here, so editing txtMarkerName does not rename a marker. If no shape
        ' button is checked, the shape is left as it was.
        On Error Resume Next
        With frmAnalyzeIM.IMD.lMarker.Find(Function(o) o.ID = frmAnalyzeIM.IMD.selMarkerID)
            .Description = txtMarkerDescription.Text
            .Visible = chkMarkerVisibility.Checked
            .Filled = chkMarkerShapeFilled.Checked
            .Color = pbMarkerColor.BackColor
            If rbMarkerShapeCircle.Checked = True Then .Shape = enuShape.Circle
            If rbMarkerShapeSquare.Checked = True Then .Shape = enuShape.Square
            If rbMarkerShapeTriangle.Checked = True Then .Shape = enuShape.Triangle
        End With
        frmAnalyzeIM.DrawImg()  'update image
    End Sub

    Private Sub cmdMarkerUpdate_Click(sender As Object, e As EventArgs) Handles cmdMarkerUpdate.Click
        ' The message does not stop the call below; it only warns.
        If Not frmAnalyzeIM.IMD.lMarker.Exists(Function(o) o.ID = frmAnalyzeIM.IMD.selMarkerID) Then MsgBox("Add a marker first ...")
        UpdateMarkersFromGUI()
    End Sub

    ''' <summary>
    ''' The new ID is one more than the highest existing ID. For example, IDs 1, 4 and 2 give 5, and
    ''' an empty list gives 1. A name already in use is refused before anything is added.
    ''' </summary>
    Private Sub AddMarker()
        Dim maxExistingID As Integer = 0
        Dim newMarkerName As String = txtMarkerName.Text
        Dim isNameAlreadyUsed As Boolean = False
        For k = 0 To frmAnalyzeIM.IMD.lMarker.Count - 1
            If frmAnalyzeIM.IMD.lMarker(k).ID >= maxExistingID Then
                maxExistingID = frmAnalyzeIM.IMD.lMarker(k).ID
            End If
            If frmAnalyzeIM.IMD.lMarker(k).Name = newMarkerName Then
                isNameAlreadyUsed = True
            End If
        Next

        If isNameAlreadyUsed = True Then
            MsgBox("This name is already used, please choose another name for the new marker!")
            Exit Sub
        End If

        Dim newMarker As New Marker
        With newMarker
            .ID = maxExistingID + 1
            .Name = txtMarkerName.Text
            .Description = txtMarkerDescription.Text
            .Visible = chkMarkerVisibility.Checked
            .Filled = chkMarkerShapeFilled.Checked
            .Color = pbMarkerColor.BackColor
            If rbMarkerShapeCircle.Checked = True Then .Shape = enuShape.Circle
            If rbMarkerShapeSquare.Checked = True Then .Shape = enuShape.Square
            If rbMarkerShapeTriangle.Checked = True Then .Shape = enuShape.Triangle
        End With
        frmAnalyzeIM.IMD.lMarker.Add(newMarker)
        ' Setting selMarkerID first lets UpdateMarkersFromList highlight the new row.
        ' UpdateMarkersFromGUI then writes the same control values into the new marker and redraws
        ' the image.
        frmAnalyzeIM.IMD.selMarkerID = newMarker.ID
        UpdateMarkersFromList()
        UpdateMarkersFromGUI()
    End Sub
    Private Sub cmdMarkerAdd_Click(sender As Object, e As EventArgs) Handles cmdMarkerAdd.Click
        AddMarker()
    End Sub
    Private Sub cmdMarkerDelete_Click(sender As Object, e As EventArgs) Handles cmdMarkerDelete.Click
        If lbMarkers.SelectedItem Is Nothing Then Exit Sub
        Dim selectedName As String = lbMarkers.SelectedItem.ToString
        Dim selectedMarker As Marker = frmAnalyzeIM.IMD.lMarker.Find(Function(o) o.Name = selectedName)
        ' The query only supplies the count shown in the confirmation message.
        Dim marksClassifiedWithMarker = From M In frmAnalyzeIM.IMD.lMark Where M.MarkerID_fk = selectedMarker.ID
        If MsgBox("The marker " & selectedName & " will be deleted and all " & marksClassifiedWithMarker.Count() & " marks as well! Continue?", vbYesNo) = vbYes Then
            'Delete all marks classified with the marker
            For k = frmAnalyzeIM.IMD.lMark.Count - 1 To 0 Step -1
                ' The loop runs backwards so that RemoveAt does not shift the indexes of marks
                ' still to be visited.
                If frmAnalyzeIM.IMD.lMark(k).MarkerID_fk = selectedMarker.ID Then
                    frmAnalyzeIM.IMD.lMark.RemoveAt(k)
                End If
            Next
            'Delete the marker
            frmAnalyzeIM.IMD.lMarker.Remove(selectedMarker)
            ' The first remaining marker becomes selected. When none are left, selMarkerID keeps
            ' the deleted marker's ID.
            If frmAnalyzeIM.IMD.lMarker.Count > 0 Then
                frmAnalyzeIM.IMD.selMarkerID = frmAnalyzeIM.IMD.lMarker(0).ID
            End If
        End If
        ' Also runs when the user answers No. After a deletion the controls first show the marker
        ' now selected, so the deleted marker's values are not written into it.
        UpdateMarkersFromList()
        If Not frmAnalyzeIM.IMD.lMarker.Contains(selectedMarker) Then lbMarkers_Click(lbMarkers, EventArgs.Empty)
        UpdateMarkersFromGUI()
    End Sub

    Private Sub rbMarkerShapeCircle_CheckedChanged(sender As Object, e As EventArgs) Handles rbMarkerShapeCircle.CheckedChanged
    End Sub

    Private Sub pbMarkerColor_Click(sender As Object, e As EventArgs) Handles pbMarkerColor.Click
        Dim ColorDialog1 As New System.Windows.Forms.ColorDialog
        ' The chosen color only changes the picture box. It reaches a marker on Update or Add.
        If (ColorDialog1.ShowDialog() = DialogResult.OK) Then pbMarkerColor.BackColor = ColorDialog1.Color
    End Sub


    ''' <summary>
    ''' Looks up the marker by the selected name, makes it the selected marker, and copies its
    ''' values into the controls. A shape outside the three known ones leaves the radio buttons as
    ''' they were. Focus then returns to the analysis form.
    ''' </summary>
    Private Sub lbMarkers_Click(sender As Object, e As EventArgs) Handles lbMarkers.Click
        If lbMarkers.SelectedItem Is Nothing Then Exit Sub
        Dim m = frmAnalyzeIM.IMD.lMarker.Find(Function(o) o.Name = lbMarkers.SelectedItem.ToString)
        frmAnalyzeIM.IMD.selMarkerID = m.ID
        txtMarkerDescription.Text = m.Description
        txtMarkerName.Text = m.Name
        pbMarkerColor.BackColor = m.Color
        If m.Shape = enuShape.Circle Then rbMarkerShapeCircle.Checked = True
        If m.Shape = enuShape.Square Then rbMarkerShapeSquare.Checked = True
        If m.Shape = enuShape.Triangle Then rbMarkerShapeTriangle.Checked = True
        chkMarkerShapeFilled.Checked = m.Filled
        chkMarkerVisibility.Checked = m.Visible
        frmAnalyzeIM.Focus()
    End Sub

    Private Sub lbMarkers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbMarkers.SelectedIndexChanged

    End Sub

    Private Sub chkShowMarkers_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowMarkers.CheckedChanged
        ' Only the drawing flag is set; no redraw is called here.
        frmAnalyzeIM.IMD.flgDrawMarker = chkShowMarkers.Checked
    End Sub
    Private Sub chkShowMarkerNames_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowMarkerNames.CheckedChanged
        frmAnalyzeIM.IMD.flgDrawMarkerNames = chkShowMarkerNames.Checked
    End Sub

    Private Sub txtMarkerName_KeyUp(sender As Object, e As KeyEventArgs) Handles txtMarkerName.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' The box is cleared after AddMarker whether or not the name was refused.
            AddMarker()
            txtMarkerName.Text = ""
        End If
    End Sub
End Class
