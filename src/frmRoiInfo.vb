''' <summary>
''' Edits the ROI display settings and the category list held in frmAnalyzeIM.IMD.RoiInfo, which
''' every handler reads and writes directly so each change applies at once. On load the stored
''' categories are copied in order into lbRoiInfoCat, and from then on the list box and
''' RoiInfo.Categories are kept aligned index by index. Add, rename and delete change both lists
''' together, and rename and delete also update the ROIs in IMD.lROI that carry the affected
''' category. Selecting an entry in the list box sets the active category.
''' </summary>
Public Class frmRoiInfo

    ''' <summary>
    ''' Shared by the Add button and the Enter key; rejects empty or already listed names before
    ''' appending to both lists.
    ''' </summary>
    Private Sub AddCurrentTextAsNewItem()


        If txtRoiInfoCat.Text = "" Then
            MsgBox("Please enter a category name into the textfield above ...")
            Exit Sub
        End If

        ' The duplicate check scans the list box only, which is enough because it mirrors
        ' Categories.
        For i As Integer = 0 To lbRoiInfoCat.Items.Count - 1
            If txtRoiInfoCat.Text = lbRoiInfoCat.Items(i).ToString Then
                MsgBox("This category already exists, what about anothe name?")
                Exit Sub
            End If
        Next

        lbRoiInfoCat.Items.Add(txtRoiInfoCat.Text)
        frmAnalyzeIM.IMD.RoiInfo.Categories.Add(txtRoiInfoCat.Text)

        ' Clearing the box lets the next category be typed straight away.
        txtRoiInfoCat.Text = ""
    End Sub
    Private Sub cmdRoiInfoAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdRoiInfoAdd.Click
        AddCurrentTextAsNewItem()
    End Sub

    Private Sub frmRoiInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Cleared first so reopening the form does not list the categories twice.
        lbRoiInfoCat.Items.Clear()
        For i As Integer = 0 To frmAnalyzeIM.IMD.RoiInfo.Categories.Count - 1
            lbRoiInfoCat.Items.Add(frmAnalyzeIM.IMD.RoiInfo.Categories(i).ToString)
        Next
        chkRoiInfoShow.Checked = frmAnalyzeIM.IMD.RoiInfo.ShowRoi
        chkRoiInfoShowCat.Checked = frmAnalyzeIM.IMD.RoiInfo.ShowCat
        chkRoiInfoShowName.Checked = frmAnalyzeIM.IMD.RoiInfo.ShowName
        pbRoiInfoColor.BackColor = frmAnalyzeIM.IMD.RoiInfo.Color
    End Sub

    Private Sub chkRoiInfoShow_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRoiInfoShow.CheckedChanged
        frmAnalyzeIM.IMD.RoiInfo.ShowRoi = chkRoiInfoShow.Checked
    End Sub

    Private Sub pbRoiInfoColor_Click(sender As System.Object, e As System.EventArgs) Handles pbRoiInfoColor.Click
        Dim cd As New ColorDialog
        ' On Cancel neither the stored colour nor the swatch changes.
        If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
            frmAnalyzeIM.IMD.RoiInfo.Color = cd.Color
            pbRoiInfoColor.BackColor = cd.Color
        End If
    End Sub

    Private Sub cmdRoiInfoRename_Click(sender As System.Object, e As System.EventArgs) Handles cmdRoiInfoRename.Click
        If lbRoiInfoCat.SelectedIndex < 0 Then
            MsgBox("Select the category you want to rename ...")
            Exit Sub
        End If

        If txtRoiInfoCat.Text = "" Then
            MsgBox("Please enter a category name into the textfield above ...")
            Exit Sub
        End If

        Dim oldname As String = lbRoiInfoCat.SelectedItem.ToString
        Dim newname As String = txtRoiInfoCat.Text

        'check if name already exists
        For i As Integer = 0 To lbRoiInfoCat.Items.Count - 1
            If lbRoiInfoCat.Items(i).ToString = newname Then
                MsgBox("This name already exists, choose something else ...")
                Exit Sub
            End If
        Next

        'change item in category listbox
        For i As Integer = 0 To lbRoiInfoCat.Items.Count - 1
            If lbRoiInfoCat.Items(i).ToString = oldname Then
                lbRoiInfoCat.Items(i) = newname
                frmAnalyzeIM.IMD.RoiInfo.Categories(i) = newname
            End If
        Next

        'change item in existing rois
        For i As Integer = 0 To frmAnalyzeIM.IMD.lROI.Count - 1
            If frmAnalyzeIM.IMD.lROI(i).Category = oldname Then
                frmAnalyzeIM.IMD.lROI(i).Category = newname
            End If
        Next

    End Sub

    Private Sub cmdROIinfoDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdROIinfoDelete.Click
        If lbRoiInfoCat.SelectedIndex >= 0 Then
            Dim cat As String = lbRoiInfoCat.SelectedItem.ToString
            If MsgBox("This will delete all ROIs of the category: " & cat.ToString & " Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            'change item in category listbox
            For i As Integer = lbRoiInfoCat.Items.Count - 1 To 0 Step -1
                If lbRoiInfoCat.Items(i).ToString = cat Then
                    lbRoiInfoCat.Items.RemoveAt(i)
                    frmAnalyzeIM.IMD.RoiInfo.Categories.RemoveAt(i)
                End If
            Next

            'mark rois of this category as deleted
            For i As Integer = frmAnalyzeIM.IMD.lROI.Count - 1 To 0 Step -1
                If frmAnalyzeIM.IMD.lROI(i).Category = cat Then
                    frmAnalyzeIM.IMD.lROI(i).deleted = True
                End If
            Next
        Else
            MsgBox("Select the category you want to delete ...")
        End If

    End Sub

    Private Sub chkRoiInfoShowName_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRoiInfoShowName.CheckedChanged
        frmAnalyzeIM.IMD.RoiInfo.ShowName = chkRoiInfoShowName.Checked
    End Sub

    Private Sub chkRoiInfoShowCat_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRoiInfoShowCat.CheckedChanged
        frmAnalyzeIM.IMD.RoiInfo.ShowCat = chkRoiInfoShowCat.Checked
    End Sub

    Private Sub txtRoiInfoCat_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRoiInfoCat.KeyUp
        If e.KeyCode() = Keys.Enter Then
            AddCurrentTextAsNewItem()
        End If
    End Sub

    Private Sub txtRoiInfoCat_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRoiInfoCat.TextChanged

    End Sub

    Private Sub lbRoiInfoCat_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbRoiInfoCat.SelectedIndexChanged
        ' When the selection is cleared, SelectedItem is Nothing and ToString throws; the empty
        ' Catch then leaves ActiveCategory at its previous value.
        Try
            frmAnalyzeIM.IMD.RoiInfo.ActiveCategory = lbRoiInfoCat.SelectedItem.ToString
            Dim test = frmAnalyzeIM.IMD.RoiInfo.ActiveCategory
        Catch ex As Exception

        End Try

    End Sub
End Class
