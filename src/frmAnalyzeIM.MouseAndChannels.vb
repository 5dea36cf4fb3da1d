' Turns mouse input on the image box and wheel notches from the tree view into panning, zooming
' and Ctrl-drag zoom frames, and finds the selected cell or ROI nearest the cursor on hover. It
' also keeps the channel grid's colours, current row and visibility flags in step with the data.
' The handlers share the pan offset IMGdx/IMGdy, the scale IMGzoom and the anchor ptImgMouseDown.
' MouseDown sets the anchor, and each move event measures from it and then moves it to the current
' point. ReadyToDraw serves as a busy flag: a move or wheel event that arrives while it is False
' is dropped, and the redraw event from IMD is ignored.
Option Strict On

Partial Public Class frmAnalyzeIM

#Region "MouseMovements"
    ''' <summary>
    ''' Comparing ModifierKeys with Keys.Control matches only when Ctrl is the sole modifier held,
    ''' so Ctrl+Shift+Left pans instead of starting a zoom frame. The anchor is stored for every
    ''' button, so later pan and zoom deltas start from here.
    ''' </summary>
    Private Sub myPB_MouseDown(sender As Object, e As MouseEventArgs) Handles myPB.MouseDown
        Me.ptImgMouseDown = New Point(e.X, e.Y)
        If e.Button = MouseButtons.Left And Control.ModifierKeys <> Keys.Control Then Me.Cursor = Cursors.NoMove2D
        If e.Button = MouseButtons.Right And Control.ModifierKeys <> Keys.Control Then Me.Cursor = Cursors.NoMoveVert
        If e.Button = MouseButtons.Middle And Control.ModifierKeys <> Keys.Control Then
            ' The middle button resets the view to no offset and the default scale, whatever mode
            ' is active.
            IMGdx = 0 : IMGdy = 0
            IMGzoom = DefaultZoomFactor
            DrawImg()
        End If
        If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control And myModus <> enumModus.mDraw Then
            myZoomFrame = True
            ' The frame corner is kept in image coordinates, so it stays on the same pixel while
            ' the view changes.
            myZoomFrameImageL = GetImageXfromScreen(e.X)
            myZoomFrameImageT = GetImageYfromScreen(e.Y)
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub myPB_MouseMove(sender As Object, e As MouseEventArgs) Handles myPB.MouseMove
        Dim ptDelta As Point
        Dim OldZoomFactor As Single
        Dim ImgMaxAdd As Integer
        Dim ImgVertAdd As Integer
        Dim cntX As Integer
        Dim cntY As Integer

        ' Clears the flag for the whole handler. Each branch below sets it back to True before
        ' calling DrawImg, and the last line sets it back on every path that doesn't throw.
        If Not ReadyToDraw Then Exit Sub Else ReadyToDraw = False

        'Move Image in Window
        If e.Button = MouseButtons.Left And Control.ModifierKeys <> Keys.Control Then

            'Calculate differences (in screen coordinates)
            ptDelta = New Point(e.X - ptImgMouseDown.X, e.Y - ptImgMouseDown.Y)

            'Add differences to Img start coordinates 
            IMGdx = IMGdx + ptDelta.X
            ' The anchor moves to the current point after each move, so only the motion since the
            ' last event is added. For example, an anchor of (100,100) and a mouse at (105,98)
            ' shift the image 5 right and 2 up.
            IMGdy = IMGdy + ptDelta.Y

            ReadyToDraw = True
            DrawImg()

            'Zoom this place of Img
            Me.ptImgMouseDown = New Point(e.X, e.Y)

            'set focus back to TreeView for keyboard interaction
            myTV.Focus()

        End If

        If e.Button = MouseButtons.Left And Control.ModifierKeys = Keys.Control And myModus <> enumModus.mDraw And myZoomFrame Then

            ' Width and height are end minus start in image units, so dragging up or to the left
            ' gives negative values.
            myZoomFrameImageW = GetImageXfromScreen(e.X) - myZoomFrameImageL
            myZoomFrameImageH = GetImageYfromScreen(e.Y) - myZoomFrameImageT

            DrawZoomFrame(CInt(myZoomFrameImageL), CInt(myZoomFrameImageT), CInt(myZoomFrameImageW), CInt(myZoomFrameImageH), myG)

        End If

        'Zoom Image in Window
        If e.Button = MouseButtons.Right Then

            ' Only the sign of the vertical motion since the last event counts: one move event
            ' means one multiplication. No vertical motion falls into the zoom-out branch.
            OldZoomFactor = Me.IMGzoom

            'Increase/Decrease zoomfactor
            If e.Y - ptImgMouseDown.Y > 0 Then
                Me.IMGzoom = Me.IMGzoom * IMGzoomFactIn
            Else
                Me.IMGzoom = Me.IMGzoom * IMGzoomFactOut
            End If

            'Set Min/Max ZoomFactor
            If Me.IMGzoom <= IMGzoomMin Then Me.IMGzoom = Me.IMGzoomMin
            ' The clamp runs before the compensation, so the shift below follows the zoom that was
            ' actually applied.
            If Me.IMGzoom >= IMGzoomMax Then Me.IMGzoom = Me.IMGzoomMax

            'Calculate resulting change of Img size
            ImgMaxAdd = CInt(Me.IMGw * (Me.IMGzoom - OldZoomFactor))
            ' Growth of the drawn image in screen pixels caused by the change of scale.
            ImgVertAdd = CInt(Me.IMGh * (Me.IMGzoom - OldZoomFactor))

            'Calculate needed compensation
            cntX = CInt(ImgMaxAdd * (Me.ptImgMouseDown.X - IMGdx) / (IMGw * OldZoomFactor))
            ' (anchor - offset) / (size * old zoom) is the anchor's fraction across the image, and
            ' the offset moves by that share of the growth so the pixel under the anchor stays
            ' put. For example, IMGw=1000, zoom 1 to 1.1, IMGdx=0, anchor X=250: growth 100,
            ' cntX=25, IMGdx=-25. Image x 250 then lands at 250*1.1-25=250.
            cntY = CInt(ImgVertAdd * (Me.ptImgMouseDown.Y - IMGdy) / (IMGh * OldZoomFactor))

            'Compensate Img Position
            Me.IMGdx = Me.IMGdx - cntX
            Me.IMGdy = Me.IMGdy - cntY

            ReadyToDraw = True
            DrawImg()

            'Zoom this place of Img
            Me.ptImgMouseDown = New Point(e.X, e.Y)

            'set focus back to TreeView for keyboard interaction
            myTV.Focus()
        End If

        ' With no button held, hovering picks the nearest object for the info dialog and the zoom
        ' box.
        If e.Button = MouseButtons.None Then
            If myModus = enumModus.mSelect Or myModus = enumModus.mRemove Then

                If myObject = enumObject.mCell Then
                    ' The earlier ID is kept so the info dialog is rebuilt only when the nearest
                    ' cell changes.
                    Dim tmpClosestPolyID As Integer = Me.ClosestPolyID

                    Dim polys As New List(Of Integer)
                    Dim nrOfPolys As Integer = 0
                    ' Only selected cells of the current channel are candidates. lCELL and lPOLY
                    ' are both indexed by the cell ID, so one ID reaches the cell and its polygon.
                    For a = 0 To IMD.lselCellID.Count - 1
                        If IMD.lCELL(IMD.lselCellID(a)).CHNID_fk = Me.selCHN.ID Then
                            nrOfPolys += 1
                            polys.Add(IMD.lselCellID(a))
                        End If
                    Next

                    If nrOfPolys > 0 Then
                        Dim x As Double = Me.GetImageXfromScreen(e.X)
                        Dim y As Double = Me.GetImageYfromScreen(e.Y)

                        ' Distance is the squared distance to the polygon's first point, which
                        ' saves a square root. Seeding with the first candidate and comparing with
                        ' <= means the first pass always sets the fields, and on a tie the later
                        ' polygon wins.
                        Dim tmpDist1 As Double = Math.Pow(x - IMD.lPOLY(polys(0)).P(0).X, 2) + Math.Pow(y - IMD.lPOLY(polys(0)).P(0).Y, 2)


                        For a = 0 To polys.Count - 1

                            Dim tmpPoly As POLY = IMD.lPOLY(polys(a))
                            Dim tmpDist2 As Double = Math.Pow(x - tmpPoly.P(0).X, 2) + Math.Pow(y - tmpPoly.P(0).Y, 2)

                            If tmpDist2 <= tmpDist1 Then

                                tmpDist1 = tmpDist2
                                ClosestPolyID = tmpPoly.ID
                                ' Screen positions are computed at scale 1 for the main view and
                                ' at myZoomBoxFactor for the magnified box.
                                Me.ClosestPolyScreenX = Me.GetScreenXfromImage(tmpPoly.P(0).X, 1)
                                Me.ClosestPolyScreenY = Me.GetScreenYfromImage(tmpPoly.P(0).Y, 1)
                                Me.ClosestPolyScreenXzoom = Me.GetScreenXfromImage(tmpPoly.P(0).X, Me.myZoomBoxFactor)
                                Me.ClosestPolyScreenYzoom = Me.GetScreenYfromImage(tmpPoly.P(0).Y, Me.myZoomBoxFactor)

                                ' Despite the names, X1 collects the smallest X, X0 the largest X,
                                ' Y0 the smallest Y and Y1 the largest Y.
                                Dim X0, Y0, X1, Y1 As Integer
                                X0 = 0
                                X1 = Int32.MaxValue
                                Y0 = Int32.MaxValue
                                Y1 = 0
                                For p = 0 To tmpPoly.P.Count - 1
                                    If CInt(tmpPoly.P(p).X) < X1 Then X1 = CInt(tmpPoly.P(p).X)
                                    If CInt(tmpPoly.P(p).Y) < Y0 Then Y0 = CInt(tmpPoly.P(p).Y)
                                    If CInt(tmpPoly.P(p).X) > X0 Then X0 = CInt(tmpPoly.P(p).X)
                                    If CInt(tmpPoly.P(p).Y) > Y1 Then Y1 = CInt(tmpPoly.P(p).Y)
                                Next

                                ' The bounding box is mapped to zoom-box screen space as
                                ' coordinate * IMGzoom * factor + offset. For example, min X 10,
                                ' zoom 2, factor 3, IMGdx 5 gives a left edge of 65.
                                Me.ClosestPolyScreenLzoom = CInt(X1 * IMGzoom * Me.myZoomBoxFactor + IMGdx)
                                Me.ClosestPolyScreenTzoom = CInt(Y0 * IMGzoom * Me.myZoomBoxFactor + IMGdy)
                                Me.ClosestPolyScreenWzoom = CInt((X0 - X1) * IMGzoom * Me.myZoomBoxFactor)
                                Me.ClosestPolyScreenHzoom = CInt((Y1 - Y0) * IMGzoom * Me.myZoomBoxFactor)

                            End If

                        Next

                        Me.NewPoly = False

                        If tmpClosestPolyID <> Me.ClosestPolyID Then

                            Dim tmpPoly As CELL = IMD.lCELL(Me.ClosestPolyID)

                            Me.NewPoly = True

                            CellInfoStringBuilder.Clear()
                            ' {0,11} right-aligns each label in 11 characters and {1,-7}
                            ' left-aligns the value in 7, so the colons line up in a column.
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "ID", tmpPoly.ID)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Area", tmpPoly.AreaOC)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Perimeter", tmpPoly.PerimeterOC)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Circularity", tmpPoly.Circularity)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Elongation", tmpPoly.Elongation)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Length", tmpPoly.Length)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Width", tmpPoly.Width)

                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "SBR", tmpPoly.SBR)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGV", Math.Round(tmpPoly.MGV, 2))
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGVp90", Math.Round(tmpPoly.MGV10max, 2))
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGVp10", Math.Round(tmpPoly.MGV10min, 2))
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGV bg", Math.Round(tmpPoly.MGVbg, 2))

                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "ValCFR", tmpPoly.ValCFR)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "ValSet", tmpPoly.ValSet)
                            CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "ValSubSet", tmpPoly.ValSubSet)

                            ' Overlap counts are listed only for channels after the selected one,
                            ' matched to lCHN by the same index. Nothing is listed when the
                            ' selected channel is the last one.
                            For fv As Integer = Me.selCHN.ID + 1 To tmpPoly.NrOVL.Count - 1
                                CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "OVL-" & IMD.lCHN(fv).UsrName, tmpPoly.NrOVL(fv))
                            Next

                            If tmpPoly.lAddMGV.Count > 0 Then
                                For fv As Integer = 0 To tmpPoly.lAddMGV.Count - 1
                                    CellInfoStringBuilder.Append(vbCrLf)
                                    ' Each extra intensity value is labelled with the selected
                                    ' channel's ImgAddName at the same index.
                                    CellInfoStringBuilder.AppendFormat("{0,11}" & vbCrLf, Me.selCHN.ImgAddName(fv))
                                    CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGV", Math.Round(tmpPoly.lAddMGV(fv), 2))
                                    CellInfoStringBuilder.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "MGVmax10", Math.Round(tmpPoly.lAddMGV10max(fv), 2))
                                Next
                            End If

                            DlgCellInfo.Text = "Cell Info - " & Me.selCHN.UsrName
                            DlgCellInfo.Height = 350
                            DlgCellInfo.ShowInfo(CellInfoStringBuilder.ToString)

                            myTV.Focus()

                        End If


                    End If


                    ReadyToDraw = True
                    DrawImg()
                ElseIf myObject = enumObject.mROI Then

                    ' Candidates are the ROIs of the current field of view that are not deleted.
                    ' With none, selROIIndex is set to -1 to mean no selection.
                    Dim lROIs = From r In IMD.lROI Where r.FOVID_fk = selFOV.ID And Not r.deleted Select r
                    If lROIs.Count = 0 Then
                        selROIIndex = -1
                    Else
                        Dim tmpClosestPolyID As Integer = Me.ClosestPolyID
                        If lROIs.Count > 0 Then

                            Dim x As Double = Me.GetImageXfromScreen(e.X)
                            Dim y As Double = Me.GetImageYfromScreen(e.Y)
                            ' The same first-point squared-distance search as for cells, but
                            ' without the bounding box and without an info dialog.
                            Dim tmpDistMin As Double = Math.Pow(x - lROIs(0).P(0).X, 2) + Math.Pow(y - lROIs(0).P(0).Y, 2)

                            For Each r As ROI In lROIs

                                Dim tmpDist As Double = Math.Pow(x - r.P(0).X, 2) + Math.Pow(y - r.P(0).Y, 2)

                                If tmpDist <= tmpDistMin Then

                                    tmpDistMin = tmpDist
                                    ' The ROI's ID goes into both selROIIndex and ClosestPolyID,
                                    ' so the drawing code can use either.
                                    selROIIndex = r.ID
                                    ClosestPolyID = r.ID
                                    Me.ClosestPolyScreenX = Me.GetScreenXfromImage(r.P(0).X, 1)
                                    Me.ClosestPolyScreenY = Me.GetScreenYfromImage(r.P(0).Y, 1)
                                    Me.ClosestPolyScreenXzoom = Me.GetScreenXfromImage(r.P(0).X, Me.myZoomBoxFactor)
                                    Me.ClosestPolyScreenYzoom = Me.GetScreenYfromImage(r.P(0).Y, Me.myZoomBoxFactor)

                                End If

                            Next

                        End If

                    End If

                    ReadyToDraw = True
                    DrawImg()

                End If

            End If
        End If

        ' Re-arms the flag on every path, including events that took no branch.
        ReadyToDraw = True

    End Sub
#End Region

#Region "MouseClick"

    ''' <summary>
    ''' Called from the tree view when a check box changes. The ID indexes lSMP directly.
    ''' </summary>
    Public Sub myTV_CheckSMP(ID As Integer, Value As Boolean)
        IMD.lSMP(ID).SelUSR = Value
    End Sub

    Public Sub myTV_CheckFOV(ID As Integer, Value As Boolean)
        IMD.lFOV(ID).SelectionByUser = Value
        IMD.lFOV(ID).SelUSR = Value
    End Sub

    Public Sub myTV_SetSMP(ID As Integer)
        _selSMP = IMD.lSMP(ID)
    End Sub

    ''' <summary>
    ''' The selected cell list is recomputed only when the field of view changes. DoEvents lets
    ''' queued window messages run before the redraw.
    ''' </summary>
    Public Sub myTV_SetFOV(ID As Integer)
        _selFOV = IMD.lFOV(ID)

        'If FOV info dialog is visible -> update text
        If DlgFOVInfo.DoShow Then DlgFOVInfo.ShowInfo(GetFOVInfo())

        If ID <> IMD.selFOVid Then
            IMD.SetlselCellID(ID)
            Application.DoEvents()
        End If
        DrawImg()
    End Sub

    ''' <summary>
    ''' Zooms around ptImgMouseDown, the last point recorded by a mouse down or move, not the wheel
    ''' position. The compensation is the same as for a right-button drag.
    ''' </summary>
    Public Sub myTV_MouseWheelZoome(Delta As Integer)

        Dim OldZoomFactor As Single
        Dim ImgMaxAdd As Integer
        Dim ImgVertAdd As Integer
        Dim cntX As Integer
        Dim cntY As Integer

        ' Drops wheel notches that arrive while another handler holds the flag.
        If ReadyToDraw Then ReadyToDraw = False Else Exit Sub

        OldZoomFactor = Me.IMGzoom
        ' A zero scale would make the compensation divide by zero, so 0.01 stands in for the old
        ' value.
        If OldZoomFactor = 0 Then OldZoomFactor = 0.01

        ' Each notch scales by 1.04, or by 1.2 with Ctrl. Zooming out divides, so one Ctrl notch
        ' in and one out return to the starting scale before clamping.
        Dim ZoomIdxStepSize As Double = 1.04
        If Control.ModifierKeys = Keys.Control Then
            ZoomIdxStepSize = 1.2
        End If
        'Increase/Decrease zoomfactor
        If Delta > 0 Then
            Me.IMGzoom = Me.IMGzoom * CSng(ZoomIdxStepSize)
        Else
            Me.IMGzoom = Me.IMGzoom / CSng(ZoomIdxStepSize)
        End If

        Me.Cursor = Cursors.NoMoveVert

        'Set Min/Max ZoomFactor
        If Me.IMGzoom <= IMGzoomMin Then Me.IMGzoom = Me.IMGzoomMin
        If Me.IMGzoom >= IMGzoomMax Then Me.IMGzoom = Me.IMGzoomMax

        'Calculate resulting change of Img size
        ImgMaxAdd = CInt(Me.IMGw * (Me.IMGzoom - OldZoomFactor))
        ImgVertAdd = CInt(Me.IMGh * (Me.IMGzoom - OldZoomFactor))

        'Calculate needed compensation
        Try
            ' If CInt overflows, the exception is swallowed and the offsets are left
            ' uncompensated. cntX is kept if only cntY fails.
            cntX = CInt(ImgMaxAdd * (Me.ptImgMouseDown.X - IMGdx) / (IMGw * OldZoomFactor))
            cntY = CInt(ImgVertAdd * (Me.ptImgMouseDown.Y - IMGdy) / (IMGh * OldZoomFactor))
        Catch ex As Exception

        End Try

        'Compensate Img Position
        Me.IMGdx = Me.IMGdx - cntX
        Me.IMGdy = Me.IMGdy - cntY

        ReadyToDraw = True

        DrawImg()
        Me.Cursor = Me.DefaultCursor
    End Sub

#End Region

#Region "Next Cell"

    ''' <summary>
    ''' Assumes one grid row per channel in lCHN order. Column 1 shows the channel colour and every
    ''' other column is reset to the default background.
    ''' </summary>
    Private Sub myDGchn_UpdateColors()
        For a = 0 To IMD.lCHN.Count - 1
            myDGchn.Rows.Item(a).Cells(0).Style.BackColor = Control.DefaultBackColor
            myDGchn.Rows.Item(a).Cells(1).Style.BackColor = IMD.lCHN(a).Color
            myDGchn.Rows.Item(a).Cells(2).Style.BackColor = Control.DefaultBackColor
            myDGchn.Rows.Item(a).Cells(3).Style.BackColor = Control.DefaultBackColor
            myDGchn.Rows.Item(a).Cells(4).Style.BackColor = Control.DefaultBackColor
            myDGchn.Rows.Item(a).Cells(5).Style.BackColor = Control.DefaultBackColor
        Next
    End Sub

    Private Sub myDGchn_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles myDGchn.CellMouseUp
        ' Column 1 opens the colour dialog; column 2 selects the channel. The header row has
        ' index -1 and no channel.
        If e.ColumnIndex = 1 And e.RowIndex >= 0 Then

            ' UpdateColors clears the row highlight, so SetChannel(selCHN.ID) restores it for the
            ' selected channel and redraws. That call also moves the current cell to the selected
            ' channel's row, not the edited one.
            IMD.lCHN(e.RowIndex).SetColorByDlg()
            myDGchn_UpdateColors()
            myDGchn.CurrentCell = myDGchn.Item(0, e.RowIndex)

            SetChannel(selCHN.ID)
        ElseIf e.ColumnIndex = 2 Then
            ' A header click passes row -1, which SetChannel's range check rejects.
            SetChannel(e.RowIndex)
        End If
        myTV.Focus()
    End Sub

    ''' <summary>
    ''' ShowLevel 0, 1 and 2 toggle ShowNotSet, ShowSet and ShowSubSet. Any other level changes
    ''' nothing but still redraws.
    ''' </summary>
    Public Sub ToggleChannelView(CHNnr As Integer, ShowLevel As Integer)
        If CHNnr <= IMD.lCHN.Count - 1 Then

            'Show
            If ShowLevel = 0 Then

                If IMD.lCHN(CHNnr).ShowNotSet Then IMD.lCHN(CHNnr).ShowNotSet = False Else IMD.lCHN(CHNnr).ShowNotSet = True

            End If

            If ShowLevel = 1 Then

                If IMD.lCHN(CHNnr).ShowSet Then IMD.lCHN(CHNnr).ShowSet = False Else IMD.lCHN(CHNnr).ShowSet = True

            End If

            If ShowLevel = 2 Then

                If IMD.lCHN(CHNnr).ShowSubSet Then IMD.lCHN(CHNnr).ShowSubSet = False Else IMD.lCHN(CHNnr).ShowSubSet = True

            End If

            DrawImg()
            myDGchn.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Out-of-range numbers are ignored. A valid one first clears all rows, then paints the
    ''' selected row white in every column except column 1, which keeps the channel colour.
    ''' </summary>
    Public Sub SetChannel(ChnNr As Integer)
        If ChnNr >= 0 And ChnNr < IMD.lCHN.Count Then
            myDGchn_UpdateColors()

            selCHN = IMD.lCHN(ChnNr)
            DrawImg()

            myDGchn.CurrentCell = myDGchn.Item(0, ChnNr)
            myDGchn.Rows.Item(ChnNr).Cells(0).Style.BackColor = Color.White

            myDGchn.Rows.Item(ChnNr).Cells(2).Style.BackColor = Color.White
            myDGchn.Rows.Item(ChnNr).Cells(3).Style.BackColor = Color.White
            myDGchn.Rows.Item(ChnNr).Cells(4).Style.BackColor = Color.White
            myDGchn.Rows.Item(ChnNr).Cells(5).Style.BackColor = Color.White
        End If
    End Sub

#End Region

#Region "ImageDrawing"
    ''' <summary>
    ''' Redraw requests from IMD are skipped while a mouse or wheel handler has ReadyToDraw cleared.
    ''' </summary>
    Private Sub IMD_ReDrawImage() Handles IMD.ReDrawImage
        If ReadyToDraw Then
            DrawImg()
        End If
    End Sub
#End Region

#Region "DataGridView: Level"

    ''' <summary>
    ''' Any edited grid value triggers a full redraw, then focus returns to the tree view for
    ''' keyboard control.
    ''' </summary>
    Private Sub myDGchn_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles myDGchn.CellValueChanged

        DrawImg()

        myTV.Focus()

    End Sub

#End Region

End Class
