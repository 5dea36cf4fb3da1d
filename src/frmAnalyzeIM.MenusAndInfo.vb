' Handles the menus, tab switches, resizing, mouse wheel and info buttons of the metadata analysis
' form, mostly by passing the current state to IMD or by writing plain-text reports into txtInfo.
' The channel, marker and ROI buttons each build their report in a StringBuilder from IMD's lists,
' filtered by the selected sample, FOV and channel, and replace txtInfo's text in one step at the
' end. Edits in the two definition grids turn cmdCalculateValidCells yellow; the next tab change
' turns yellow into red, and a red button is clicked, so valid cells are recalculated before work
' goes on. The zoom box paint handler crops the area around the closest polygon, using the
' ClosestPolyScreen*zoom values set elsewhere in the form.
Imports System.Drawing.Imaging

Partial Public Class frmAnalyzeIM


    Private Sub chkReportShowCF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReportShowCF.CheckedChanged
        ' The flag is copied only while IMD is loaded, so toggling the box before loading leaves
        ' IMD.Report unchanged.
        If IMDloaded Then IMD.Report.flgShowCF = chkReportShowCF.Checked
    End Sub

    Private Sub SampleInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SampleInfoToolStripMenuItem.Click
        frmSampleSummary.Show()
    End Sub

    Private Sub ExitWithoutSavingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitWithoutSavingToolStripMenuItem.Click
        ' ForcedExit is set before the question, so it is set whichever button the user presses.
        IMD.ForcedExit = True

        ' Yes closes this form and then frmStart; No closes only this form.
        If MessageBox.Show("Press [YES] if you want to exit ACMEtool at all. " & vbCrLf &
                           "Press [NO] if only the metadata analyze window should be closed!", "Exit at all?", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Me.Close()
            frmStart.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub frmAnalyzeIM_Click(sender As System.Object, e As System.EventArgs) Handles Me.Click

    End Sub

    Private Sub frmAnalyzeIM_ClientSizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.ClientSizeChanged


    End Sub

    Private Sub frmAnalyzeIM_RightToLeftChanged(sender As System.Object, e As System.EventArgs) Handles Me.RightToLeftChanged

    End Sub

    Private Sub TabControl_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl.SelectedIndexChanged

        Try
            ' Tab 0 brings the FOV info dialog back only if leaving tab 0 hid it and tagged it
            ' "INVISIBLE", so a dialog that was already closed there stays closed.
            If TabControl.SelectedIndex = 0 Then
                If CStr(DlgFOVInfo.Tag) = "INVISIBLE" Then
                    DlgFOVInfo.Visible = True
                    DlgFOVInfo.Tag = ""
                End If
                SetModus()

            Else
                If DlgFOVInfo.Visible = True Then
                    DlgFOVInfo.Visible = False
                    DlgFOVInfo.Tag = "INVISIBLE"
                End If

                ' These windows are hidden without a tag, so unlike the FOV info dialog they do
                ' not reappear when the user returns to tab 0.
                DlgCellInfo.Visible = False
                myPBzoom.Visible = False
                frmRoiInfo.Visible = False
                frmMarkers.Visible = False
            End If

            ' Yellow is set by the grid CellValueChanged handlers. Here it becomes red and the
            ' view moves to tab 2; setting SelectedIndex to a different tab raises this handler
            ' again, which then sees red.
            If cmdCalculateValidCells.BackColor = Color.Yellow Then
                MsgBox("Parameters at 'Set Definitions' changed without recalculation!" & vbCrLf _
                       & "'Calculate vaild cells' will be done now!")
                cmdCalculateValidCells.BackColor = Color.Red
                TabControl.SelectedIndex = 2
            End If

            ' Red is checked after the yellow step, so a change made since the last calculation
            ' leads to the click on this same tab change.
            If cmdCalculateValidCells.BackColor = Color.Red Then
                cmdCalculateValidCells.PerformClick()
            End If

        Catch ex As Exception
            ' The message appears when every field but InnerException is set; a missing inner
            ' exception leaves its message empty.
            If Not ex Is Nothing AndAlso Not ex.Message Is Nothing AndAlso Not ex.Source Is Nothing AndAlso Not ex.TargetSite Is Nothing AndAlso Not ex.TargetSite.Name Is Nothing Then

                ' Any exception from the block is swallowed; if one of the checked fields is
                ' Nothing, no message is shown at all.
                MsgBox("If you see this an error occured, most likely on the try to load a metadatfile and its corresponding images." & vbCrLf _
                     & "However, in many cases this error can be ignored and ACMEtool will still work like expected." & vbCrLf _
                     & vbCrLf _
                     & "If not here are some details on the error: " & vbCrLf _
                     & "Message: " & ex.Message & vbCrLf _
                     & "Source: " & ex.Source & vbCrLf _
                     & "Target: " & ex.TargetSite.Name & vbCrLf _
                     & "InnerExeptionMessage: " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & "Error at TabControl_SelectedIndexChanged")
            End If

        End Try
    End Sub

    Private Sub SelectSamplesContainingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectSamplesContainingToolStripMenuItem.Click
        Dim query As String

        ' InputBox returns an empty string on Cancel, which would select all samples, so nothing is
        ' done then.
        query = InputBox("Enter a query ...", "Select samples with names containing ...")
        If query = "" Then Exit Sub
        ' The four menu handlers below call SelectMoveSamples the same way and differ only in the
        ' third and fourth Boolean and in the query text.
        IMD.SelectMoveSamples(myTV, False, True, True, IMD.DirImages, query, MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectAllSamplesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeselectAllSamplesToolStripMenuItem.Click
        IMD.SelectMoveSamples(myTV, False, True, False, IMD.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectSamplesContainingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeselectSamplesContainingToolStripMenuItem.Click
        Dim query As String

        query = InputBox("Enter a query ...", "Select samples with names containing ...")
        ' An empty query, as from Cancel, ends the handler and leaves the selection unchanged.
        If query = "" Then Exit Sub
        IMD.SelectMoveSamples(myTV, False, True, False, IMD.DirImages, query, MoveFromList, MoveToList)
    End Sub

    Private Sub SelectAllFOVsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllFOVsToolStripMenuItem.Click
        ' The FOV commands pass an empty query and False as the third Boolean, where the sample
        ' commands pass True.
        IMD.SelectMoveSamples(myTV, False, False, True, IMD.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub DeselectAllFOVsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeselectAllFOVsToolStripMenuItem.Click
        IMD.SelectMoveSamples(myTV, False, False, False, IMD.DirImages, "", MoveFromList, MoveToList)
    End Sub

    Private Sub frmAnalyzeIM_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Each failing statement is skipped and the next one runs, so the info box layout below is
        ' still updated when the image part fails.
        On Error Resume Next
        If IMDloaded Then
            Dim w, h As Single

            ' The zoom that fits the image is taken from FOV 0's size after fixed margins are
            ' subtracted. For example, a form 1276.5 wide and 588 high with a 1000×1000 image
            ' gives w = 1.0 and h = 0.5, and the smaller value, 0.5, is chosen so the whole image
            ' fits.
            w = (Me.Width - 276.5) / IMD.lFOV(0).ImgWidth
            h = (Me.Height - 88) / IMD.lFOV(0).ImgHeight
            If w < h Then
                DefaultZoomFactor = w
            Else
                DefaultZoomFactor = h
            End If

            ' Every resize resets the zoom to the fitting value and redraws, so any zoom the user
            ' set before is lost.
            IMGzoom = DefaultZoomFactor
            DrawImg()
        End If

        ' The info group box and its text box keep fixed distances to the form's right and bottom
        ' edges.
        gbInfo.Width = Me.Width - gbInfo.Left - 30
        gbInfo.Height = Me.Height - gbInfo.Top - 95
        txtInfo.Width = gbInfo.Width - 30
        txtInfo.Height = gbInfo.Height - txtInfo.Top - 15
    End Sub

    Private Sub frmAnalyzeIM_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        ' To the right of the tree panel the wheel zooms. Over the panel, below y 325 it sends Up
        ' or Down keys to the focused control, above y 275 it steps through channels, and between
        ' 275 and 325 it does nothing.
        If e.Location.X > TLP_TV.Width Then
            myTV_MouseWheelZoome(e.Delta)
        Else
            If e.Location.Y > 325 Then
                If e.Delta > 0 Then
                    SendKeys.Send("{UP}")
                Else
                    SendKeys.Send("{DOWN}")
                End If
            ElseIf e.Location.Y < 275 Then
                If e.Delta > 0 Then
                    ' Wheel up passes the selected channel's ID minus one and wheel down passes it
                    ' plus one.
                    SetChannel(selCHN.ID - 1)
                Else
                    SetChannel(selCHN.ID + 1)
                End If
            End If
        End If

    End Sub

    Private Sub cmdShowChannelInfo_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowChannelInfo.Click
        Dim Line() As String
        Dim CHNinfo(), DetailInfo() As String
        Dim CHNidx, CHNsubIdx, i, j As Integer
        Dim MyOutput = New System.Text.StringBuilder

        ' Each channel gets a block with its header, reference image, any additional and binary
        ' image names, and its parsed description.
        For CHNidx = 0 To IMD.lCHN.Count - 1
            MyOutput.Append("==============================================================================================" & vbCrLf)
            MyOutput.Append("CHANNEL " & IMD.lCHN(CHNidx).ID & " - " & IMD.lCHN(CHNidx).UsrName & vbCrLf)
            MyOutput.Append("----------------------------------------------------------------------------------------------" & vbCrLf)
            MyOutput.Append("Reference Image:                 " & IMD.lCHN(CHNidx).ImgRefName & vbCrLf)
            ' From this point until the end of the method, every failing statement is skipped.
            On Error Resume Next
            If IMD.lCHN(CHNidx).ImgAddName.Count > 0 Then
                For CHNsubIdx = 0 To IMD.lCHN(CHNidx).ImgAddName.Count - 1
                    MyOutput.Append(" + Additonal Image:              " & IMD.lCHN(CHNidx).ImgAddName(CHNsubIdx) & vbCrLf)
                Next
            End If
            If IMD.lCHN(CHNidx).ImgBinName <> "" Then
                MyOutput.Append("Binary Image:                    " & IMD.lCHN(CHNidx).ImgBinName & vbCrLf)
            End If

            ' The description is split on spaces into "key:value" tokens and is printed only if
            ' there are at least two. "Exposure:200 Gain:2" gives "Exposure:" plus 24 spaces and
            ' "200", so values start in column 34, the same as after "Reference Image:". Keys of
            ' 32 or more characters get no padding, a token without a colon prints with an empty
            ' value, and in "Time:10:30" only "10" is shown.
            CHNinfo = IMD.lCHN(CHNidx).Description.Split(" "c)
            If CHNinfo.Count > 1 Then
                For CHNsubIdx = 0 To CHNinfo.Count - 1
                    DetailInfo = CHNinfo(CHNsubIdx).Split(":"c)
                    MyOutput.Append(DetailInfo(0) & ":")
                    For j = 1 To 32 - Len(DetailInfo(0))
                        MyOutput.Append(" ")
                    Next
                    MyOutput.Append(If(DetailInfo.Length > 1, DetailInfo(1), "") & vbCrLf)
                Next
            End If
            MyOutput.Append(vbCrLf)
        Next

        ' All channel blocks are written to txtInfo in a single assignment.
        txtInfo.Text = MyOutput.ToString

    End Sub

    Private Sub myDGSetDef_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles myDGSetDef.CellValueChanged
        ' Yellow marks set definitions changed since the last calculation; the tab change handler
        ' turns it into a forced recalculation.
        cmdCalculateValidCells.BackColor = Color.Yellow
    End Sub

    Private Sub myDGovlDef_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles myDGovlDef.CellValueChanged
        cmdCalculateValidCells.BackColor = Color.Yellow
    End Sub

    Private Sub cmdShowMarkerInfo_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowMarkerInfo.Click
        Dim laktFOVMark As IEnumerable(Of Mark)
        Dim objMark As Mark
        Dim id As Integer
        Dim MyOutput = New System.Text.StringBuilder

        '----- List all markers of actual FOV --------
        laktFOVMark = From m As Mark In IMD.lMark _
                        Where m.FOVID_fk = selFOV.ID And m.SMPID_fk = selSMP.ID _
                        Select m

        '----- fill list with data -------------------

        MyOutput.Append("=================================================================================================================================" & vbCrLf)
        MyOutput.Append(selSMP.SMPNr & " " & selFOV.FOVNr & " " & selCHN.FileName & " " & selSMP.Name & vbCrLf)
        MyOutput.Append("=================================================================================================================================" & vbCrLf)
        ' Headers and rows use the same right-aligned widths, so the columns line up in a
        ' fixed-width font.
        MyOutput.AppendFormat("{0,7}", "Index")
        MyOutput.AppendFormat("{0,10}", "Mark_ID")
        MyOutput.AppendFormat("{0,10}", "Mark_X")
        MyOutput.AppendFormat("{0,10}", "Mark_Y")
        MyOutput.AppendFormat("{0,20}", "Marker_Name")
        MyOutput.AppendFormat("{0,20}", "Marker_Shape")
        MyOutput.AppendFormat("{0,50}", "Marker_Description")
        MyOutput.Append(vbCrLf)

        ' id numbers the rows and also tells afterwards whether any mark was found.
        id = 0
        ' The query runs here and yields only marks whose FOV and sample IDs match the selected
        ' FOV and sample.
        For Each objMark In laktFOVMark
            MyOutput.AppendFormat("{0,7}", id)
            MyOutput.AppendFormat("{0,10}", objMark.MarkerID_fk)
            MyOutput.AppendFormat("{0,10}", objMark.X)
            MyOutput.AppendFormat("{0,10}", objMark.Y)
            ' The mark's marker is found by its ID.
            Dim objMarker As Marker = IMD.lMarker.Find(Function(m) m.ID = objMark.MarkerID_fk)
            MyOutput.AppendFormat("{0,20}", objMarker.Name)
            MyOutput.AppendFormat("{0,20}", objMarker.Shape)
            MyOutput.AppendFormat("{0,50}", objMarker.Description)
            MyOutput.Append(vbCrLf)
            id = id + 1
        Next

        ' With no matching mark a short message is shown instead of a table with only a header.
        If id > 0 Then
            txtInfo.Text = MyOutput.ToString
        Else
            txtInfo.Text = "Sorry, I can not find any Marker on the current FOV."
        End If

    End Sub

    Private Sub cmdShowROIInfo_Click(sender As System.Object, e As System.EventArgs) Handles cmdShowROIInfo.Click
        Dim objROI As ROI
        Dim gv As List(Of String)
        Dim pBorder() As Boolean
        Dim PInsideAllFOV As List(Of System.Tuple(Of Integer, Integer, Boolean))
        Dim pBorderPoints As List(Of System.Tuple(Of Integer, Integer))
        Dim i, j, iROI, pIn, pBo As Integer
        Dim d, minDist As Double
        Dim ROIinfo = New System.Text.StringBuilder
        Dim cF As Boolean = False

        ' When lROI is Nothing, nothing is built and the no-ROI message is shown.
        If Not IsNothing(IMD.lROI) Then
            txtInfo.Text = "Please wait, creation of ROI statistic in progress." & vbCrLf
            txtInfo.Update()
            If IMD.lROI.Count > 0 Then
                For Each objROI In IMD.lROI
                    ' Before the FOV filter, every ROI, deleted ones and those on other FOVs
                    ' included, gets a new empty cell ID list and new count lists holding one zero
                    ' per channel, so this button resets those values on all ROIs.
                    objROI.CellsID_fk = New List(Of Integer)
                    objROI.CellsID_fk.Clear()
                    'make sure that NrCells Lists have at least one element for each channel
                    objROI.NrCellsS = New List(Of Integer)
                    objROI.NrCellsSS = New List(Of Integer)
                    For j = 0 To IMD.lCHN.Count - 1
                        objROI.NrCellsS.Add(0)
                        objROI.NrCellsSS.Add(0)
                    Next

                    ' Only ROIs of the selected FOV that are not deleted are reported; a star is
                    ' added and the box repainted for each as progress, since the loop keeps the
                    ' form busy.
                    If objROI.FOVID_fk = selFOV.ID And objROI.deleted = False Then
                        txtInfo.Text() = txtInfo.Text & "*"
                        txtInfo.Update()
                        ROIinfo.Append("=======================================================================" & vbCrLf)
                        ROIinfo.Append(selSMP.SMPNr & " " & selFOV.FOVNr & " " & selCHN.FileName & " " & selSMP.Name & vbCrLf)
                        ROIinfo.Append("=======================================================================" & vbCrLf)
                        ROIinfo.AppendFormat("{0,40}", " ROI " & objROI.ID & " " & objROI.Category & ":" & objROI.Name)
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,10}", "ROI_Area")
                        ROIinfo.AppendFormat("{0,15}", "ROI_Perimeter")
                        ROIinfo.AppendFormat("{0,9}", "ROI_Top")
                        ROIinfo.AppendFormat("{0,10}", "ROI_Left")
                        ROIinfo.AppendFormat("{0,11}", "ROI_Right")
                        ROIinfo.AppendFormat("{0,12}", "ROI_Bottom")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,10}", Math.Round(objROI.Area, 2))
                        ROIinfo.AppendFormat("{0,15}", Math.Round(objROI.Perimeter, 2))
                        ROIinfo.AppendFormat("{0,9}", objROI.pTop)
                        ROIinfo.AppendFormat("{0,10}", objROI.pLeft)
                        ROIinfo.AppendFormat("{0,11}", objROI.pRight)
                        ROIinfo.AppendFormat("{0,12}", objROI.pBottom)
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,70}", "-----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,40}", "Coordinates of corner points of the ROI")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,70}", "-----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,7}", "ROI_ID")
                        ROIinfo.AppendFormat("{0,10}", "Polygon_X")
                        ROIinfo.AppendFormat("{0,10}", "Polygon_Y")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Category")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Name")
                        ROIinfo.Append(vbCrLf)
                        ' Corner points come from P and are rounded to two decimals.
                        For i = 0 To objROI.P.Count - 1
                            ROIinfo.AppendFormat("{0,7}", objROI.ID)
                            ROIinfo.AppendFormat("{0,10}", Math.Round(objROI.P(i).X, 2))
                            ROIinfo.AppendFormat("{0,10}", Math.Round(objROI.P(i).Y, 2))
                            ROIinfo.AppendFormat("{0,20}", objROI.Category)
                            ROIinfo.AppendFormat("{0,20}", objROI.Name)
                            ROIinfo.Append(vbCrLf)
                        Next

                        '-----------------------
                        ROIinfo.AppendFormat("{0,70}", "----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,41}", "Coordinates of all boundary points of the ROI")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,70}", "----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,7}", "ROI_ID")
                        ROIinfo.AppendFormat("{0,10}", "Point_X")
                        ROIinfo.AppendFormat("{0,10}", "Point_Y")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Category")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Name")
                        ROIinfo.Append(vbCrLf)

                        gv = New List(Of String)
                        objROI.GetGrayValues(gv)
                        pIn = objROI.Pinside.Count
                        ' Indices 0 to pIn-1 of pBorder are used for the interior points.
                        ReDim pBorder(pIn + 1)

                        ' First pass over Pinside in its stored order: each run of entries with
                        ' the same X and Y growing by one is a vertical run, and the first and
                        ' last point of each run are marked. For (5,1),(5,2),(5,3),(6,1), index 0
                        ' is marked, and the X change at index 3 marks (6,1) and (5,3), leaving
                        ' (5,2) unmarked.
                        For j = 0 To pIn - 1
                            pBorder(j) = False
                            If j > 0 Then
                                If objROI.Pinside(j).X <> objROI.Pinside(j - 1).X Then
                                    pBorder(j) = True
                                    pBorder(j - 1) = True
                                Else
                                    If objROI.Pinside(j).Y <> (objROI.Pinside(j - 1).Y + 1) Then
                                        pBorder(j) = True
                                        pBorder(j - 1) = True
                                    End If
                                End If
                            Else
                                pBorder(j) = True
                            End If

                        Next

                        ' Item3 keeps the first-pass mark so that pBorder can be reused for the
                        ' second pass.
                        PInsideAllFOV = New List(Of System.Tuple(Of Integer, Integer, Boolean))
                        For i = 0 To pIn - 1
                            PInsideAllFOV.Add(System.Tuple.Create(objROI.Pinside(i).X, objROI.Pinside(i).Y, pBorder(i)))
                        Next
                        ' OrderBy is stable, so points of one row keep their earlier relative
                        ' order after sorting by Y.
                        PInsideAllFOV = PInsideAllFOV.OrderBy(Function(s) s.Item2).ToList

                        ' Second pass over rows: a new Y, or an X that is not the previous X plus
                        ' one, marks the point and its predecessor as ends of a horizontal run.
                        For j = 0 To pIn - 1
                            pBorder(j) = False
                            If j > 0 Then
                                If PInsideAllFOV(j).Item2 <> PInsideAllFOV(j - 1).Item2 Then
                                    pBorder(j) = True
                                    pBorder(j - 1) = True
                                Else
                                    If PInsideAllFOV(j).Item1 <> (PInsideAllFOV(j - 1).Item1 + 1) Then
                                        pBorder(j) = True
                                        pBorder(j - 1) = True
                                    End If
                                End If
                            Else
                                pBorder(j) = True
                            End If
                        Next

                        pBorderPoints = New List(Of System.Tuple(Of Integer, Integer))
                        For j = 0 To pIn - 1
                            ' A point counts as boundary if either pass marked it, that is, if it
                            ' ends a vertical or a horizontal run; these points are also stored
                            ' for the distance step.
                            If PInsideAllFOV(j).Item3 Or pBorder(j) Then
                                ROIinfo.AppendFormat("{0,7}", objROI.ID)
                                ROIinfo.AppendFormat("{0,10}", PInsideAllFOV(j).Item1)
                                ROIinfo.AppendFormat("{0,10}", PInsideAllFOV(j).Item2)
                                pBorderPoints.Add(System.Tuple.Create(PInsideAllFOV(j).Item1, PInsideAllFOV(j).Item2))
                                ROIinfo.AppendFormat("{0,20}", objROI.Category)
                                ROIinfo.AppendFormat("{0,20}", objROI.Name)
                                ROIinfo.Append(vbCrLf)
                            End If
                        Next

                        '----------------- Coordinates of all points inside the ROI --------------------------
                        ROIinfo.AppendFormat("{0,70}", "----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,41}", "Coordinates of all points inside the ROI")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,70}", "----------------------------------------------------------------------")
                        ROIinfo.Append(vbCrLf)
                        ROIinfo.AppendFormat("{0,7}", "ROI_ID")
                        ROIinfo.AppendFormat("{0,10}", "Point_X")
                        ROIinfo.AppendFormat("{0,10}", "Point_Y")
                        ROIinfo.AppendFormat("{0,30}", "Shortest_dist._to_boundary")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Category")
                        ROIinfo.AppendFormat("{0,20}", "ROI_Name")
                        ROIinfo.Append(vbCrLf)
                        ' Interior points are listed in their original order, each with the
                        ' distance to its nearest boundary point.
                        For iROI = 0 To objROI.Pinside.Count - 1
                            ROIinfo.AppendFormat("{0,7}", objROI.ID)
                            ROIinfo.AppendFormat("{0,10}", objROI.Pinside(iROI).X)
                            ROIinfo.AppendFormat("{0,10}", objROI.Pinside(iROI).Y)
                            ' The d > 0 test skips the point itself, so a boundary point gets the
                            ' distance to the nearest other one; with no other boundary point the
                            ' start value prints as 100000.00. For (5,2) with boundary points
                            ' (5,1) and (5,3), d is 1 and "1.00" is shown.
                            minDist = 100000
                            For pBo = 0 To pBorderPoints.Count - 1
                                d = Math.Sqrt(Math.Pow(Math.Abs(objROI.Pinside(iROI).X - pBorderPoints(pBo).Item1), 2) + Math.Pow(Math.Abs(objROI.Pinside(iROI).Y - pBorderPoints(pBo).Item2), 2))
                                If d < minDist And d > 0 Then minDist = d
                            Next
                            ROIinfo.AppendFormat("{0,30}", Format(minDist, "######0.00"))
                            ROIinfo.AppendFormat("{0,20}", objROI.Category)
                            ROIinfo.AppendFormat("{0,20}", objROI.Name)
                            ROIinfo.Append(vbCrLf)
                        Next

                        ' cF records that at least one ROI was written, so the table replaces the
                        ' progress stars.
                        cF = True
                    End If
                Next
            End If
        End If

        If cF Then
            txtInfo.Text = ROIinfo.ToString
        Else
            txtInfo.Text = "Sorry, I can not find any ROI on the current FOV."
        End If

        txtInfo.Update()
    End Sub

    Private Sub myPBzoom_paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles myPBzoom.Paint
        Dim zoomSize As Integer

        ' The crop is always drawn as a 180 by 180 pixel square.
        zoomSize = 180

        If Not myPBzoom.Image Is Nothing Then
            Try
                Dim bmpSource As New Bitmap(myPBzoom.Image)
                Dim clip As Rectangle
                Dim format As PixelFormat
                Dim cropImage As Bitmap
                Dim laktTopPos, laktLeftPos As Integer

                format = bmpSource.PixelFormat

                ' A polygon that fits in the square is centered in it: with left 100 and width 60
                ' the clip starts at 100 - (180 - 60) / 2 = 40. Negative starts are set to 0.
                If ClosestPolyScreenWzoom <= zoomSize And ClosestPolyScreenHzoom <= zoomSize Then
                    '--- choosen Polygon smaller than zoomSize
                    'center region around actual ROI
                    laktLeftPos = ClosestPolyScreenLzoom - CInt((zoomSize - ClosestPolyScreenWzoom) / 2)
                    If laktLeftPos < 0 Then laktLeftPos = 0
                    laktTopPos = ClosestPolyScreenTzoom - CInt((zoomSize - ClosestPolyScreenHzoom) / 2)
                    If laktTopPos < 0 Then laktTopPos = 0
                    clip = New Rectangle(laktLeftPos, laktTopPos, zoomSize, zoomSize)
                    cropImage = New Bitmap(zoomSize, zoomSize)
                    myPBzoom.SizeMode = PictureBoxSizeMode.Normal
                Else
                    '--- choosen Polygon bigger than zoomSize
                    'Cropping image
                    laktLeftPos = ClosestPolyScreenLzoom
                    laktTopPos = ClosestPolyScreenTzoom
                    ' A larger polygon gets a square clip, with the larger of its width and height
                    ' as side, starting at its top-left corner, which is then shrunk into the 180
                    ' square.
                    If ClosestPolyScreenWzoom > ClosestPolyScreenHzoom Then
                        clip = New Rectangle(laktLeftPos, laktTopPos, ClosestPolyScreenWzoom, ClosestPolyScreenWzoom)
                        cropImage = New Bitmap(ClosestPolyScreenWzoom, ClosestPolyScreenWzoom)
                    Else
                        clip = New Rectangle(laktLeftPos, laktTopPos, ClosestPolyScreenHzoom, ClosestPolyScreenHzoom)
                        cropImage = New Bitmap(ClosestPolyScreenHzoom, ClosestPolyScreenHzoom)
                    End If
                    myPBzoom.SizeMode = PictureBoxSizeMode.Zoom
                End If
                ' A clip that reaches past the right or bottom edge is moved back into the image.
                If clip.Right > bmpSource.Width Then clip.X = Math.Max(0, bmpSource.Width - clip.Width)
                If clip.Bottom > bmpSource.Height Then clip.Y = Math.Max(0, bmpSource.Height - clip.Height)
                ' The bitmap made above is disposed and replaced by the clone, so it only sets the
                ' size ahead of Clone.
                cropImage.Dispose()
                ' A clip still bigger than the image after shifting makes Clone throw, and the
                ' catch below leaves the box without the crop.
                cropImage = bmpSource.Clone(clip, format)

                ' Small clips are drawn at full scale; larger ones are scaled down to 180 by 180.
                e.Graphics.DrawImage(cropImage, 0, 0, zoomSize, zoomSize)
                cropImage.Dispose()
                bmpSource.Dispose()


            Catch ex As Exception
                ' Failures while painting are dropped without a message, so a failed crop only
                ' means nothing is drawn.
                ex.Data.Clear()
            End Try

        End If

    End Sub

    Private Sub frmAnalyzeIM_QueryAccessibilityHelp(sender As Object, e As System.Windows.Forms.QueryAccessibilityHelpEventArgs) Handles Me.QueryAccessibilityHelp

    End Sub

End Class
