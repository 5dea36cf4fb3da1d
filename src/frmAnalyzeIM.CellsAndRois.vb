' Event handlers for the analysis form that report and edit the cells, regions of interest (ROIs)
' and markers held in IMD for the selected sample, field of view (FOV) and channel. Cells are
' matched to ROIs by intersecting each cell polygon with the ROI polygon through Clipper, after
' scaling coordinates by 10 into integer points. Both the cell info view and the ROI report
' rebuild each ROI's CellsID_fk, NrCellsS and NrCellsSS lists from scratch. Mouse-up on the image
' box adds or removes ROI points and markers, closes a ROI and applies a zoom frame, redrawing
' through DrawImg. The counting-frame and report buttons rerun IMD's calculations in a fixed
' order.
Imports System.Math
Imports System.Text
Imports VexTile.ClipperLib

Partial Public Class frmAnalyzeIM

    ''' <summary>
    ''' Builds two fixed-width text tables. sbA holds the cells of the selected FOV and channel. sbB
    ''' holds one row per overlapping cell/ROI pair for non-deleted ROIs of the selected FOV, so a
    ''' cell inside two ROIs appears twice. As a side effect, the counts of every ROI are reset, and
    ''' only ROIs on the selected FOV are refilled.
    ''' </summary>
    Private Sub cmdShowInfoCells_Click(sender As Object, e As EventArgs) Handles cmdShowInfoCells.Click

        ' Deferred LINQ query. It is filtered by both FOV and channel and only enumerated in the
        ' loop that fills sbA.
        Dim qryCellsDataA = From p In IMD.lCELL
            Where p.FOVID_fk = selFOV.ID And p.CHNID_fk = selCHN.ID
            Select p

        ' Becomes True only if at least one non-deleted ROI lies on the selected FOV. It decides
        ' whether the Yes/No prompt appears at the end.
        Dim HasROI As Boolean = False
        Dim sbA As New StringBuilder
        sbA.Append("===============================================================================================================================" & vbCrLf)
        sbA.Append(selSMP.SMPNr & " " & selFOV.FOVNr & " " & selCHN.FileName & " " & selSMP.Name & vbCrLf)
        sbA.Append("===============================================================================================================================" & vbCrLf)
        ' The alignment widths (7, 10, 20 characters, right-aligned) must match the ones used for
        ' the data rows, or the columns drift apart.
        sbA.AppendFormat("{0,7}", "Index")
        sbA.AppendFormat("{0,10}", "Area")
        sbA.AppendFormat("{0,10}", "Peri")
        sbA.AppendFormat("{0,10}", "SBR")
        sbA.AppendFormat("{0,10}", "MGV")
        sbA.AppendFormat("{0,10}", "MGVbg")
        sbA.AppendFormat("{0,10}", "ValSet")
        sbA.AppendFormat("{0,10}", "ValSubSet")
        sbA.AppendFormat("{0,10}", "ValCFR")
        sbA.AppendFormat("{0,10}", "ValUSER")
        sbA.AppendFormat("{0,7}", "Top")
        sbA.AppendFormat("{0,7}", "Left")
        sbA.AppendFormat("{0,7}", "Right")
        sbA.AppendFormat("{0,7}", "Bottom")
        sbA.Append(vbCrLf)

        ' Same columns as sbA plus three ROI columns. The separator line is longer to cover the
        ' extra width.
        Dim sbB As New StringBuilder
        sbB.Append("=================================================================================================================================================================================" & vbCrLf)
        sbB.Append(selSMP.SMPNr & " " & selFOV.FOVNr & " " & selCHN.FileName & " " & selSMP.Name & vbCrLf)
        sbB.Append("=================================================================================================================================================================================" & vbCrLf)
        sbB.AppendFormat("{0,7}", "Index")
        sbB.AppendFormat("{0,10}", "Area")
        sbB.AppendFormat("{0,10}", "Peri")
        sbB.AppendFormat("{0,10}", "SBR")
        sbB.AppendFormat("{0,10}", "MGV")
        sbB.AppendFormat("{0,10}", "MGVbg")
        sbB.AppendFormat("{0,10}", "ValSet")
        sbB.AppendFormat("{0,10}", "ValSubSet")
        sbB.AppendFormat("{0,10}", "ValCFR")
        sbB.AppendFormat("{0,10}", "ValUSER")
        sbB.AppendFormat("{0,7}", "Top")
        sbB.AppendFormat("{0,7}", "Left")
        sbB.AppendFormat("{0,7}", "Right")
        sbB.AppendFormat("{0,7}", "Bottom")
        sbB.AppendFormat("{0,10}", "ROI_ID")
        sbB.AppendFormat("{0,20}", "ROI_Category")
        sbB.AppendFormat("{0,20}", "ROI_Name")
        sbB.Append(vbCrLf)

        If Not IsNothing(IMD.lROI) Then
            If IMD.lROI.Count > 0 Then
                For Each mROI As ROI In IMD.lROI
                    ' The lists are replaced on every click so repeated clicks do not pile up IDs
                    ' or counts.
                    mROI.CellsID_fk = New List(Of Integer)
                    mROI.CellsID_fk.Clear()

                    mROI.NrCellsS = New List(Of Integer)
                    mROI.NrCellsSS = New List(Of Integer)
                    ' One zero slot per channel in IMD.lCHN. The slots are later indexed by
                    ' row.CHNID_fk, so channel IDs must run from 0 to lCHN.Count - 1, otherwise
                    ' the increment throws ArgumentOutOfRangeException.
                    For c = 0 To IMD.lCHN.Count - 1
                        mROI.NrCellsS.Add(0)
                        mROI.NrCellsSS.Add(0)
                    Next

                    If mROI.FOVID_fk = selFOV.ID And mROI.deleted = False Then
                        HasROI = True
                        ' Unlike qryCellsDataA, this is not filtered by channel. Cells of every
                        ' channel in the FOV are tested, listed in sbB and counted in their own
                        ' channel slot.
                        Dim qryCellsData = From C In IMD.lCELL
                                           Where (C.FOVID_fk = mROI.FOVID_fk)
                                           Select C

                        For Each row In qryCellsData

                            Dim cpsA As New Clipper()
                            ' The cell's outline is looked up by matching FOV and cell ID in
                            ' IMD.lPOLY. First throws InvalidOperationException if a cell has no
                            ' polygon.
                            Dim mPoly = (From C In IMD.lPOLY
                                         Where C.FOVID_fk = row.FOVID_fk And C.ID = row.ID).First
                            Dim LinePtsA As New List(Of IntPoint)
                            Dim LinePtsB As New List(Of IntPoint)
                            Dim Results As New List(Of List(Of IntPoint))
                            For i = 0 To mPoly.P.Count - 1
                                ' Coordinates are multiplied by 10 before becoming integer points,
                                ' keeping roughly one decimal of sub-pixel detail. For example, X
                                ' = 12.34 becomes 123.4 before conversion.
                                LinePtsA.Add(New IntPoint(mPoly.P(i).X * 10, mPoly.P(i).Y * 10))
                            Next
                            For i = 0 To mROI.P.Count - 1
                                LinePtsB.Add(New IntPoint(mROI.P(i).X * 10, mROI.P(i).Y * 10))
                            Next
                            cpsA.Clear()
                            cpsA.AddPolygon(LinePtsA, ClipperLib.PolyType.ptSubject)
                            cpsA.AddPolygon(LinePtsB, ClipperLib.PolyType.ptClip)
                            ' Even-odd fill is used for both shapes. Any non-empty intersection
                            ' counts the cell, so a partial overlap is enough and the cell need
                            ' not lie wholly inside the ROI.
                            cpsA.Execute(ClipperLib.ClipType.ctIntersection, Results, PolyFillType.pftEvenOdd, PolyFillType.pftEvenOdd)
                            If Results.Count > 0 Then
                                mROI.CellsID_fk.Add(row.ID)  'cause cellID
                                ' NrCellsS counts every overlapping cell per channel. NrCellsSS
                                ' counts only those whose ValSubSet flag is set.
                                mROI.NrCellsS(row.CHNID_fk) += 1
                                If row.ValSubSet Then
                                    mROI.NrCellsSS(row.CHNID_fk) += 1
                                End If


                                ' The row layout mirrors the sbB header widths column for column.
                                sbB.AppendFormat("{0,7}", row.ID)
                                sbB.AppendFormat("{0,10}", Round(row.AreaOC, 2))
                                sbB.AppendFormat("{0,10}", Round(row.PerimeterOC, 2))
                                sbB.AppendFormat("{0,10}", Round(row.SBR, 2))
                                sbB.AppendFormat("{0,10}", row.MGV)
                                sbB.AppendFormat("{0,10}", row.MGVbg)
                                sbB.AppendFormat("{0,10}", row.ValSet)
                                sbB.AppendFormat("{0,10}", row.ValSubSet)
                                sbB.AppendFormat("{0,10}", row.ValCFR)
                                sbB.AppendFormat("{0,10}", row.ValUserDecision)
                                sbB.AppendFormat("{0,7}", row.pTop)
                                sbB.AppendFormat("{0,7}", row.pLeft)
                                sbB.AppendFormat("{0,7}", row.pRight)
                                sbB.AppendFormat("{0,7}", row.pBottom)
                                sbB.AppendFormat("{0,10}", mROI.ID)
                                sbB.AppendFormat("{0,20}", mROI.Category)
                                sbB.AppendFormat("{0,20}", mROI.Name)
                                sbB.Append(vbCrLf)
                            End If
                        Next
                    End If
                Next
            End If
        End If

        ' The deferred query qryCellsDataA is executed here, after the ROI pass.
        For Each mCell As CELL In qryCellsDataA
            sbA.AppendFormat("{0,7}", mCell.ID)
            sbA.AppendFormat("{0,10}", Round(mCell.AreaOC, 2))
            sbA.AppendFormat("{0,10}", Round(mCell.PerimeterOC, 2))
            sbA.AppendFormat("{0,10}", Round(mCell.SBR, 2))
            sbA.AppendFormat("{0,10}", mCell.MGV)
            sbA.AppendFormat("{0,10}", mCell.MGVbg)
            sbA.AppendFormat("{0,10}", mCell.ValSet)
            sbA.AppendFormat("{0,10}", mCell.ValSubSet)
            sbA.AppendFormat("{0,10}", mCell.ValCFR)
            sbA.AppendFormat("{0,10}", mCell.ValUserDecision)
            sbA.AppendFormat("{0,7}", mCell.pTop)
            sbA.AppendFormat("{0,7}", mCell.pLeft)
            sbA.AppendFormat("{0,7}", mCell.pRight)
            sbA.AppendFormat("{0,7}", mCell.pBottom)
            sbA.Append(vbCrLf)
        Next
        ' Yes shows the ROI table (sbB). No, or no ROI on this FOV, shows the plain table (sbA).
        If HasROI = True Then
            If MsgBox("Do you want to show the cell info only for those cells inside the ROI(s), which match the 'set' definition [YES]?" & vbCrLf &
                      "Or do you want to show them for all cells, independet of ROI(s) or given 'set or 'sub set' definitions [NO]?",
                      MsgBoxStyle.YesNo,
                      "Found ROI(s)") = MsgBoxResult.Yes Then
                txtInfo.Text = sbB.ToString
            Else
                txtInfo.Text = sbA.ToString
            End If
        Else
            txtInfo.Text = sbA.ToString
        End If
    End Sub

    ''' <summary>
    ''' Times IMD.CalculateValidCells. Only when it returns True does the handler reset the button
    ''' colour to the system default, report the elapsed milliseconds and refresh the FOV info
    ''' dialog if it is enabled.
    ''' </summary>
    Private Sub cmdCalculateValidCells_Click(sender As Object, e As EventArgs) Handles cmdCalculateValidCells.Click
        Dim sw As Stopwatch = Stopwatch.StartNew()
        If IMD.CalculateValidCells() = True Then
            cmdCalculateValidCells.BackColor = System.Drawing.SystemColors.Control
            frmMsgBox.message = "Calculated in " & sw.ElapsedMilliseconds & " ms!"
            frmMsgBox.Show()
            If DlgFOVInfo.DoShow = True Then
                DlgFOVInfo.ShowInfo(GetFOVInfo)
                DlgFOVInfo.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on myModus and myObject. In draw mode: Ctrl+left adds a ROI point or marker,
    ''' Shift+left drops the last ROI point, and Ctrl+right closes the ROI or removes the nearest
    ''' marker. Other modes discard unfinished ROI points and may open the ROI dialog. A pending
    ''' zoom frame is applied in every mode.
    ''' </summary>
    Private Sub myPB_MouseUp(sender As Object, e As MouseEventArgs) Handles myPB.MouseUp
        If myModus = enumModus.mDraw Then
            If myObject = enumObject.mROI Then
                ' ModifierKeys is compared for equality, so Ctrl+Shift or Ctrl+Alt does not match
                ' any branch.
                If e.Button = System.Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    ' A ROI category must exist in frmRoiInfo's list before any point can be
                    ' placed.
                    If frmRoiInfo.lbRoiInfoCat.Items.Count = 0 Then
                        MsgBox("Please define a ROI category first!")
                        Exit Sub
                    End If
                    ' Points are stored in image coordinates, so they stay in place when the view
                    ' is zoomed or panned.
                    IMD.DrawRoiPointList.Add(New System.Drawing.PointF(GetImageXfromScreen(e.X), GetImageYfromScreen(e.Y)))
                    Call DrawImg()
                ElseIf e.Button = System.Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Shift Then
                    If IMD.DrawRoiPointList.Count > 0 Then
                        IMD.DrawRoiPointList.RemoveAt(IMD.DrawRoiPointList.Count - 1)
                        Call DrawImg()
                    End If
                ElseIf e.Button = System.Windows.Forms.MouseButtons.Right And Control.ModifierKeys = Keys.Control Then
                    ' At least three points are needed for a polygon. With fewer, no ROI is made,
                    ' but the points are still discarded and the mode returns to navigate.
                    If IMD.DrawRoiPointList.Count > 2 Then
                        Dim mRoi As New ROI
                        With mRoi

                            ' The ID equals the index the ROI gets when added to lROI. For
                            ' example, with 3 ROIs in the list, the new one gets ID 3 and index 3.
                            .ID = IMD.lROI.Count
                            .SampleName = selSMP.Name.ToString
                            .FOVID_fk = selFOV.ID
                            .Valid = True
                            ' Copies the drawn points into the ROI's fixed-size array before area
                            ' and perimeter are computed from them.
                            ReDim .P(0 To IMD.DrawRoiPointList.Count - 1)
                            For i = 0 To IMD.DrawRoiPointList.Count - 1
                                .P(i) = New System.Drawing.PointF(IMD.DrawRoiPointList(i).X, IMD.DrawRoiPointList(i).Y)
                            Next i
                        End With
                        mRoi.CalculateAreaAndPerimeter()
                        IMD.lROI.Add(mRoi)
                        ' Points selROIIndex at the new ROI before the modal dialog opens.
                        selROIIndex = IMD.lROI.Count - 1
                        frmDlgRoi.ShowDialog()
                    End If
                    ' Reset whether or not a ROI was created, so the next drawing starts empty.
                    IMD.DrawRoiPointList = New List(Of System.Drawing.PointF)
                    Call DrawImg()
                    ' Checking optNavigate fires its CheckedChanged handler, which calls SetModus
                    ' once data is loaded.
                    Me.optNavigate.Checked = True
                End If
            End If

            If myObject = enumObject.mMarker Then
                If e.Button = System.Windows.Forms.MouseButtons.Left And Control.ModifierKeys = Keys.Control Then
                    'add marker
                    If IMD.selMarkerID = -1 Or IMD.lMarker.Count = 0 Then
                        MsgBox("Please define a marker first!")
                        Exit Sub
                    End If
                    Dim markNew As New Mark
                    With markNew
                        .FOVID_fk = selFOV.ID
                        .SMPID_fk = selSMP.ID
                        .MarkerID_fk = IMD.selMarkerID
                        ' CInt rounds the image coordinate to the nearest integer pixel, with
                        ' halves going to the even value.
                        .X = CInt(GetImageXfromScreen(e.X))
                        .Y = CInt(GetImageYfromScreen(e.Y))
                    End With
                    IMD.lMark.Add(markNew)
                    Call DrawImg()
                ElseIf e.Button = System.Windows.Forms.MouseButtons.Right And Control.ModifierKeys = Keys.Control Then
                    'remove marker
                    Dim idxClosest As Integer = -1
                    ' The start value is a squared distance, so only marks closer than 1000 pixels
                    ' can be removed. For example, a click at (0,0) and a mark at (600,900) give
                    ' 360000 + 810000 = 1170000, so nothing is removed.
                    Dim minDistance As Double = 1000000
                    Dim distance As Double
                    Dim tmpX As Integer
                    Dim tmpY As Integer
                    ' Only marks on the selected FOV are considered. Because the comparison is
                    ' strict, on a tie the mark with the lowest index wins.
                    For i = 0 To IMD.lMark.Count - 1
                        If IMD.lMark(i).FOVID_fk = selFOV.ID Then
                            tmpX = CInt(GetImageXfromScreen(e.X))
                            tmpY = CInt(GetImageYfromScreen(e.Y))
                            distance = (tmpX - IMD.lMark(i).X) * (tmpX - IMD.lMark(i).X) + (tmpY - IMD.lMark(i).Y) * (tmpY - IMD.lMark(i).Y)
                            If distance < minDistance Then
                                minDistance = distance
                                idxClosest = i
                            End If
                        End If
                    Next i

                    If idxClosest >= 0 Then
                        IMD.lMark.RemoveAt(idxClosest)
                    End If
                    Call DrawImg()
                End If
            End If
        Else
            ' Outside draw mode, any unfinished ROI outline is thrown away.
            If IMD.DrawRoiPointList.Count > 0 Then
                IMD.DrawRoiPointList = New List(Of System.Drawing.PointF)
            End If
            Call DrawImg()
            ' In select or remove mode on ROIs, the dialog opens only when an ROI is selected,
            ' meaning selROIIndex is above -1.
            If myModus = enumModus.mSelect Or myModus = enumModus.mRemove Then
                If myObject = enumObject.mROI Then
                    If selROIIndex > -1 Then
                        frmDlgRoi.ShowDialog()
                    End If
                ElseIf myModus = enumModus.mRemove And myObject = enumObject.mMarker Then
                    If e.Button = System.Windows.Forms.MouseButtons.Right And Control.ModifierKeys = Keys.Control Then
                        'remove marker
                        Dim idxClosest As Integer = -1
                        Dim minDistance As Double = 1000000
                        Dim distance As Double
                        Dim tmpX As Integer
                        Dim tmpY As Integer
                        For i = 0 To IMD.lMark.Count - 1
                            If IMD.lMark(i).FOVID_fk = selFOV.ID Then
                                tmpX = CInt(GetImageXfromScreen(e.X))
                                tmpY = CInt(GetImageYfromScreen(e.Y))
                                distance = (tmpX - IMD.lMark(i).X) * (tmpX - IMD.lMark(i).X) + (tmpY - IMD.lMark(i).Y) * (tmpY - IMD.lMark(i).Y)
                                If distance < minDistance Then
                                    minDistance = distance
                                    idxClosest = i
                                End If
                            End If
                        Next i
                        If idxClosest >= 0 Then
                            IMD.lMark.RemoveAt(idxClosest)
                        End If
                        Call DrawImg()
                    End If
                End If
            End If
        End If

        ' Applies the zoom frame. The zoom is image size divided by the frame's longer side,
        ' capped at IMGzoomMax. For example, an 800-pixel-wide image and a 200-pixel-wide frame
        ' give zoom 4. The previous zoom and offsets are kept in the myZoomFrameOld fields.
        If myZoomFrame = True Then
            myZoomFrameOldIMGZoom = IMGzoom
            If myZoomFrameImageW > myZoomFrameImageH Then
                IMGzoom = myImg.Width / myZoomFrameImageW
            Else
                IMGzoom = myImg.Height / myZoomFrameImageH
            End If

            If IMGzoom > IMGzoomMax Then
                IMGzoom = IMGzoomMax
            End If

            myZoomFrameOldIMGdx = IMGdx
            myZoomFrameOldIMGdy = IMGdy
            ' The offsets are shifted by the screen position of the frame's left and top edges.
            IMGdx = IMGdx - GetScreenXfromImage(myZoomFrameImageL, 1.0F)
            IMGdy = IMGdy - GetScreenYfromImage(myZoomFrameImageT, 1.0F)
            myZoomFrame = False
            Call DrawImg()

            myTV.Focus()

        End If

        ' Not reached on the early Exit Sub paths for a missing category or marker, so the cursor
        ' is left unchanged there.
        Me.Cursor = Me.DefaultCursor
    End Sub

    ''' <summary>
    ''' Repeats the cell/ROI intersection count for every ROI in lROI, including deleted ones and
    ''' ROIs on any FOV. It then shows lROI in dgReportA.
    ''' </summary>
    Private Sub cmdRoiReport_Click(sender As Object, e As EventArgs) Handles cmdRoiReport.Click

        ' Each ROI tests every cell of its own FOV across all channels. The cost grows with ROIs ×
        ' cells × polygon points.
        For Each mROI As ROI In IMD.lROI
            mROI.CellsID_fk = New List(Of Integer)
            mROI.CellsID_fk.Clear()

            mROI.NrCellsS = New List(Of Integer)
            mROI.NrCellsSS = New List(Of Integer)
            For c = 0 To IMD.lCHN.Count - 1
                mROI.NrCellsS.Add(0)
                mROI.NrCellsSS.Add(0)
            Next

            Dim qryCellsData = From C In IMD.lCELL
                               Where (C.FOVID_fk = mROI.FOVID_fk)
                               Select C

            For Each row In qryCellsData

                Dim cpsA As New Clipper()
                Dim mPoly = (From C In IMD.lPOLY
                             Where C.FOVID_fk = row.FOVID_fk And C.ID = row.ID).First
                Dim LinePtsA As New List(Of IntPoint)
                Dim LinePtsB As New List(Of IntPoint)
                Dim Results As New List(Of List(Of IntPoint))
                For i = 0 To mPoly.P.Count - 1
                    LinePtsA.Add(New IntPoint(mPoly.P(i).X * 10, mPoly.P(i).Y * 10))
                Next
                For i = 0 To mROI.P.Count - 1
                    LinePtsB.Add(New IntPoint(mROI.P(i).X * 10, mROI.P(i).Y * 10))
                Next
                cpsA.Clear()
                cpsA.AddPolygon(LinePtsA, ClipperLib.PolyType.ptSubject)
                cpsA.AddPolygon(LinePtsB, ClipperLib.PolyType.ptClip)
                cpsA.Execute(ClipperLib.ClipType.ctIntersection, Results, PolyFillType.pftEvenOdd, PolyFillType.pftEvenOdd)
                If Results.Count > 0 Then
                    mROI.CellsID_fk.Add(row.ID)  'cause cellID
                    mROI.NrCellsS(row.CHNID_fk) += 1
                    If row.ValSubSet Then
                        mROI.NrCellsSS(row.CHNID_fk) += 1
                    End If
                End If

            Next

        Next

        ' The grid is bound and configured only on the first click, with columns generated from
        ' ROI properties. Later clicks only update and refresh it.
        If IsNothing(dgReportA.DataSource) = True Then

            With dgReportA
                .AutoGenerateColumns = True
                .ReadOnly = False
                .DataSource = IMD.lROI
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True
                .AllowUserToOrderColumns = True
                .AllowUserToDeleteRows = False
                .AllowUserToAddRows = False
                .MultiSelect = True
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                .SelectionMode = DataGridViewSelectionMode.CellSelect

                .Update()
                .Refresh()
            End With
        Else
            dgReportA.Update()
            dgReportA.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Counts, per FOV, the cells flagged ValSet and ValSubSet across all channels, then binds lFOV
    ''' to dgReportB on every click.
    ''' </summary>
    Private Sub cmdSampleReport_Click(sender As Object, e As EventArgs) Handles cmdSampleReport.Click

        For Each mFOV As FOV In IMD.lFOV

            'Values from CELL
            Dim qryCellsSampleSet = From C In IMD.lCELL
                                    Where C.FOVID_fk = mFOV.ID And C.ValSet = True
                                    Select C
            Dim qryCellsSampleSubSet = From C In IMD.lCELL
                                       Where C.FOVID_fk = mFOV.ID And C.ValSubSet = True
                                       Select C

            ' Count runs each query. A cell with both flags set is counted in both totals.
            mFOV.NrCellsPrimarySet = qryCellsSampleSet.Count
            mFOV.NrCellsPrimarySubSet = qryCellsSampleSubSet.Count

        Next

        With dgReportB
            .AutoGenerateColumns = True
            .ReadOnly = False
            .DataSource = IMD.lFOV
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = True
            .AllowUserToOrderColumns = True
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .MultiSelect = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .SelectionMode = DataGridViewSelectionMode.CellSelect

            .Update()
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' If the four offsets are unchanged, summaries are recomputed only when the enabled checkbox
    ''' differs from IMD.CF_enabled. If any offset changed, the new offsets are written to IMD
    ''' before the counting-frame test and summaries run. Valid cells are recomputed and the image
    ''' redrawn in every case.
    ''' </summary>
    Private Sub cmdCFupdate_Click(sender As Object, e As EventArgs) Handles cmdCFupdate.Click

        Dim sw As Stopwatch = Stopwatch.StartNew()

        ' CInt rounds each NumericUpDown decimal value before the comparison, matching how it is
        ' stored on the other branch.
        If IMD.CF_offset_Top = CInt(numCFtop.Value) And
            IMD.CF_offset_Left = CInt(numCFleft.Value) And
            IMD.CF_offset_Right = CInt(numCFright.Value) And
            IMD.CF_offset_Bottom = CInt(numCFbottom.Value) Then
            If IMD.CF_enabled = chkCFenabled.Checked Then
            Else
                IMD.CalculateSummariesOfSMPfromCELLS()
            End If
        Else
            IMD.CF_offset_Top = CInt(numCFtop.Value)
            IMD.CF_offset_Left = CInt(numCFleft.Value)
            IMD.CF_offset_Right = CInt(numCFright.Value)
            IMD.CF_offset_Bottom = CInt(numCFbottom.Value)
            IMD.doCountingFrameTest()
            IMD.CalculateSummariesOfSMPfromCELLS()
        End If
        ' These flags are assigned only after the summary calls above have run.
        IMD.CF_enabled = chkCFenabled.Checked
        IMD.CF_show = chkCFshow.Checked

        IMD.CalculateValidCells()
        DrawImg()
        If DlgFOVInfo.DoShow = True Then
            DlgFOVInfo.ShowInfo(GetFOVInfo)
        End If

        MsgBox("Calculated in " & sw.ElapsedMilliseconds & " ms!")

    End Sub

    ''' <summary>
    ''' Summaries are computed before the report is created, and the report text is the header
    ''' followed by the sample section.
    ''' </summary>
    Private Sub cmdGetReport_Click(sender As Object, e As EventArgs) Handles cmdGetReport.Click
        IMD.CalculateSummariesOfSMPfromCELLS()
        IMD.CreateSampleReport()
        txtReport.Text = IMD.Report_Header & vbCrLf
        txtReport.AppendText(IMD.Report_Samples & vbCrLf)
    End Sub

    ''' <summary>
    ''' Each mode and object option calls SetModus. The IMDloaded guard stops it from running before
    ''' data is loaded.
    ''' </summary>
    Private Sub optNavigate_CheckedChanged(sender As Object, e As EventArgs) Handles optNavigate.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optDraw_CheckedChanged(sender As Object, e As EventArgs) Handles optDraw.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optSelect_CheckedChanged(sender As Object, e As EventArgs) Handles optSelect.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optRemove_CheckedChanged(sender As Object, e As EventArgs) Handles optRemove.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optCell_CheckedChanged(sender As Object, e As EventArgs) Handles optCell.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optROI_CheckedChanged(sender As Object, e As EventArgs) Handles optROI.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

    Private Sub optMarker_CheckedChanged(sender As Object, e As EventArgs) Handles optMarker.CheckedChanged
        If IMDloaded = True Then Call SetModus()
    End Sub

End Class
