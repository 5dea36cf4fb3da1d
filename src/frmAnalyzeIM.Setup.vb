' Sets up the image-analysis form and keeps its side dialogs in step with the chosen object and
' mode. On load it builds a checkbox tree view, calls StartIMDAnalysis, places the DlgFOVInfo
' dialog, applies DarkMode and hides frmStart. On closing it offers to save, then hides or closes
' every side dialog and shows frmStart again. SetModus maps the option buttons to the shared
' myObject and myModus values and opens, closes or moves the marker, ROI and cell dialogs to
' match. Both grid builders bind IMD.lCHN, so the display toggles and the set definitions edit the
' same channel objects.
Partial Public Class frmAnalyzeIM

    Public Property selFOV As FOV
    Public Property selSMP As SMP
    Public Property selCHN As CHN
    ''' <summary>
    ''' -1 is not a valid zero-based list index, so until it is assigned these point at no ROI and
    ''' no cell.
    ''' </summary>
    Public Property selROIIndex As Integer = -1
    Public Property selCellIndex As Integer = -1

    Public Property IMGw As Integer = 0
    Public Property IMGh As Integer = 0
    Public Property IMGdx As Integer = 0                                             'current shift of the image to display (upper left corner)
    Public Property IMGdy As Integer = 0
    Public Property IMGzoom As Single = 1.0                                            'current magnification of the image to display
    Public Property IMGzoomFactIn As Single = 1.02                                      'increase of the magnification of the image per step
    ''' <summary>
    ''' One step in followed by one step out gives 1.02 × 0.98 = 0.9996 when the factors are
    ''' multiplied into IMGzoom, so alternating steps drift slightly rather than returning to the
    ''' exact zoom.
    ''' </summary>
    Public Property IMGzoomFactOut As Single = 0.98                                     'increase of the magnification of the image per step
    Public Property IMGzoomMin As Single = 0.05                                         'minimal possible magnification
    Public Property IMGzoomMax As Single = 15                                         'maximal possible magnification

    Public Property ptImgMouseDown As Point                                      'PictureBox Control: coordinates of left mouse button down in original resolution

    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub frmAnalyzeIM_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' When ForcedExit is set, the save prompt is skipped. Otherwise only Yes saves; No just
        ' continues, and closing is never cancelled here.
        If IMD.ForcedExit = False Then
            If System.Windows.Forms.MessageBox.Show("Do you want to save your changes before you exit?", "Attention ...", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                ' The metadata file path is built from DirMetadata and FNMetadata, the same file
                ' name the Load handler shows in the window title.
                IMD.SaveDataSetToFiles(IO.Path.Combine(IMD.DirMetadata, IMD.FNMetadata), True)
            End If
        End If

        ' From here on, a failure in any hide or close call is skipped, so the remaining dialogs
        ' are still dealt with and frmStart is always made visible again.
        On Error Resume Next
        DlgCellInfo.DoShow = False
        DlgCellInfo.Hide()
        Me.myPBzoom.Visible = False
        frmRoiInfo.Close()
        frmMarkers.Close()
        DlgFOVInfo.DoShow = False
        DlgFOVInfo.Hide()

        ' This undoes the hiding of frmStart done at the end of Load.
        frmStart.Visible = True
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub frmAnalyzeIM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' this routine is called, when the form is opened by calling .Show or .ShowDialogue
        ' it contains all actions executed when opening the form 

        Debug.WriteLine("Form Loaded")

        ' Any exception ends the load sequence at the failing step and shows its message in
        ' txtMenuInfo. Later steps, including hiding frmStart, are then skipped, so the start form
        ' stays visible.
        Try
            DoubleBuffered = False
            ' The tree view is built in code and docked to fill the TLP_TV container, not placed
            ' by the designer.
            myTV = New TreeViewScrolled
            myTV.CheckBoxes = True
            myTV.Dock = DockStyle.Fill
            TLP_TV.Controls.Add(myTV)


            'show IMD
            StartIMDAnalysis()

            Text = ProgramName & " - " & IMD.FNMetadata

            WindowState = FormWindowState.Maximized

            ' DoShow is set before ShowInfo, and the dialog is sized before it is positioned,
            ' because its Top depends on its final height.
            DlgFOVInfo.DoShow = True
            DlgFOVInfo.ShowInfo(GetFOVInfo)
            DlgFOVInfo.Height = 440
            ' Top and Left align the dialog to the bottom-right. For example, a form height of
            ' 1000 gives Top = 1000 − 440 − 21 = 539. Top uses only Me.Height, while Left adds
            ' Me.Left.
            DlgFOVInfo.Top = Me.Height - DlgFOVInfo.Height - 21
            DlgFOVInfo.Left = Me.Left + Me.Width - DlgFOVInfo.Width - 20

            ' With more than five channel rows, the info text is expected to overflow the
            ' 440-pixel dialog, so a vertical scroll bar is added.
            If myDGchn.RowCount > 5 Then
                DlgFOVInfo.txtInfo.ScrollBars = ScrollBars.Vertical
            End If

            DarkMode()
            ' frmStart is hidden only after every earlier step has succeeded.
            frmStart.Visible = False

        Catch ex As Exception
            txtMenuInfo.Text = "ERROR at frmAnalyzeIM_Load: " & ex.Message
        End Try

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Public Sub SetModus()

        Try
            'check which object is selected
            If optCell.Checked = True Then myObject = enumObject.mCell
            If optROI.Checked = True Then myObject = enumObject.mROI
            If optMarker.Checked = True Then myObject = enumObject.mMarker

            'check which action is selected
            If optDraw.Checked = True Then myModus = enumModus.mDraw
            If optSelect.Checked = True Then myModus = enumModus.mSelect
            If optNavigate.Checked = True Then myModus = enumModus.mNavigate
            If optRemove.Checked = True Then myModus = enumModus.mRemove

            ' A mode value of 0 resets to Cell, disables all object choices, closes every side
            ' dialog and redraws the image.
            If myModus = 0 Then
                optCell.Checked = True
                optCell.Enabled = False
                optROI.Enabled = False
                optMarker.Enabled = False

                DlgCellInfo.DoShow = False
                DlgCellInfo.Hide()
                Me.myPBzoom.Visible = False

                frmMarkers.Close()
                frmRoiInfo.Close()

                DrawImg()
            End If

            ' Draw and Remove disable Cell, so only ROI or Marker can be drawn or removed. Select
            ' enables all three objects.
            If myModus = enumModus.mDraw Then
                optCell.Enabled = False
                optROI.Enabled = True
                optMarker.Enabled = True
            End If

            If myModus = enumModus.mSelect Then
                optCell.Enabled = True
                optROI.Enabled = True
                optMarker.Enabled = True
            End If

            If myModus = enumModus.mRemove Then
                optCell.Enabled = False
                optROI.Enabled = True
                optMarker.Enabled = True
            End If


            'open Dialog Markers when object marker and (mDraw, mSelect, mRemove)
            If (myObject = enumObject.mMarker And (myModus = enumModus.mDraw Or myModus = enumModus.mSelect Or myModus = enumModus.mRemove)) Then
                DlgCellInfo.DoShow = False
                DlgCellInfo.Hide()
                Me.myPBzoom.Visible = False

                frmRoiInfo.Close()
                frmMarkers.Show()
                frmMarkers.Top = Me.Top + 80
                frmMarkers.Left = Me.Left + Me.Width - frmMarkers.Width - 20

            End If


            'close all diqalogues when object ROI 
            If myObject = enumObject.mROI Then
                DlgCellInfo.DoShow = False
                DlgCellInfo.Hide()
                Me.myPBzoom.Visible = False

                frmMarkers.Close()
                frmRoiInfo.Close()
            End If

            'open Dialog ROI when object ROI and mDraw 
            If (myObject = enumObject.mROI And myModus = enumModus.mDraw) Then
                frmRoiInfo.Show()
                Me.myPBzoom.Visible = False
                frmRoiInfo.Top = Me.Top + 80
                frmRoiInfo.Left = Me.Left + Me.Width - frmRoiInfo.Width - 20
            End If


            'open Dialog Cell when object cell and mSelect 
            If myObject = enumObject.mCell And myModus = enumModus.mSelect Then
                frmMarkers.Close()
                frmRoiInfo.Close()
                DlgCellInfo.DoShow = True
                DlgCellInfo.Show()
                DlgCellInfo.Top = Me.Top + 276
                DlgCellInfo.Left = Me.Left + Me.Width - DlgCellInfo.Width - 20
                DlgCellInfo.chkBox.Text = "Close-up"
                DlgCellInfo.chkBox.Visible = True

                ' The close-up picture box reappears only if the checkbox was already checked.
                ' Otherwise it stays as hidden by earlier blocks.
                If DlgCellInfo.chkBox.Checked Then
                    myPBzoom.Visible = True
                End If

            End If


            'hide Dialog Cell and set option to ROI when object cell, modus draw or remove
            If (myObject = enumObject.mCell And (myModus = enumModus.mDraw Or myModus = enumModus.mRemove)) Then
                DlgCellInfo.DoShow = False
                DlgCellInfo.Hide()
                Me.myPBzoom.Visible = False
                optROI.Checked = True
            End If


        Catch ex As Exception
            ' The exception text is dropped here, so only the method name is reported.
            txtMenuInfo.Text = "ERROR at SetModus"
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub CreateCHNdatagridview()

        ' Turning off auto-generation before binding means only the columns added below appear,
        ' and the grid lists exactly the items of IMD.lCHN.
        myDGchn.AutoGenerateColumns = False
        myDGchn.DataSource = IMD.lCHN
        myDGchn.AllowUserToResizeColumns = False
        myDGchn.AllowUserToResizeRows = False
        myDGchn.AllowUserToOrderColumns = False
        myDGchn.AllowUserToDeleteRows = False
        myDGchn.AllowUserToAddRows = False
        myDGchn.MultiSelect = False
        myDGchn.SelectionMode = DataGridViewSelectionMode.CellSelect
        ' Selection colours equal the normal colours, so a selected cell shows no highlight.
        myDGchn.DefaultCellStyle.SelectionBackColor = myDGchn.DefaultCellStyle.BackColor
        myDGchn.DefaultCellStyle.SelectionForeColor = myDGchn.DefaultCellStyle.ForeColor

        Dim txtBoxColumChnFarb As New DataGridViewTextBoxColumn
        txtBoxColumChnFarb.Name = ""
        txtBoxColumChnFarb.ToolTipText = ""
        txtBoxColumChnFarb.HeaderText = ""
        ' This 2-pixel unnamed column has no binding and is read-only. Its minimum width is
        ' lowered first, since a width below MinimumWidth is refused on Mono.
        txtBoxColumChnFarb.MinimumWidth = 2
        txtBoxColumChnFarb.Width = 2
        txtBoxColumChnFarb.ReadOnly = True

        ' This column is unbound and read-only. Its cells get their colour from
        ' myDGchn_UpdateColors after all columns are added.
        Dim txtBoxColumChnColor As New DataGridViewTextBoxColumn
        txtBoxColumChnColor.Name = "Color"
        txtBoxColumChnColor.ToolTipText = "channel color (Click to select a new color)"
        txtBoxColumChnColor.HeaderText = ""
        txtBoxColumChnColor.Width = 16
        txtBoxColumChnColor.ReadOnly = True

        Dim txtBoxColumChnName As New DataGridViewTextBoxColumn
        txtBoxColumChnName.DataPropertyName = "UsrName"
        txtBoxColumChnName.Name = "CHN_Name"
        txtBoxColumChnName.ToolTipText = "channel name [shortcut keys: [1],[2],[3],[4]]"
        txtBoxColumChnName.HeaderText = "channel"
        txtBoxColumChnName.Width = 84
        txtBoxColumChnName.ReadOnly = False

        Dim chkBoxColumChnShowSet As New DataGridViewCheckBoxColumn
        chkBoxColumChnShowSet.DataPropertyName = "ShowSet"
        chkBoxColumChnShowSet.Name = "CHN_ShowSet"
        chkBoxColumChnShowSet.ToolTipText = "Show all valid cells of this channel according to the 'Set' definition (see 'Set Definitions' tab)" & " " &
            "[shortcut keys: [Q],[W],[E],[R]]"
        chkBoxColumChnShowSet.HeaderText = "set"
        With chkBoxColumChnShowSet
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
            .Width = 33
            ' The check state is written to the bound property as 1 or 0 rather than True or
            ' False. The same applies to the sub set and invalid columns.
            .TrueValue = 1
            .FalseValue = 0
            .FlatStyle = FlatStyle.Flat
            .ReadOnly = False
        End With

        Dim chkBoxColumChnShowSubSet As New DataGridViewCheckBoxColumn
        chkBoxColumChnShowSubSet.DataPropertyName = "ShowSubSet"
        chkBoxColumChnShowSubSet.Name = "CHN_ShowSubSet"
        chkBoxColumChnShowSubSet.ToolTipText = "Show all valid cells of this channel according to the 'Sub Set' definition (see 'Set Definitions' tab)" & " " &
            "[shortcut keys: [A],[S],[D],[F]]"
        chkBoxColumChnShowSubSet.HeaderText = "sub set"
        With chkBoxColumChnShowSubSet
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
            .Width = 50
            .TrueValue = 1
            .FalseValue = 0
            .FlatStyle = FlatStyle.Flat
            .ReadOnly = False
        End With

        Dim chkBoxColumChnShowNotSet As New DataGridViewCheckBoxColumn
        chkBoxColumChnShowNotSet.DataPropertyName = "ShowNotSet"
        chkBoxColumChnShowNotSet.Name = "CHN_ShowNotSet"
        chkBoxColumChnShowNotSet.ToolTipText = "Show all not valid cells of this channel, cells which do not match the 'Set' or 'Sub Set' criteria" & " " &
            "(see 'Set Definitions' tab) [shortcut keys: [Y]or[Z],[X],[C],[V]]"
        chkBoxColumChnShowNotSet.HeaderText = "invalid"
        With chkBoxColumChnShowNotSet
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
            .Width = 50
            .TrueValue = 1
            .FalseValue = 0
            .FlatStyle = FlatStyle.Flat
            .ReadOnly = False
        End With

        myDGchn.ColumnHeadersVisible = True
        ' The order of adding sets the display order: blank, colour, name, sub set, set, invalid.
        ' Sub set comes before set, unlike the order they are declared in.
        myDGchn.Columns.Add(txtBoxColumChnFarb)
        myDGchn.Columns.Add(txtBoxColumChnColor)
        myDGchn.Columns.Add(txtBoxColumChnName)
        myDGchn.Columns.Add(chkBoxColumChnShowSubSet)
        myDGchn.Columns.Add(chkBoxColumChnShowSet)
        myDGchn.Columns.Add(chkBoxColumChnShowNotSet)

        ' Colours are applied only after the columns exist, and SetChannel is then called with
        ' index 0 once the grid is complete.
        myDGchn_UpdateColors()

        SetChannel(0)

        myDGchn.ShowCellToolTips = True
        myDGchn.Update()
    End Sub


    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub CreateSetDefdatagridview()
        ' This grid has the same data source as the channel grid, so editing UsrName in either
        ' grid changes the same channel object.
        myDGSetDef.AutoGenerateColumns = False
        myDGSetDef.DataSource = IMD.lCHN
        myDGSetDef.AllowUserToResizeColumns = True
        myDGSetDef.AllowUserToResizeRows = True
        myDGSetDef.AllowUserToOrderColumns = False
        myDGSetDef.AllowUserToDeleteRows = False
        myDGSetDef.AllowUserToAddRows = False
        myDGSetDef.MultiSelect = False
        ' Rows grow to fit the wrapped text of the 500-pixel definition columns, which is why row
        ' resizing is allowed here but not in the channel grid.
        myDGSetDef.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        myDGSetDef.SelectionMode = DataGridViewSelectionMode.CellSelect


        'help button for this line
        Dim btnColumnhelp As New DataGridViewButtonColumn()
        ' With UseColumnTextForButtonValue, every row's button shows "?" without needing a bound
        ' value.
        btnColumnhelp.Text = "?"
        btnColumnhelp.UseColumnTextForButtonValue = True
        btnColumnhelp.Name = "CHN_Shelp"
        btnColumnhelp.Width = 25
        btnColumnhelp.HeaderText = ""

        'help button for this line
        Dim btnColumnhelp2 As New DataGridViewButtonColumn()
        btnColumnhelp2.Text = "?"
        btnColumnhelp2.UseColumnTextForButtonValue = True
        btnColumnhelp2.Name = "CHN_SShelp"
        btnColumnhelp2.Width = 25
        btnColumnhelp2.HeaderText = ""


        Dim txtBoxColumChnName As New DataGridViewTextBoxColumn
        txtBoxColumChnName.DataPropertyName = "UsrName"
        txtBoxColumChnName.Name = "CHN_Name"
        txtBoxColumChnName.ToolTipText = "Show all valid cells of this channel"
        txtBoxColumChnName.HeaderText = "Channel Name"
        txtBoxColumChnName.Width = 110
        txtBoxColumChnName.ReadOnly = False

        Dim txtBoxColumDefSet As New DataGridViewTextBoxColumn
        txtBoxColumDefSet.DataPropertyName = "DefSet"
        txtBoxColumDefSet.Name = "CHN_DefSet"
        With txtBoxColumDefSet
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ToolTipText = "Show all valid cells of this channel"
            .HeaderText = "Set Definition"
            .Width = 500
            .ReadOnly = False
        End With

        Dim txtBoxColumDefSubSet As New DataGridViewTextBoxColumn
        txtBoxColumDefSubSet.DataPropertyName = "DefSubSet"
        txtBoxColumDefSubSet.Name = "CHN_DefSubSet"
        With txtBoxColumDefSubSet
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ToolTipText = "Show all valid cells of this channel"
            .HeaderText = "Sub Set Definition"
            .Width = 500
            .ReadOnly = False
        End With

        myDGSetDef.ColumnHeadersVisible = True
        ' Each "?" column is added directly before one definition column: CHN_Shelp before the set
        ' definition and CHN_SShelp before the sub set definition.
        myDGSetDef.Columns.Add(txtBoxColumChnName)
        myDGSetDef.Columns.Add(btnColumnhelp)
        myDGSetDef.Columns.Add(txtBoxColumDefSet)
        myDGSetDef.Columns.Add(btnColumnhelp2)
        myDGSetDef.Columns.Add(txtBoxColumDefSubSet)

    End Sub

End Class
