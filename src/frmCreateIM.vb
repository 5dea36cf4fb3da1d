' Drives a form for choosing which sample and field-of-view (FOV) images in a folder go into
' processing, and for defining the image-processing channels used to compute them. Each folder
' analysis builds a new Data object that fills the sample/FOV tree, the channel list and the
' reference, binary and additional image lists. The current channel, sample and FOV are kept in
' three fields that image display reads, and tree check events write user selections back into the
' SMP and FOV objects. Move commands collect paired source and target paths, drop the Data object,
' move the files and analyse the same folder again. Processing itself runs through Data, which
' reports back via the UpdateReport, UpdateProgres and UpdateTitle events.
Imports System.IO

Public Class frmCreateIM
    ''' <summary>
    ''' Declared WithEvents so the three Handles myData subs follow whatever Data instance is
    ''' assigned here. The field is replaced on every folder analysis and is Nothing while files are
    ''' being moved.
    ''' </summary>
    Private WithEvents myData As Data
    ''' <summary>
    ''' Current channel, sample and FOV. ShowSelectedImage and ShowSelectedImageText read all three,
    ''' so none of them may be Nothing when an image is shown.
    ''' </summary>
    Private _selCHN As CHN
    Private _selSMP As SMP
    Private _selFOV As FOV
    ''' <summary>
    ''' Source paths from SelectMoveSamples, paired by index with MoveToList; MoveFilesAndReload
    ''' requires both lists to have the same length.
    ''' </summary>
    Private MoveFromList As New List(Of String)
    Private MoveToList As New List(Of String)
    ''' <summary>
    ''' Starts display at the first channel, sample and FOV, builds the tree and channel list, and
    ''' shows that first image. Any exception is reported and the rest of the steps are skipped.
    ''' </summary>
    Private Sub BuildUpTree()
        Try
            ' Index 0 requires at least one channel, sample and FOV. With an empty list the tree
            ' stays unbuilt and the error is shown.
            _selCHN = myData.lCHN(0)
            _selSMP = myData.lSMP(0)
            _selFOV = myData.lFOV(0)
            ' Fills tvSMPs and lbCHNs from the analysed folder. The tree node names carry numeric
            ' IDs that the event handlers below convert with CDbl.
            myData.GetTreeAndCHNlb_IM_Creation(tvSMPs, lbCHNs)
            ShowSelectedImage()
            ' The window title shows the image folder in use.
            Text = myData.DirImages
        Catch ex As Exception
            MsgBox("Could not build the sample tree: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Gives other code the current Data instance; after a move it is a new object, and it is
    ''' Nothing during a move.
    ''' </summary>
    Public Function GetData() As Data
        Return myData
    End Function
    ''' <summary>
    ''' Passes the channel ID straight to the image analysis of the current Data.
    ''' </summary>
    Public Sub DoAIQC_analysis(CHNid As Integer)
        myData.AIQC_image_analysis(CHNid)
    End Sub

    ''' <summary>
    ''' Sets SelUSR on every FOV from the QC values of one channel, then copies the result into the
    ''' tree checkboxes. Each FOV starts selected and is deselected as soon as one enabled range
    ''' excludes it.
    ''' </summary>
    Public Sub DoAIQC_selection(CHNid As Integer, ConLo As Single, ConUp As Single, MGVLo As Single, MGVUp As Single, MGVminLo As Single, MGVminUp As Single, MGVmaxLo As Single, MGVmaxUp As Single)
        For Each f As FOV In myData.lFOV
            f.SelUSR = True
            Dim con As Single = f.QCpara(CHNid).Contrast
            Dim mgv As Single = f.QCpara(CHNid).MGV
            Dim mgvmin As Single = f.QCpara(CHNid).MGVmin
            Dim mgvmax As Single = f.QCpara(CHNid).MGVmax
            ' A range is checked only when neither bound is -1. For example, with ConLo 10 and
            ' ConUp 50, a contrast of 60 deselects the FOV. With MGVLo -1, the MGV test is skipped
            ' whatever MGVUp is.
            If ConLo <> -1 And ConUp <> -1 AndAlso (con < ConLo Or con > ConUp) Then f.SelUSR = False
            If MGVLo <> -1 And MGVUp <> -1 AndAlso (mgv < MGVLo Or mgv > MGVUp) Then f.SelUSR = False
            If MGVminLo <> -1 And MGVminUp <> -1 AndAlso (mgvmin < MGVminLo Or mgvmin > MGVminUp) Then f.SelUSR = False
            If MGVmaxLo <> -1 And MGVmaxUp <> -1 AndAlso (mgvmax < MGVmaxLo Or mgvmax > MGVmaxUp) Then f.SelUSR = False
        Next
        Dim xnode As TreeNode
        Dim ynode As TreeNode
        Dim fov As FOV
        Dim i As Integer
        Dim j As Integer
        ' Level-0 nodes are samples and their children are FOVs, both matched to objects through
        ' the ID stored in the node Name. If no FOV has that ID, Find returns Nothing and the next
        ' lines throw.
        For i = 0 To tvSMPs.Nodes.Count - 1
            xnode = tvSMPs.Nodes(i)
            Dim Sample As SMP = myData.lSMP.Find(Function(o) o.ID = CDbl(xnode.Name))
            For j = 0 To xnode.Nodes.Count - 1
                ynode = xnode.Nodes(j)
                fov = myData.lFOV.Find(Function(o) o.ID = CDbl(ynode.Name))
                ' A Checked value set from code raises AfterCheck with TreeViewAction.Unknown, so
                ' tvSMPs_AfterCheck ignores it and SelectionByUser stays unchanged.
                ynode.Checked = fov.SelUSR
            Next
        Next
    End Sub


    ''' <summary>
    ''' Loads the file for the current sample, FOV and channel into pbSort, then refreshes the
    ''' status text. A missing file only gives a message, and the previous image stays on screen.
    ''' </summary>
    Private Sub ShowSelectedImage()
        Dim fn As String
        Dim pn As String
        ' Data builds the file name from the three current selections, and the image folder is put
        ' in front of it.
        fn = myData.GetImageFN(_selSMP, _selFOV, _selCHN)
        pn = Path.Combine(myData.DirImages, fn)
        If File.Exists(pn) Then
            Try
                ' The image shown before is disposed, so its file is not kept open.
                Dim shown As Image = pbSort.Image
                pbSort.Image = Image.FromFile(pn)
                If shown IsNot Nothing Then shown.Dispose()
            Catch ex As Exception
                ' On a load failure the sub returns before the status text is rewritten, so the
                ' text still describes the previous image.
                MsgBox(pn & " is not a valid image. get rid of it! (" & ex.ToString & ")")
                Exit Sub
            End Try
            ShowSelectedImageText()
        Else
            MsgBox(pn & " does not exist!")
        End If
    End Sub
    ''' <summary>
    ''' Builds the status line from the current selections and appends the rounded QC values once
    ''' AIQC has run for this channel. The background turns orange-red for a deselected FOV.
    ''' </summary>
    Private Sub ShowSelectedImageText()
        txtStatus.Text = "SMP:" & _selSMP.strSMPNr & "/" & _selSMP.Name & " FOV:" & _selFOV.strFOVNr & " CHN:" & _selCHN.FileName & " EXT:" & _selFOV.Ext(_selCHN.ID) & " ET:" & _selFOV.ET(_selCHN.ID)
        ' AIQCdone is indexed by channel ID. It is Nothing until an analysis exists, so the QC
        ' part is left out.
        If Not IsNothing(myData.AIQCdone) Then
            If myData.AIQCdone(_selCHN.ID) = True Then
                ' Math.Round with 0 digits rounds halves to even: an MGV of 127.6 shows as 128,
                ' and 128.5 also shows as 128.
                Dim comm As String = " --- MGV: " & Math.Round(_selFOV.QCpara(_selCHN.ID).MGV, 0).ToString
                comm &= " - MGVmin: " & Math.Round(_selFOV.QCpara(_selCHN.ID).MGVmin, 0).ToString
                comm &= " - MGVmax: " & Math.Round(_selFOV.QCpara(_selCHN.ID).MGVmax, 0).ToString
                comm &= " - contrast: " & Math.Round(_selFOV.QCpara(_selCHN.ID).Contrast, 0).ToString
                txtStatus.Text &= comm
            End If
        End If
        If _selFOV.SelUSR = True Then
            ' Selected FOVs get the normal box color of the current theme, so only deselected ones
            ' stand out.
            If frmStart.DarkMode Then
                txtStatus.BackColor = frmStart.DarkModeBackColorBoxes
            Else
                txtStatus.BackColor = Color.White
            End If
        Else
            txtStatus.BackColor = Color.OrangeRed
        End If
    End Sub

    ''' <summary>
    ''' Applies dark-mode colors, then analyses a folder, starting from the Desktop and asking the
    ''' user for the directory.
    ''' </summary>
    Private Sub frmCreateIM_Load(sender As Object, e As EventArgs) Handles Me.Load
        If frmStart.DarkMode Then
            txtStatus.BackColor = frmStart.DarkModeBackColorBoxes
            txtStatus.ForeColor = frmStart.DarkModeForeColorBoxes
            TableLayoutPanel1.BackColor = frmStart.DarkModeBackColorWindow
            lbCHNs.BackColor = frmStart.DarkModeBackColorBoxes
            lbCHNs.ForeColor = frmStart.DarkModeForeColorBoxes
            tvSMPs.BackColor = frmStart.DarkModeBackColorBoxes
            tvSMPs.ForeColor = frmStart.DarkModeForeColorBoxes
            ' Tab pages are walked down through up to three nested group boxes, and each level
            ' recolors only the control types listed for it. Top-level controls other than the
            ' TabControl just get the window color.
            For Each c As Control In Me.Controls
                If TypeOf c Is TabControl Then
                    Dim tc As TabControl = CType(c, TabControl)
                    For i As Integer = 0 To tc.TabCount - 1
                        For Each ctc As Control In tc.TabPages(i).Controls
                            tc.TabPages(i).BackColor = frmStart.DarkModeBackColorWindow
                            If TypeOf ctc Is TextBox Then
                                ctc.BackColor = frmStart.DarkModeBackColorBoxes
                                ctc.ForeColor = frmStart.DarkModeForeColorBoxes
                            ElseIf TypeOf ctc Is GroupBox Then
                                Dim tGrp As GroupBox = CType(ctc, GroupBox)
                                For Each gc As Control In tGrp.Controls
                                    If TypeOf gc Is TextBox Then
                                        gc.BackColor = frmStart.DarkModeBackColorBoxes
                                        gc.ForeColor = frmStart.DarkModeForeColorBoxes
                                    ElseIf TypeOf gc Is ListBox Then
                                        gc.BackColor = frmStart.DarkModeBackColorBoxes
                                        gc.ForeColor = frmStart.DarkModeForeColorBoxes
                                    ElseIf TypeOf gc Is GroupBox Then
                                        Dim tGrp2 As GroupBox = CType(gc, GroupBox)
                                        For Each g2c As Control In tGrp2.Controls
                                            If TypeOf g2c Is NumericUpDown Then
                                                g2c.BackColor = frmStart.DarkModeBackColorBoxes
                                                g2c.ForeColor = frmStart.DarkModeForeColorBoxes
                                            ElseIf TypeOf g2c Is GroupBox Then
                                                Dim tGrp3 As GroupBox = CType(g2c, GroupBox)
                                                For Each g3c As Control In tGrp3.Controls
                                                    If TypeOf g3c Is ListBox Then
                                                        g3c.BackColor = frmStart.DarkModeBackColorBoxes
                                                        g3c.ForeColor = frmStart.DarkModeForeColorBoxes
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    Next
                Else
                    c.BackColor = frmStart.DarkModeBackColorWindow
                End If
            Next
        End If
        ' With AskForDirectory True, Data gets the chance to ask for another folder; the Desktop
        ' is only the starting point.
        StartNewFolderAnalysis(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), True)
    End Sub
    ''' <summary>
    ''' Replaces the Data object, analyses Folder and shows its status report. The tree and
    ''' processing lists are built only when the directory passes the check. The picture box is
    ''' resized either way.
    ''' </summary>
    Private Sub StartNewFolderAnalysis(Folder As String, AskForDirectory As Boolean)
        ' Assigning a new instance to a WithEvents field detaches the handlers from the old object
        ' and attaches them to this one.
        myData = New Data
        myData.AnalyzeDirectory(Folder, AskForDirectory)
        txtReport.Text = myData.DirectoryStatus
        ' Returns to the first tab so the user sees the new report and tree.
        TabControl.SelectedIndex = 0
        If myData.DirectoryIsOk = True Then
            BuildUpTree()
            BuildUpIPBoxes()
        End If
        ' The picture box leaves 200 pixels of width and 50 of height for the rest of the form; a
        ' 1200x800 form gives a 1000x750 box.
        pbSort.Width = Me.Width - 200
        pbSort.Height = Me.Height - 50
        pbSort.SizeMode = PictureBoxSizeMode.Zoom
        pbSort.Invalidate()
    End Sub

    ''' <summary>
    ''' Fills the reference, binary and additional image lists with one entry per channel file,
    ''' loads the default methods and preselects the first reference image and method. Any failure
    ''' shows an error and closes the form.
    ''' </summary>
    Private Sub BuildUpIPBoxes()
        Try
            lbIpCHNs.Items.Clear()
            lbAddImg.Items.Clear()
            lbBinImg.Items.Clear()
            lbRefImg.Items.Clear()
            lbMethod.Items.Clear()

            ' The three lists hold the same channel file names in lCHN order, so a list index
            ' equals a position in lCHN.
            For i As Integer = 0 To myData.lCHN.Count - 1
                lbAddImg.Items.Add(myData.lCHN(i).FileName)
                lbBinImg.Items.Add(myData.lCHN(i).FileName)
                lbRefImg.Items.Add(myData.lCHN(i).FileName)
            Next
            ' The default methods must exist before lbMethod is filled and SelectChannel reads
            ' lIPM by index.
            myData.CreateDefaultIPMs()
            For i As Integer = 0 To myData.lIPM.Count - 1
                lbMethod.Items.Add(myData.lIPM(i).IPM_Name)
            Next
            pbColor.BackColor = Color.Cyan
            ' Setting index 0 throws on an empty list, so a folder without channels or methods
            ' ends in the catch below.
            lbRefImg.SelectedIndex = 0
            lbMethod.SelectedIndex = 0
            SelectChannel()

        Catch ex As Exception
            ' Closing the form raises FormClosing, which makes the start form visible again.
            MsgBox("There are no images, images of wrong format, or images with wrong naming scheme at the selected directory!", vbOKOnly, "ERROR")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keys 1 to 9 select channels 1 to 9 when that many exist, and C moves focus to the tree.
    ''' tvSMPs_KeyUp does the same, so channels can be switched from either control.
    ''' </summary>
    Private Sub lbCHNs_KeyUp(sender As Object, e As KeyEventArgs) Handles lbCHNs.KeyUp
        If e.KeyCode = Keys.C Then tvSMPs.Focus()
        ' With three channels, key 4 does nothing because the count check fails.
        If (e.KeyCode = Keys.D1 And lbCHNs.Items.Count > 0) Then lbCHNs.SelectedIndex = 0
        If (e.KeyCode = Keys.D2 And lbCHNs.Items.Count > 1) Then lbCHNs.SelectedIndex = 1
        If (e.KeyCode = Keys.D3 And lbCHNs.Items.Count > 2) Then lbCHNs.SelectedIndex = 2
        If (e.KeyCode = Keys.D4 And lbCHNs.Items.Count > 3) Then lbCHNs.SelectedIndex = 3
        If (e.KeyCode = Keys.D5 And lbCHNs.Items.Count > 4) Then lbCHNs.SelectedIndex = 4
        If (e.KeyCode = Keys.D6 And lbCHNs.Items.Count > 5) Then lbCHNs.SelectedIndex = 5
        If (e.KeyCode = Keys.D7 And lbCHNs.Items.Count > 6) Then lbCHNs.SelectedIndex = 6
        If (e.KeyCode = Keys.D8 And lbCHNs.Items.Count > 7) Then lbCHNs.SelectedIndex = 7
        If (e.KeyCode = Keys.D9 And lbCHNs.Items.Count > 8) Then lbCHNs.SelectedIndex = 8
    End Sub

    Private Sub lbCHNs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbCHNs.SelectedIndexChanged
        ' MoveFilesAndReload clears the list after dropping the data.
        If myData Is Nothing Then Exit Sub
        ' Looks up the channel whose ID equals the list position, so channel IDs are expected to
        ' match their order in lbCHNs.
        _selCHN = myData.lCHN.Find(Function(o) o.ID = lbCHNs.SelectedIndex)
        ShowSelectedImage()
    End Sub

    ''' <summary>
    ''' Writes a user's check on an FOV into its SelUSR, recounts the sample's selected FOVs and
    ''' updates the parent node text. A check on a sample sets only that sample's SelUSR.
    ''' </summary>
    Private Sub tvSMPs_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvSMPs.AfterCheck
        Dim b As Boolean
        ' Only mouse or keyboard checks are handled; checks set from code arrive with Action
        ' Unknown and are ignored here.
        If e.Action = TreeViewAction.ByKeyboard Or e.Action = TreeViewAction.ByMouse Then
            If e.Node.Level = 1 Then 'Selection of FOV
                ' b records whether the checked FOV is already displayed, so its image is not
                ' loaded a second time.
                If _selFOV.ID = CDbl(e.Node.Name) Then b = True
                _selSMP = myData.lSMP.Find(Function(o) o.ID = CDbl(e.Node.Parent.Name))
                _selFOV = myData.lFOV.Find(Function(o) o.ID = CDbl(e.Node.Name))
                _selFOV.SelUSR = e.Node.Checked
                _selFOV.SelectionByUser = True
                ' Recounts the selected FOVs of the sample so the "(selected/total)" label below
                ' is current.
                _selSMP.GetNrSelFOVs(myData.lFOV)
                If b = False Then ShowSelectedImage()

                ShowSelectedImageText()
                ' SelectionByUser was set just above, so a manually checked FOV node always turns
                ' light gray.
                If _selFOV.SelectionByUser = True Then
                    e.Node.BackColor = Color.LightGray
                End If
                ' The parent label reads strSMPNr, ": ", Name, then selected over total FOVs; with
                ' 4 of 6 selected it ends in "(4/6)".
                e.Node.Parent.Text = _selSMP.strSMPNr & ": " & _selSMP.Name & " (" & _selSMP.NrSelFOVs & "/" & _selSMP.NrFOVs & ")"
                e.Node.Parent.BackColor = _selSMP.TreeColor
            End If

            If e.Node.Level = 0 Then 'Selection of Sample
                Dim chkSMP As SMP = myData.lSMP.Find(Function(o) o.ID = CDbl(e.Node.Name))
                chkSMP.SelUSR = e.Node.Checked
            End If

        End If
    End Sub
    ''' <summary>
    ''' Selecting a sample node changes only the current sample and the status text. Selecting an
    ''' FOV node also changes the current FOV and shows its image in the current channel.
    ''' </summary>
    Private Sub tvSMPs_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvSMPs.AfterSelect
        If e.Action = TreeViewAction.ByKeyboard Or e.Action = TreeViewAction.ByMouse Then
            If e.Node.Level = 0 Then
                _selSMP = myData.lSMP.Find(Function(o) o.ID = CDbl(e.Node.Name))
                txtStatus.Text = _selSMP.strSMPNr & " " & _selSMP.Name
            End If
            If e.Node.Level = 1 Then
                _selSMP = myData.lSMP.Find(Function(o) o.ID = CDbl(e.Node.Parent.Name))
                _selFOV = myData.lFOV.Find(Function(o) o.ID = CDbl(e.Node.Name))
                ShowSelectedImage()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normal mode shows the image at pixel size from the top left; the Fit command below switches
    ''' back to Zoom at the same box size.
    ''' </summary>
    Private Sub FullSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FullSizeToolStripMenuItem.Click
        pbSort.Width = Me.Width - 200
        pbSort.Height = Me.Height - 50
        pbSort.SizeMode = PictureBoxSizeMode.Normal
    End Sub

    Private Sub FitToWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FitToWindowsToolStripMenuItem.Click
        pbSort.Width = Me.Width - 200
        pbSort.Height = Me.Height - 50
        pbSort.SizeMode = PictureBoxSizeMode.Zoom
    End Sub

    Private Sub pbSort_Click(sender As Object, e As EventArgs) Handles pbSort.Click

    End Sub

    Private Sub txtStatus_Click(sender As Object, e As EventArgs) Handles txtStatus.Click

    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()
    End Sub
    Private Sub ExplodeTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExplodeTreeToolStripMenuItem.Click
        tvSMPs.ExpandAll()
    End Sub
    Private Sub MinimizeTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimizeTreeToolStripMenuItem.Click
        tvSMPs.CollapseAll()
    End Sub
    ''' <summary>
    ''' All select, deselect and move menu items call SelectMoveSamples. Its first flag is True only
    ''' in the Move items, the second is True for samples and False for FOVs, and the third is True
    ''' for select and False for deselect.
    ''' </summary>
    Private Sub SelectAllSamplesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllSamplesToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, False, True, True, myData.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectAllSamplesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeselectAllSamplesToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, False, True, False, myData.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub SelectAllFOVsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllFOVsToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, False, False, True, myData.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectAllFOVsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeselectAllFOVsToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, False, False, False, myData.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub SelectSamplesWithNamesContainingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectSamplesWithNamesContainingToolStripMenuItem.Click
        ' Cancel in the InputBox returns an empty string, the same query value that the select-all
        ' handler passes.
        Dim strQuery As String = InputBox("Enter a query ...", "Select samples with names containing ...")
        myData.SelectMoveSamples(tvSMPs, False, True, True, myData.DirImages, strQuery, MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectSamplesWithNamesContainingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeselectSamplesWithNamesContainingToolStripMenuItem.Click
        Dim strQuery As String = InputBox("Enter a query ...", "Deselect samples with names containing ...")
        myData.SelectMoveSamples(tvSMPs, False, True, False, myData.DirImages, strQuery, MoveFromList, MoveToList)
    End Sub

    ''' <summary>
    ''' Mirrors lbCHNs_KeyUp, with C moving focus back to the channel list.
    ''' </summary>
    Private Sub tvSMPs_KeyUp(sender As Object, e As KeyEventArgs) Handles tvSMPs.KeyUp
        If e.KeyCode = Keys.C Then lbCHNs.Focus()
        If (e.KeyCode = Keys.D1 And lbCHNs.Items.Count > 0) Then lbCHNs.SelectedIndex = 0
        If (e.KeyCode = Keys.D2 And lbCHNs.Items.Count > 1) Then lbCHNs.SelectedIndex = 1
        If (e.KeyCode = Keys.D3 And lbCHNs.Items.Count > 2) Then lbCHNs.SelectedIndex = 2
        If (e.KeyCode = Keys.D4 And lbCHNs.Items.Count > 3) Then lbCHNs.SelectedIndex = 3
        If (e.KeyCode = Keys.D5 And lbCHNs.Items.Count > 4) Then lbCHNs.SelectedIndex = 4
        If (e.KeyCode = Keys.D6 And lbCHNs.Items.Count > 5) Then lbCHNs.SelectedIndex = 5
        If (e.KeyCode = Keys.D7 And lbCHNs.Items.Count > 6) Then lbCHNs.SelectedIndex = 6
        If (e.KeyCode = Keys.D8 And lbCHNs.Items.Count > 7) Then lbCHNs.SelectedIndex = 7
        If (e.KeyCode = Keys.D9 And lbCHNs.Items.Count > 8) Then lbCHNs.SelectedIndex = 8
    End Sub

    Private Sub MoveSelectedSampleswithAllFOVsToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveSelectedSampleswithAllFOVsToToolStripMenuItem.Click
        ' Move handlers fill MoveFromList and MoveToList first; MoveFilesAndReload then moves the
        ' files and rebuilds everything.
        myData.SelectMoveSamples(tvSMPs, True, True, True, myData.DirImages, "", MoveFromList, MoveToList)
        MoveFilesAndReload()
    End Sub

    Private Sub MoveDeselectedSampleswithAllFOVsToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDeselectedSampleswithAllFOVsToToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, True, True, False, myData.DirImages, "", MoveFromList, MoveToList)
        MoveFilesAndReload()
    End Sub

    Private Sub MoveSelectedFOVsToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveSelectedFOVsToToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, True, False, True, myData.DirImages, "", MoveFromList, MoveToList)
        MoveFilesAndReload()
    End Sub

    Private Sub MoveDeselectedFOVsToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDeselectedFOVsToToolStripMenuItem.Click
        myData.SelectMoveSamples(tvSMPs, True, False, False, myData.DirImages, "", MoveFromList, MoveToList)
        MoveFilesAndReload()
    End Sub
    ''' <summary>
    ''' Moves each collected file and analyses the same folder again without asking. Data, the tree,
    ''' the channel list and the shown image are all released first, so no open image keeps a source
    ''' file locked during the copy and delete.
    ''' </summary>
    Private Sub MoveFilesAndReload()
        Dim a As Integer = MoveFromList.Count
        Dim b As Integer = MoveToList.Count
        ' Source and target lists are paired by index, so unequal counts leave no valid pairing,
        ' and the application exits.
        If a <> b Then
            MsgBox("Gaaaaanz schweres fehler!")
            Application.Exit()
        End If
        ' With nothing to move, the current data and display stay as they are.
        If a = 0 Then Exit Sub
        Application.DoEvents()
        Application.DoEvents()
        GC.Collect()
        GC.Collect()
        ' The folder path is saved before myData is set to Nothing, because the reload needs it.
        Dim tmp As String = myData.DirImages
        myData = Nothing
        tvSMPs.Nodes.Clear()
        lbCHNs.Items.Clear()
        ' Image.FromFile keeps its file open until the image is disposed, so the displayed image
        ' must be released before its file can be deleted.
        If pbSort.Image IsNot Nothing Then pbSort.Image.Dispose()
        pbSort.Image = Nothing
        Application.DoEvents()
        Application.DoEvents()
        GC.Collect()
        GC.Collect()

        ' Each file is copied and then its source deleted. File.Copy without overwrite throws if
        ' the target already exists; the source is then kept and the loop goes on with the next
        ' pair.
        For i As Integer = 0 To MoveFromList.Count - 1
            Try
                File.Copy(MoveFromList(i), MoveToList(i))
                File.Delete(MoveFromList(i))
            Catch ex As Exception
                MsgBox("Could not copy file ..." & vbCrLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "") & vbCrLf & ex.Message.ToString)
            End Try
        Next
        Application.DoEvents()
        ' False skips the folder prompt, so the tree is rebuilt from the files left in the same
        ' folder.
        StartNewFolderAnalysis(tmp, False)
    End Sub

    Private Sub tabMetadataCreation_Click(sender As Object, e As EventArgs) Handles tabMetadataCreation.Click

    End Sub

    Private Sub pbColor_Click(sender As Object, e As EventArgs) Handles pbColor.Click
        ' The chosen color is used as the method color by the next add or update of a processing
        ' channel.
        If ColorDlg.ShowDialog() = DialogResult.OK Then
            pbColor.BackColor = ColorDlg.Color
        End If
    End Sub

    ''' <summary>
    ''' Writes the current form settings into the selected processing channel, including its method,
    ''' name, reference image, optional binary image and additional images.
    ''' </summary>
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        If lbIpCHNs.Items.Count = 0 Or lbIpCHNs.SelectedIndex < 0 Then
            MsgBox("Select a channel first ...")
            Exit Sub
        Else
            ' lCHNip is indexed by list position, which RebuildChannelListBox keeps equal to each
            ' channel's ID.
            With myData.lCHNip(lbIpCHNs.SelectedIndex)
                UpdateIPMfromForm(.Method)
                .Color = .Method.IPM_color
                .UsrName = txtIP_CHN_NAME.Text
                ' The list entry is replaced in place so the renamed channel keeps its position
                ' and selection.
                lbIpCHNs.Items.Item(lbIpCHNs.SelectedIndex) = .UsrName
                ' lbRefImg gets index 0 in BuildUpIPBoxes, so SelectedItem is set unless the list
                ' is empty.
                .ImgRefName = lbRefImg.SelectedItem.ToString
                .ImgRefID = lbRefImg.SelectedIndex
                ' No selection gives ID -1 and an empty name, as when a channel is added.
                If lbBinImg.SelectedIndex >= 0 Then
                    .ImgBinName = lbBinImg.SelectedItem.ToString
                    .ImgBinID = lbBinImg.SelectedIndex
                Else
                    .ImgBinName = ""
                    .ImgBinID = -1
                End If

                ' IDs are taken from the selected indices first, and the names are then looked up
                ' from those IDs, so ImgAddID and ImgAddName stay parallel lists.
                .ImgAddName = New List(Of String)
                .ImgAddID = New List(Of Integer)
                For Each i As Integer In lbAddImg.SelectedIndices
                    .ImgAddID.Add(i)
                Next
                For Each i As Integer In .ImgAddID
                    .ImgAddName.Add(lbAddImg.Items(i).ToString)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected processing channel and rebuilds the list, which renumbers the remaining
    ''' channel IDs from 0.
    ''' </summary>
    Private Sub cmdRemoveIPCHN_Click(sender As Object, e As EventArgs) Handles cmdRemoveIPCHN.Click
        If lbIpCHNs.Items.Count = 0 Or lbIpCHNs.SelectedIndex < 0 Then
            MsgBox("What do you want to remove?")
            Exit Sub
        Else
            myData.lCHNip.RemoveAt(lbIpCHNs.SelectedIndex)
        End If
        RebuildChannelListBox()
    End Sub

    ''' <summary>
    ''' Loads a processing channel back into the form, the reverse of cmdUpdate_Click. Items are
    ''' found by name, so IndexOf returns -1 for a name not in a list, and that list is left with no
    ''' selection.
    ''' </summary>
    Private Sub ShowSelectedChannel()
        If lbIpCHNs.SelectedIndex >= 0 Then
            With myData.lCHNip(lbIpCHNs.SelectedIndex)
                UpdateFormfromIPM(.Method)
                txtIP_CHN_NAME.Text = .UsrName
                ' Setting SelectedIndex from code does not raise lbMethod.Click, so SelectChannel
                ' does not overwrite the settings just loaded from this channel.
                lbMethod.SelectedIndex = lbMethod.Items.IndexOf(.Method.IPM_Name)
                lbRefImg.SelectedIndex = lbRefImg.Items.IndexOf(.ImgRefName)
                lbBinImg.SelectedIndex = lbRefImg.Items.IndexOf(.ImgBinName)
                ' Clears all previous picks so only the channel's stored additional images end up
                ' selected.
                lbAddImg.ClearSelected()

                For i As Integer = 0 To lbAddImg.Items.Count - 1
                    For n As Integer = 0 To .ImgAddName.Count - 1
                        If lbAddImg.Items.Item(i) Is .ImgAddName(n) Then
                            lbAddImg.SetSelected(i, True)
                        End If
                    Next
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies every control on the processing tabs into the given method: pre-processing,
    ''' segmentation and post-processing settings plus color and user name. The description is
    ''' cleared and Preset is set to True.
    ''' </summary>
    Private Sub UpdateIPMfromForm(ByRef IPM As ImageProcessingMethod)
        IPM.IPM_Description = ""
        IPM.IPM_color = pbColor.BackColor
        IPM.IPM_UserName = txtIP_CHN_NAME.Text

        IPM.Post_Closing = chkClosing.Checked
        IPM.Post_ClosingIterations = numClosingIt.Value
        IPM.Post_Dilate = chkDilate.Checked
        IPM.Post_DilateIterations = NumDilateIt.Value
        IPM.Post_FillHoles = chkFillHoles.Checked
        IPM.Post_Open = chkOpen.Checked
        IPM.Post_OpenIterations = numOpenIt.Value
        IPM.Post_RemoveRegions = chkRemoveRegions.Checked
        IPM.Post_RemoveRegionsMax = numRemoveRegionMaxToKeep.Value
        IPM.Post_RemoveRegionsMin = numRemoveRegionMinToKeep.Value

        IPM.Pre_Invert = chkInvert.Checked
        IPM.Pre_Lowpass = chkLowpass.Checked
        IPM.Pre_LowpassIterations = numLowpassIterations.Value
        IPM.Pre_LowpassKernelSize = numLowpassKernelSize.Value
        IPM.Preset = True

        IPM.Seg_ThersholdDynamicOffset = numDynamicThresholdOffset.Value
        IPM.Seg_ThresholdDyanmic = optDynamicThreshold.Checked
        IPM.Seg_ThresholdDynamicKernelSize = numDynamicThresholdKernelSize.Value
        IPM.Seg_ThresholdFixed = optFixedThershold.Checked
        IPM.Seg_ThresholdFixedOffset = numFixedThresholdLevel.Value
        IPM.Seg_UseBinaryMaskImage = cbUseBinaryImage.Checked

        IPM.Seg_LocalMaxima = optLocalMaxima.Checked
        IPM.Seg_ThresholdLocalMaxima = numThresholdLocalMax.Value
        IPM.Seg_ToleranceLocalMaxima = numToleranceLocalMax.Value
    End Sub
    ''' <summary>
    ''' Copies a method's settings into the controls, the reverse of UpdateIPMfromForm. Assigning a
    ''' NumericUpDown a Value outside its Minimum to Maximum range throws
    ''' ArgumentOutOfRangeException, so stored values must fit the control ranges.
    ''' </summary>
    Private Sub UpdateFormfromIPM(ByRef IPM As ImageProcessingMethod)
        lblMethodDescription.Text = IPM.IPM_Description
        ToolTip.SetToolTip(lbMethod, IPM.IPM_Description)
        pbColor.BackColor = IPM.IPM_color
        ' A method with no user name gets its method name, which then also fills the channel name
        ' box.
        If IPM.IPM_UserName = "" Then IPM.IPM_UserName = IPM.IPM_Name
        txtIP_CHN_NAME.Text = IPM.IPM_UserName

        chkClosing.Checked = IPM.Post_Closing
        numClosingIt.Value = IPM.Post_ClosingIterations
        chkDilate.Checked = IPM.Post_Dilate
        NumDilateIt.Value = IPM.Post_DilateIterations
        chkFillHoles.Checked = IPM.Post_FillHoles
        chkOpen.Checked = IPM.Post_Open
        numOpenIt.Value = IPM.Post_OpenIterations
        chkRemoveRegions.Checked = IPM.Post_RemoveRegions
        numRemoveRegionMaxToKeep.Value = IPM.Post_RemoveRegionsMax
        numRemoveRegionMinToKeep.Value = IPM.Post_RemoveRegionsMin

        chkInvert.Checked = IPM.Pre_Invert
        chkLowpass.Checked = IPM.Pre_Lowpass
        numLowpassIterations.Value = IPM.Pre_LowpassIterations
        numLowpassKernelSize.Value = IPM.Pre_LowpassKernelSize
        numDynamicThresholdOffset.Value = IPM.Seg_ThersholdDynamicOffset
        optDynamicThreshold.Checked = IPM.Seg_ThresholdDyanmic
        numDynamicThresholdKernelSize.Value = IPM.Seg_ThresholdDynamicKernelSize
        optFixedThershold.Checked = IPM.Seg_ThresholdFixed
        numFixedThresholdLevel.Value = IPM.Seg_ThresholdFixedOffset
        cbUseBinaryImage.Checked = IPM.Seg_UseBinaryMaskImage

        optLocalMaxima.Checked = IPM.Seg_LocalMaxima
        numThresholdLocalMax.Value = IPM.Seg_ThresholdLocalMaxima
        numToleranceLocalMax.Value = IPM.Seg_ToleranceLocalMaxima
    End Sub

    ''' <summary>
    ''' Checks the channel name against a fixed set of characters and, if it passes, creates a
    ''' processing channel from the current form settings and selections.
    ''' </summary>
    Private Sub cmdAddIPCHN_Click(sender As Object, e As EventArgs) Handles cmdAddIPCHN.Click
        ' IllegalCharInside starts True and becomes False at the first listed character found;
        ' only a True value lets the channel be added. A name such as "DAPI_1" passes, and "DAPI
        ' 1" fails on the space.
        Dim IllegalCharInside As Boolean = True
        Dim inputtxt As String = txtIP_CHN_NAME.Text
        If InStr(inputtxt, " ") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "-") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "+") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "*") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "/") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "\") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "=") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ">") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "<") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "(") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ")") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "[") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "]") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "{") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "}") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "%") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "$") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "&") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "|") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "§") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "#") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "?") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "!") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "^") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "@") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "€") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "ü") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "ö") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "ä") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "Ü") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "Ö") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "Ä") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ";") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ":") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ",") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, ".") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "´") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "`") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "'") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "°") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "µ") > 0 Then IllegalCharInside = False
        If InStr(inputtxt, "ß") > 0 Then IllegalCharInside = False

        If IllegalCharInside Then
            Dim c As New CHN
            ' The new ID equals the channel's future position in lCHNip, matching what
            ' RebuildChannelListBox assigns.
            c.ID = myData.lCHNip.Count
            ' IDold keeps the index of the reference image in the channel file list.
            c.IDold = lbRefImg.SelectedIndex
            c.Method = New ImageProcessingMethod

            UpdateIPMfromForm(c.Method)

            c.Color = c.Method.IPM_color
            ' The method name comes from lbMethod, so a method list with no selection throws here.
            c.Method.IPM_Name = lbMethod.SelectedItem.ToString
            c.UsrName = txtIP_CHN_NAME.Text

            ' The reference image also becomes the channel's file name.
            c.ImgRefName = lbRefImg.SelectedItem.ToString
            c.FileName = lbRefImg.SelectedItem.ToString
            c.ImgRefID = lbRefImg.SelectedIndex


            ' No selection gives no binary image, stored as ID -1 and an empty name.
            If lbBinImg.SelectedIndex >= 0 Then
                c.ImgBinName = lbBinImg.SelectedItem.ToString
                c.ImgBinID = lbBinImg.SelectedIndex
            Else
                c.ImgBinName = ""
                c.ImgBinID = -1
            End If


            ' Additional images are stored as parallel ID and name lists, built as in
            ' cmdUpdate_Click.
            c.ImgAddName = New List(Of String)
            c.ImgAddID = New List(Of Integer)
            For Each i As Integer In lbAddImg.SelectedIndices
                c.ImgAddID.Add(i)
            Next
            For Each i As Integer In c.ImgAddID
                c.ImgAddName.Add(lbAddImg.Items(i).ToString)
            Next
            myData.lCHNip.Add(c)

            ' Rebuilding both refreshes the list box and renumbers the IDs from 0.
            RebuildChannelListBox()
        Else
            ' Shown when any listed character is found; nothing is added, and the name box keeps
            ' the text for editing.
            MsgBox("Invaild Channel Name!" & vbCrLf & vbCrLf & "Do not use ' '" & ", '-', '+', '*', '/', '\', '<', '>', '=', '(', ')', '[', ']', '{', '}', '%', '$', '&', '|', '§', '#', '?', '!', '^', '@', '€', '~', 'ü', 'Ü', 'ö', 'Ö', 'ä', 'Ä', '`', '´', ''', '°', 'µ', 'ß', ';', ':', '.' as part of the Channel Name." & vbCrLf & vbCrLf & "Spaces, special characters, and characters, which are math operators, could lead to wrong interpretations later on.")
        End If
    End Sub

    ''' <summary>
    ''' Refills the processing channel list and sets each channel's ID to its list index, so IDs
    ''' stay 0..n-1 after adds and removes.
    ''' </summary>
    Private Sub RebuildChannelListBox()
        lbIpCHNs.Items.Clear()
        For i As Integer = 0 To myData.lCHNip.Count - 1
            lbIpCHNs.Items.Add(myData.lCHNip(i).UsrName)
            myData.lCHNip(i).ID = i
        Next
    End Sub


    Private Sub lbRefImg_DoubleClick(sender As Object, e As EventArgs) Handles lbRefImg.DoubleClick
        ' Suggests a channel name from the reference file name by replacing -, space, +, . and ,
        ' with underscores; "DAPI-1.tif" becomes "DAPI_1_tif". Other listed characters stay and
        ' are still rejected when the channel is added.
        txtIP_CHN_NAME.Text = lbRefImg.SelectedItem.ToString.Replace("-", "_").Replace(" ", "_").Replace("+", "_").Replace(".", "_").Replace(",", "_")
    End Sub

    Private Sub lbRefImg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbRefImg.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clicking or typing in the channel list reloads the chosen channel into the form.
    ''' </summary>
    Private Sub lbIpCHNs_Click(sender As Object, e As EventArgs) Handles lbIpCHNs.Click
        ShowSelectedChannel()
    End Sub

    Private Sub lbIpCHNs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lbIpCHNs.KeyPress
        ShowSelectedChannel()
    End Sub

    Private Sub lbMethod_Click(sender As Object, e As EventArgs) Handles lbMethod.Click
        SelectChannel()
    End Sub
    ''' <summary>
    ''' Loads the default method picked in lbMethod into the form. No processing channel changes
    ''' until Add or Update is pressed.
    ''' </summary>
    Private Sub SelectChannel()
        If lbMethod.SelectedIndex >= 0 Then
            UpdateFormfromIPM(myData.lIPM(lbMethod.SelectedIndex))
        End If

    End Sub
    ''' <summary>
    ''' Handlers for the Data events; they follow each new Data instance because of WithEvents.
    ''' </summary>
    Private Sub updatereport(s As String) Handles myData.UpdateReport
        txtRep.AppendText(s & vbCrLf)
    End Sub
    Private Sub updateprogressbar(d As Double) Handles myData.UpdateProgres
        ' ProgressBar.Value throws outside Minimum..Maximum, so out-of-range progress values are
        ' dropped.
        If d >= ProgressBar.Minimum And d <= ProgressBar.Maximum Then ProgressBar.Value = d
    End Sub
    Private Sub updateTitle(s As String) Handles myData.UpdateTitle
        lblStatus.Text = s
    End Sub
    ''' <summary>
    ''' Shows the report tab and runs the processing of the current Data. A True result closes the
    ''' form; otherwise the form goes back to metadata creation unless the user cancelled.
    ''' </summary>
    Private Sub cmdStartImageProcessing_Click(sender As Object, e As EventArgs) Handles cmdStartImageProcessing.Click
        TabControl.SelectedTab = tabReport
        txtRep.Clear()
        ProgressBar.Value = 0
        myData.CancelImageProcessing = False
        ' Refresh and DoEvents let the report tab and cleared progress bar paint before the
        ' processing call.
        Me.Refresh()
        Application.DoEvents()
        If myData.DoImageProcessing Then
            Me.Close()
        Else
            If myData.CancelImageProcessing = False Then TabControl.SelectedTab = tabMetadataCreation
        End If
    End Sub
    Private Sub AIQCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AIQCToolStripMenuItem.Click
        frmAutoImageQC.ShowDialog()
    End Sub

    Private Sub cmdAdditionalImages_Click(sender As Object, e As EventArgs) Handles cmdAdditionalImages.Click
        If lbAddImg.Visible = False Then
            lbAddImg.Visible = True
        Else
            lbAddImg.Visible = False
        End If
    End Sub

    Private Sub cmdProcessingParameter_Click(sender As Object, e As EventArgs) Handles cmdProcessingParameter.Click
        lblMethodDescription.Visible = Not lblMethodDescription.Visible
        GroupBoxPreprocessing.Visible = Not GroupBoxPreprocessing.Visible
        GroupBoxSegmentation.Visible = Not GroupBoxSegmentation.Visible
        GroupBoxPostprocessing.Visible = Not GroupBoxPostprocessing.Visible
    End Sub

    ''' <summary>
    ''' Only sets CancelImageProcessing after the user confirms; cmdStartImageProcessing_Click reads
    ''' the flag afterwards to stay on the report tab.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        If MsgBox("Do you really want to cancel the image processing now?", vbYesNo, "CANCEL?") = vbYes Then
            txtRep.Text &= ">>> User request to cancel the image processing, please wait ... <<<" & vbCrLf
            myData.CancelImageProcessing = True
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' On entering the third tab, checks the tree for unchecked samples or FOVs and offers to move
    ''' their files first. The second tab page is colored yellow while this runs. SelectTab(2) at
    ''' the end raises this event again, and the yellow color makes that call skip the block before
    ''' the color is reset.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged
        If TabControl.SelectedIndex = 2 And TabControl.TabPages(1).BackColor <> Color.Yellow Then 'Reset backcolor here after returning from the other tabpage
            Dim DeselectedSamples As Boolean = False
            Dim Sample As String() = New String(tvSMPs.GetNodeCount(False)) {}
            Dim DeselectedFOVs As Boolean = False
            For i As Integer = 0 To tvSMPs.GetNodeCount(False) - 1
                If tvSMPs.Nodes(i).Checked = False Then
                    DeselectedSamples = True
                    ' Records the first three characters of each unchecked sample label, which
                    ' come from strSMPNr, so the samples can be found again after the FOV move
                    ' rebuilds the tree.
                    Sample(i) = Strings.Left(tvSMPs.Nodes(i).Text, 3)
                Else
                    Sample(i) = ""
                End If
                For j As Integer = 0 To tvSMPs.Nodes(i).GetNodeCount(False) - 1
                    If tvSMPs.Nodes(i).Nodes(j).Checked = False Then DeselectedFOVs = True
                Next
            Next
            ' The move prompts are shown while the second tab is active; SelectTab(1) raises this
            ' event with index 1, which the condition ignores.
            TabControl.SelectTab(1)
            TabControl.SelectedTab.BackColor = Color.Yellow
            If DeselectedFOVs = True And DeselectedSamples = True Then
                If MsgBox("Some FOVs and Samples have been deselected." & vbCrLf & "It is strongly recommended to apply the 'Move Image Files' functions on the deselected Samples and FOVs before you start the calculation!" & vbCrLf & vbCrLf & "Do you want to apply the 'Move deselected FOVs to ...' and the 'Move deselected samples (with all FOVs) to ...' functions now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Moving FOVs reloads the folder and rebuilds the tree, so the sample checks
                    ' are lost. The loop below unchecks samples whose labels start with a recorded
                    ' prefix before the sample move runs.
                    MoveDeselectedFOVsToToolStripMenuItem.PerformClick()
                    For i As Integer = 0 To tvSMPs.GetNodeCount(False) - 1
                        For j As Integer = 0 To Sample.Count - 1
                            If Sample(j) = Strings.Left(tvSMPs.Nodes(i).Text, 3) Then tvSMPs.Nodes(i).Checked = False
                        Next
                    Next
                    MoveDeselectedSampleswithAllFOVsToToolStripMenuItem.PerformClick()
                End If
            End If
            If DeselectedFOVs = True And DeselectedSamples = False Then
                If MsgBox("Some FOVs have been deselected." & vbCrLf & "It is strongly recommended to apply a 'Move Image Files' function on the deselected FOVs before you start the calculation!" & vbCrLf & vbCrLf & "Do you want to apply the 'Move deselected FOVs to ...' function now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    MoveDeselectedFOVsToToolStripMenuItem.PerformClick()
                End If
            End If
            If DeselectedFOVs = False And DeselectedSamples = True Then
                If MsgBox("Some Samples have been deselected." & vbCrLf & "It is strongly recommended to apply a 'Move Image Files' function on the deselected Samples before you start the calculation!" & vbCrLf & vbCrLf & "Do you want to apply the 'Move deselected samples (with all FOVs) to ...' function now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    MoveDeselectedSampleswithAllFOVsToToolStripMenuItem.PerformClick()
                End If
            End If
            ' Returns to the third tab while the yellow color still blocks re-entry; the normal
            ' color is restored only afterwards.
            TabControl.SelectTab(2)
            TabControl.TabPages(1).BackColor = SystemColors.Control
        End If
    End Sub

    Private Sub numThresholdLocalMax_ValueChanged(sender As Object, e As EventArgs) Handles numThresholdLocalMax.ValueChanged

    End Sub

    Private Sub optLocalMaxima_CheckedChanged(sender As Object, e As EventArgs) Handles optLocalMaxima.CheckedChanged

    End Sub

    ''' <summary>
    ''' The start form is hidden while this form is shown and made visible again when it closes.
    ''' </summary>
    Private Sub frmCreateIM_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        frmStart.Visible = True
    End Sub

    Private Sub frmCreateIM_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        frmStart.Visible = False
    End Sub
End Class
