''' <summary>
''' Edits one region of interest picked in frmAnalyzeIM, whose index is read from selROIIndex at
''' load. Load places the dialog at the last mouse-down point and fills the category list, summary,
''' name and active flag from IMD.lROI. OK writes the name, category and active flag back to the
''' shared IMD, while Remove only flags the region. Both buttons then close the form.
''' </summary>
Public Class frmDlgRoi
    ''' <summary>
    ''' Index into IMD.lROI, set during Load; both button handlers depend on it.
    ''' </summary>
    Dim RoiID As Integer

    Private Sub frmDlgRoi_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = cmdOK
        ' Escape clicks OK, so dismissing the dialog with Escape keeps the region.
        Me.CancelButton = cmdOK
        UpdateDefaultButton()
        Me.Show()
        Me.Focus()
        ' Offsets the mouse-down point by the picture box position, so a point (30,40) with the
        ' box at (10,5) puts the dialog at (40,45).
        Me.Left = frmAnalyzeIM.ptImgMouseDown.X + frmAnalyzeIM.myPB.Left
        Me.Top = frmAnalyzeIM.ptImgMouseDown.Y + frmAnalyzeIM.myPB.Top

        RoiID = frmAnalyzeIM.selROIIndex

        '-Category listbox ---------------
        lbCategory.Items.Clear()
        Dim c As String = frmAnalyzeIM.IMD.lROI(RoiID).Category
        Dim ac As String = frmAnalyzeIM.IMD.RoiInfo.ActiveCategory
        For i As Integer = 0 To frmAnalyzeIM.IMD.RoiInfo.Categories.Count - 1
            lbCategory.Items.Add(frmAnalyzeIM.IMD.RoiInfo.Categories.Item(i).ToString)
            ' Preselects the entry equal to the region's own category.
            If frmAnalyzeIM.IMD.RoiInfo.Categories.Item(i).ToString = c Then
                lbCategory.SelectedIndex = i
            End If
        Next
        ' An uncategorised region takes the active category, and this is stored on the region at
        ' once, so it sticks even if OK is never clicked.
        If c = "" Then
            For i As Integer = 0 To frmAnalyzeIM.IMD.RoiInfo.Categories.Count - 1
                If frmAnalyzeIM.IMD.RoiInfo.Categories.Item(i).ToString = frmAnalyzeIM.IMD.RoiInfo.ActiveCategory Then
                    lbCategory.SelectedIndex = i
                    frmAnalyzeIM.IMD.lROI(RoiID).Category = frmAnalyzeIM.IMD.RoiInfo.ActiveCategory
                    c = ac
                End If
            Next
        End If
        ' Covers the case where the active category is not in the list either.
        If c = "" Then lbCategory.SelectedIndex = 0
        '--------------------------------


        lblName.Text = String.Format("ROI: {0}" & vbNewLine & "Area: {1}; " & vbNewLine & "Perimeter: {2}", _
           frmAnalyzeIM.IMD.lROI(RoiID).ID, Math.Round(CDbl(frmAnalyzeIM.IMD.lROI(RoiID).Area), 1), Math.Round(CDbl(frmAnalyzeIM.IMD.lROI(RoiID).Perimeter), 1))
        txtName.Text = frmAnalyzeIM.IMD.lROI(RoiID).Name
        chkActive.Checked = frmAnalyzeIM.IMD.lROI(RoiID).Valid
        txtName.Focus()
    End Sub

    Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemove.Click
        ' The region stays in lROI and is only flagged, and any edits to name or category are
        ' dropped.
        frmAnalyzeIM.IMD.lROI(RoiID).deleted = True
        frmAnalyzeIM.IMD.lROI(RoiID).Valid = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        frmAnalyzeIM.IMD.lROI(RoiID).Name = txtName.Text
        Dim cat As String
        ' With nothing selected, SelectedItem.ToString throws; the region then gets "nothing",
        ' which is appended to the category list once.
        Try
            cat = lbCategory.SelectedItem.ToString
        Catch ex As Exception
            cat = "nothing"
            If Not frmAnalyzeIM.IMD.RoiInfo.Categories.Contains(cat) Then frmAnalyzeIM.IMD.RoiInfo.Categories.Add(cat)
        End Try

        frmAnalyzeIM.IMD.lROI(RoiID).Category = cat
        frmAnalyzeIM.IMD.lROI(RoiID).Valid = chkActive.Checked
        Me.Close()
    End Sub

    Private Sub cbCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
    End Sub
End Class
