' Loads a dataset into the analysis form and paints its current image with overlays for ROIs,
' markers, cells and the counting frame. StartIMDAnalysis sizes the drawing bitmap myB to the
' screen, loads IMD from StartFFN, selects the first FOV, sample and channel, fits the zoom and
' builds the grids before it lets DrawImg run. DrawImg does the repaint: it clears myB, draws the
' image at IMGdx/IMGdy scaled by IMGzoom, then calls the Draw* helpers. All of those helpers map
' image coordinates to the screen through the same offset and zoom fields. During cell work with
' the dialog's check box on, the same helpers also paint a second bitmap, myBzoom, at a larger
' MagZoom, and myPBzoom shows it. The ReadyToDraw flag must be true for DrawImg to draw, and it
' stays cleared while a draw runs.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BitMiracle.LibTiff.Classic

Partial Public Class frmAnalyzeIM

    ''' <summary>
    ''' Builds the overlap-definition grid bound to IMD.lOVLDEF, so IMD must be loaded first.
    ''' AutoGenerateColumns is off, so only the four columns added below appear, each fed from the
    ''' list item property named in its DataPropertyName.
    ''' </summary>
    Private Sub CreateOVLDefdatagridview()
        myDGovlDef.AutoGenerateColumns = False
        myDGovlDef.DataSource = IMD.lOVLDEF
        myDGovlDef.AllowUserToResizeColumns = True
        myDGovlDef.AllowUserToResizeRows = True
        myDGovlDef.AllowUserToOrderColumns = False
        myDGovlDef.AllowUserToDeleteRows = False
        myDGovlDef.AllowUserToAddRows = False
        myDGovlDef.MultiSelect = False
        myDGovlDef.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        myDGovlDef.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' The help column has no DataPropertyName. UseColumnTextForButtonValue puts the "?" text
        ' on every row's button, and its Name is how the column can be found in the Columns
        ' collection.
        Dim btnCHNhelp As New DataGridViewButtonColumn()
        With btnCHNhelp
            .Text = "?"
            .UseColumnTextForButtonValue = True
            .Name = "CHN_OVLhelp"
            .Width = 25
            .HeaderText = ""
        End With

        Dim colCHNAName = New DataGridViewTextBoxColumn()
        With colCHNAName
            .DataPropertyName = "CHN_A_Name"
            .Name = "CHN_A"
            .ToolTipText = "Overlaps are tested FROM all objects (cells) of this channel A (independant of set or sub set restrictions) ..."
            .HeaderText = "From"
            .Width = 110
            .ReadOnly = True
        End With

        Dim colCHNBName = New DataGridViewTextBoxColumn()
        With colCHNBName
            .DataPropertyName = "CHN_B_Name"
            .Name = "CHN_B"
            .ToolTipText = " ... TO all objects (cells) which fulfill the SUB SET definiton of this channel B."
            .HeaderText = "To (Sub Set)"
            .Width = 110
            .ReadOnly = True
        End With

        Dim colOVLDef = New DataGridViewTextBoxColumn()
        With colOVLDef
            .DataPropertyName = "Definition"
            .Name = "OVL_Definition"
            With .DefaultCellStyle
                .WrapMode = DataGridViewTriState.True
            End With
            .ToolTipText = "Overlaps are tested according to the given OVERLAP DEFINITON: FROM all objects (cells) of the channel A (independant of set or sub set restrictions) TO all objects (cells) which fulfill the SUB SET definiton of channel B."
            .HeaderText = "Overlap Definition"
            .Width = 500
            ' Definition is the only editable column; both channel name columns are read-only.
            .ReadOnly = False

        End With

        ' Columns appear in the order they are added: From, To, the help button, then the
        ' definition.
        With myDGovlDef
            .ColumnHeadersVisible = True
            .Columns.Add(colCHNAName)
            .Columns.Add(colCHNBName)
            .Columns.Add(btnCHNhelp)
            .Columns.Add(colOVLDef)
        End With

    End Sub

    Private Sub StartIMDAnalysis()
        Try
            Dim c, r As Integer
            ' The drawing bitmap fills the primary screen's working area less 270 px in width and
            ' 82 px in height; a 1920x1040 working area gives 1650x958.
            c = Screen.PrimaryScreen.WorkingArea.Width - 270
            r = Screen.PrimaryScreen.WorkingArea.Height - 82

            myB = New Bitmap(c, r, Graphics.FromHwnd(IntPtr.Zero))
            myPB.Image = myB
            myG = Graphics.FromImage(myB)
            myG.SmoothingMode = SmoothingMode.HighQuality
            myG.InterpolationMode = InterpolationMode.NearestNeighbor
            myG.CompositingMode = CompositingMode.SourceOver
            myG.CompositingQuality = CompositingQuality.HighSpeed

            ' An empty start path ends the application before any data object is created.
            If StartFFN = "" Then Application.Exit() : Exit Sub

            IMD = New Data
            IMD.LoadDataSetFromFiles(StartFFN)

            ' DirImages is the parent of the folder that holds the metadata file.
            IMD.DirMetadata = System.IO.Path.GetDirectoryName(StartFFN)
            IMD.DirImages = System.IO.Directory.GetParent(IMD.DirMetadata).ToString

            IMD.GetTreeAndCHNlb_IM_Analysis(myTV)

            ' The first FOV, sample and channel become the selection that DrawImg uses to pick the
            ' image file.
            selFOV = IMD.lFOV(0)

            Me.myTV_SetFOV(0)
            selSMP = IMD.lSMP(0)
            selCHN = IMD.lCHN(0)

            numCFbottom.Value = IMD.CF_offset_Bottom
            numCFtop.Value = IMD.CF_offset_Top
            numCFleft.Value = IMD.CF_offset_Left
            numCFright.Value = IMD.CF_offset_Right
            chkCFenabled.Checked = IMD.CF_enabled
            chkCFshow.Checked = IMD.CF_show

            ' The default zoom is the smaller of the two ratios so the whole first image fits both
            ' ways. For 1650x958 and a 2048x2048 image, X gives about 0.806 and Y about 0.468, so
            ' 0.468 is used.
            Dim myZoomX, myZoomY As Single
            myZoomX = CSng(c / IMD.lFOV(0).ImgWidth)
            myZoomY = CSng(r / IMD.lFOV(0).ImgHeight)

            If myZoomX < myZoomY Then
                DefaultZoomFactor = myZoomX
            Else
                DefaultZoomFactor = myZoomY
            End If

            IMGzoom = DefaultZoomFactor

            IMDloaded = True

            Call CreateCHNdatagridview()
            CreateSetDefdatagridview()
            CreateOVLDefdatagridview()

            ' ReadyToDraw is set only here, after the grids and report objects exist; until then
            ' DrawImg returns without drawing.
            IMD.CreateReportObject(TReportSMP, TReportRoi, TReportCell)
            ReadyToDraw = True
            IMD.doCountingFrameTest()

            ' The image is drawn once after the counting frame test and again after
            ' CalculateValidCells, so the cell outlines reflect the computed validity.
            Me.DrawImg()
            IMD.CalculateValidCells()

            Me.DrawImg()
            frmStart.ProgressBar.Visible = False
        Catch ex As Exception
            txtMenuInfo.Text = "ERROR at StartIMDAnalysis: " & ex.Message
            frmStart.ProgressBar.Visible = False
        End Try

    End Sub

    Public Sub DrawImg()
        ' ReadyToDraw doubles as a guard: it is cleared on entry and restored at the end, so a
        ' call that arrives while a draw is in progress does nothing.
        If ReadyToDraw Then
            ReadyToDraw = False

            ' myZoomBoxFactorT starts from the stored factor and is recomputed only when a new
            ' zoom bitmap is built; the zoom overlays below scale with it.
            Dim myZoomBoxFactorT As Single = myZoomBoxFactor

            Try
                ' The file name comes from IMD.GetImageFN for the selected sample, FOV and
                ' channel, and is taken relative to DirImages.
                ImgFFN = Path.Combine(IMD.DirImages, IMD.GetImageFN(selSMP, selFOV, selCHN))

                myG.Clear(Color.Gray)


                ' The image is loaded from disk only when the path changes. ImgFFNold is updated
                ' only after a successful draw, so a failed load is retried on the next call.
                If ImgFFN <> ImgFFNold Then
                    ' The image loaded before is disposed once the new one is in place.
                    Dim shownImg As Image = myImg
                    myImg = Bitmap.FromFile(ImgFFN)
                    If shownImg IsNot Nothing Then shownImg.Dispose()

                    IMGw = myImg.Width
                    IMGh = myImg.Height

                End If
                ' TIFF files are read again through getBitmap8Bit on every draw, and that bitmap
                ' is disposed at the end of the Using block; myImg still supplies IMGw and IMGh.
                If ImgFFN.ToLower().EndsWith(".tiff") Or ImgFFN.ToLower().EndsWith(".tif") Then
                    Using bmp8Bit As Bitmap = getBitmap8Bit(ImgFFN)
                        myG.DrawImage(bmp8Bit, IMGdx, IMGdy, CInt(IMGzoom * IMGw), CInt(IMGzoom * IMGh))
                        ' A zoom bitmap is built only for cell work with the dialog's check box on
                        ' and NewPoly set; any other case releases the zoom Graphics and sets it
                        ' to Nothing.
                        If myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly Then
                            ' The box factor is myMaxTotalZoomFactor divided by the current zoom,
                            ' clamped between 1 and myMaxZoomBoxFactor. For example, a total of 4
                            ' at IMGzoom 0.5 gives 8, cut down to myMaxZoomBoxFactor if that is
                            ' smaller; at IMGzoom 8 it gives 0.5, raised to 1.
                            myZoomBoxFactorT = myMaxTotalZoomFactor / IMGzoom
                            If myZoomBoxFactorT > myMaxZoomBoxFactor Then myZoomBoxFactorT = myMaxZoomBoxFactor
                            If myZoomBoxFactorT < 1.0F Then myZoomBoxFactorT = 1.0F
                            myZoomBoxFactor = myZoomBoxFactorT
                            ' The bitmap covers the whole image at the combined zoom. For example,
                            ' a 2000x1500 image at IMGzoom 0.5 and factor 4 needs 4000x3000 px.
                            ' The zoom bitmap and Graphics of the last draw are released; a bitmap still
                            ' shown in the zoom box is released when the box takes the new one.
                            If myGzoom IsNot Nothing Then myGzoom.Dispose()
                            If myBzoom IsNot Nothing AndAlso myBzoom IsNot myPBzoom.Image Then myBzoom.Dispose()
                            myBzoom = New Bitmap(IMGzoom * myZoomBoxFactorT * IMGw, IMGzoom * myZoomBoxFactorT * IMGh, myG)

                            myGzoom = Graphics.FromImage(myBzoom)
                            myGzoom.SmoothingMode = SmoothingMode.HighQuality
                            myGzoom.InterpolationMode = InterpolationMode.NearestNeighbor
                            myGzoom.CompositingMode = CompositingMode.SourceOver
                            myGzoom.CompositingQuality = CompositingQuality.HighSpeed
                            myGzoom.Clear(Color.Gray)

                            myGzoom.DrawImage(bmp8Bit, IMGdx, IMGdy, CInt(IMGzoom * myZoomBoxFactorT * IMGw), CInt(IMGzoom * myZoomBoxFactorT * IMGh))

                        Else
                            If (myGzoom IsNot Nothing) Then
                                myGzoom.Dispose()
                                myGzoom = Nothing
                            End If
                        End If
                    End Using

                Else

                    ' Same steps as the TIFF branch, but it draws the cached myImg instead of a
                    ' freshly read bitmap.
                    myG.DrawImage(myImg, IMGdx, IMGdy, CInt(IMGzoom * IMGw), CInt(IMGzoom * IMGh))

                    If myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly Then
                        myZoomBoxFactorT = myMaxTotalZoomFactor / IMGzoom
                        If myZoomBoxFactorT > myMaxZoomBoxFactor Then myZoomBoxFactorT = myMaxZoomBoxFactor
                        If myZoomBoxFactorT < 1.0F Then myZoomBoxFactorT = 1.0F
                        myZoomBoxFactor = myZoomBoxFactorT
                        If myGzoom IsNot Nothing Then myGzoom.Dispose()
                        If myBzoom IsNot Nothing AndAlso myBzoom IsNot myPBzoom.Image Then myBzoom.Dispose()
                        myBzoom = New Bitmap(IMGzoom * myZoomBoxFactorT * IMGw, IMGzoom * myZoomBoxFactorT * IMGh, myG)

                        myGzoom = Graphics.FromImage(myBzoom)
                        myGzoom.SmoothingMode = SmoothingMode.HighQuality
                        myGzoom.InterpolationMode = InterpolationMode.NearestNeighbor
                        myGzoom.CompositingMode = CompositingMode.SourceOver
                        myGzoom.CompositingQuality = CompositingQuality.HighSpeed
                        myGzoom.Clear(Color.Gray)

                        myGzoom.DrawImage(myImg, IMGdx, IMGdy, CInt(IMGzoom * myZoomBoxFactorT * IMGw), CInt(IMGzoom * myZoomBoxFactorT * IMGh))

                    Else
                        If (myGzoom IsNot Nothing) Then
                            myGzoom.Dispose()
                            myGzoom = Nothing
                        End If
                    End If

                End If


                ImgFFNold = ImgFFN
                ' On success the status box shows the metadata file name and the image file name
                ' separated by a slash.
                txtMenuInfo.Text = System.IO.Path.GetFileName(IMD.FNMetadata) + "/" + System.IO.Path.GetFileName((ImgFFN))
            Catch ex As Exception
                ' Errors while loading or drawing the image only set the status text; the overlays
                ' below are still drawn onto the gray-cleared bitmap.
                txtMenuInfo.Text = "ERROR at DrawImg"
            End Try

            ' Overlays on the main view stack in this order, each when enabled: ROIs, markers,
            ' cells, the counting frame, then the in-progress ROI polyline on top. All of them use
            ' MagZoom 1.
            If IMD.RoiInfo.ShowRoi Then DrawROIs(myG, 1.0F)
            If IMD.flgDrawMarker Then
                DrawMarker(myG)
            End If

            DrawCells(myG, 1.0F)
            DrawCountingFrame(myG, 1.0F)

            DrawPreliminaryPolyline(myG)

            ' The zoom box is hidden for any object type other than cells; for cells its
            ' visibility is decided further down.
            If myObject <> enumObject.mCell Then
                myPBzoom.Visible = False
            End If

            ' Each zoom overlay is guarded by the same condition that created myGzoom just above,
            ' and by myGzoom itself, which a disposing draw sets to Nothing. Otherwise they would
            ' draw on a disposed Graphics when the image could not be loaded.
            If IMD.RoiInfo.ShowRoi And myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly And myGzoom IsNot Nothing Then
                Call DrawROIs(myGzoom, myZoomBoxFactorT)
            End If
            If IMD.flgDrawMarker And myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly And myGzoom IsNot Nothing Then
                Call DrawMarker(myGzoom)
            End If

            If myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly And myGzoom IsNot Nothing Then
                Call DrawCells(myGzoom, myZoomBoxFactorT)
            End If

            If myObject = enumObject.mCell And DlgCellInfo.chkBox.Checked And NewPoly And myGzoom IsNot Nothing Then
                Call DrawCountingFrame(myGzoom, myZoomBoxFactorT)
            End If

            ' In select or remove mode, two concentric dots of radius 6 and 4 px mark the polygon
            ' point closest to the cursor. For ROIs this happens only once an ROI is selected.
            If myModus = enumModus.mSelect Or myModus = enumModus.mRemove Then

                If myObject = enumObject.mCell Or (myObject = enumObject.mROI And selROIIndex > -1) Then

                    myG.FillEllipse(Brushes.MediumPurple, ClosestPolyScreenX - 6, ClosestPolyScreenY - 6, 12, 12)
                    myG.FillEllipse(Brushes.MediumOrchid, ClosestPolyScreenX - 4, ClosestPolyScreenY - 4, 8, 8)
                End If

                If myObject = enumObject.mCell And NewPoly Then

                    If DlgCellInfo.chkBox.Checked Then
                        If myPBzoom.Image IsNot Nothing AndAlso myPBzoom.Image IsNot myBzoom Then myPBzoom.Image.Dispose()
                        myPBzoom.Image = myBzoom
                        ' The box sits 213 px in from the form's right edge and 58 px from the
                        ' top, with a fixed size of 180x180.
                        myPBzoom.Left = Me.Width - 213
                        myPBzoom.Top = 58
                        myPBzoom.BorderStyle = BorderStyle.FixedSingle
                        myPBzoom.Width = 180
                        myPBzoom.Height = 180
                        myPBzoom.Visible = True
                    Else
                        myPBzoom.Visible = False
                    End If
                End If
            End If
            ' Invalidate makes the picture box repaint from myB, which was drawn in memory above.
            myPB.Invalidate() 'invalidate the picbox rectangle

            ReadyToDraw = True
        End If
    End Sub
    ''' <summary>
    ''' Reads a TIFF file into a Bitmap object
    ''' </summary>
    Private Shared Function getBitmap8Bit(ByVal inputName As String) As Bitmap
        ' The TIFF is opened with LibTiff inside a Using block, so its handle is closed before the
        ' return. The returned Bitmap is created from the same path through System.Drawing and
        ' belongs to the caller; DrawImg disposes it after drawing.
        Dim bmp8Bit As Bitmap
        Using image As Tiff = Tiff.Open(inputName, "r")
            Dim imageHeight As Integer = image.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
            Dim imageWidth As Integer = image.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
            Dim bitsPerSample As Short = image.GetField(TiffTag.BITSPERSAMPLE)(0).ToShort()
            Dim samplesPerPixel As Short = image.GetField(TiffTag.SAMPLESPERPIXEL)(0).ToShort()
            bmp8Bit = New Bitmap(inputName)
        End Using
        Return bmp8Bit
    End Function

    ''' <summary>
    ''' Turns little-endian 16-bit samples into 8-bit ones by dividing by 257 and rounding: 65535
    ''' gives 255, 257 gives 1, and 32896 gives 128, since 128.5 floors to 128. buffer must have an
    ''' even length and buffer8Bit at least half as many bytes, or an index runs past the end.
    ''' </summary>
    Private Shared Sub convertBuffer(ByVal buffer() As Byte, ByVal buffer8Bit() As Byte)
        Dim i As Integer = 0 'index input buffer
        Dim o As Integer = 0 'index output buffer
        Dim v16Bit As Integer
        While i < buffer.Length
            v16Bit = buffer(i)
            i += 1
            v16Bit += CInt(buffer(i)) << 8
            i += 1
            buffer8Bit(o) = CByte(Math.Floor(v16Bit / 257 + 0.5) Mod 256)
            o += 1
        End While
    End Sub

    Private Sub DrawROIs(ByRef myG As Graphics, MagZoom As Single)
        ' Only ROIs of the selected FOV that are not deleted are drawn: valid ones with the
        ' configured line width, invalid ones with a 1 px pen, both in the ROI color.
        Dim tmpROIs = From R In IMD.lROI
                      Where (R.FOVID_fk = selFOV.ID) And R.deleted = False

        Dim myPenR As New Pen(IMD.RoiInfo.Color, CSng(IMD.RoiInfo.LineWidthPx))
        Dim myPenI As New Pen(IMD.RoiInfo.Color, 1)
        Dim ii As Integer
        Dim myFont As New Font("Arial", 12)
        Dim myBrushW As New SolidBrush(Color.White)
        Dim myBrushB As New SolidBrush(Color.DarkGray)

        For Each R In tmpROIs
            ' Each ROI's points are copied into a PointF array sized to its point count, then
            ' mapped to screen coordinates with the given extra zoom.
            Dim myPaI(0 To R.P.Count - 1) As PointF
            For ii = 0 To myPaI.Length - 1
                myPaI(ii) = New PointF(R.P(ii).X, R.P(ii).Y)
            Next ii

            Dim myPaS() = GetPolyScreenFromImg(myPaI, MagZoom)

            If R.Valid = True Then
                Call myG.DrawPolygon(myPenR, myPaS)
            Else
                Call myG.DrawPolygon(myPenI, myPaS)
            End If

            Dim MaxY, BestX As Single
            ' The label is the name, the category, or "category: name", depending on which of the
            ' two display flags are set.
            If IMD.RoiInfo.ShowCat Or IMD.RoiInfo.ShowName Then
                Dim myString As String
                If Not IMD.RoiInfo.ShowCat Then
                    myString = R.Name
                Else
                    If Not IMD.RoiInfo.ShowName Then
                        myString = R.Category
                    Else
                        myString = R.Category & ": " & R.Name
                    End If
                End If

                ' The label is anchored at the vertex with the largest screen Y, the lowest one on
                ' screen; among equal Y values the first one found wins.
                MaxY = myPaS(0).Y
                BestX = myPaS(0).X
                For Each P In myPaS
                    If P.Y > MaxY Then
                        BestX = P.X
                        MaxY = P.Y
                    End If
                Next
                ' Four dark gray copies offset diagonally by one pixel, then white on top, give
                ' the text a halo that stays readable on light and dark images.
                myG.DrawString(myString, myFont, myBrushB, BestX + 1, MaxY + 1)
                myG.DrawString(myString, myFont, myBrushB, BestX - 1, MaxY - 1)
                myG.DrawString(myString, myFont, myBrushB, BestX + 1, MaxY - 1)
                myG.DrawString(myString, myFont, myBrushB, BestX - 1, MaxY + 1)
                myG.DrawString(myString, myFont, myBrushW, BestX, MaxY)
            End If

        Next R
        myPenR.Dispose()
        myPenI.Dispose()
        myFont.Dispose()
        myBrushW.Dispose()
        myBrushB.Dispose()
    End Sub

    Private Sub DrawMarker(ByRef myG As Graphics)

        Dim r As Integer = 5
        Dim myX As Integer = 0
        Dim myY As Integer = 0
        Dim myPen As Pen
        Dim myBrush As Brush
        Dim myBrushW As New SolidBrush(Color.White)
        Dim myBrushB As New SolidBrush(Color.DarkGray)

        Dim myTriangleList(0 To 2) As Point
        Dim myFont As New Font("Arial", 10)

        ' For each mark on the selected FOV, its marker type is looked up by ID, and the mark is
        ' drawn only if that type is visible. Marks whose type is missing or hidden are skipped.
        ' Position is the image coordinate times IMGzoom plus the offset, and each shape spans 2r
        ' = 10 px.
        For im = 0 To IMD.lMark.Count - 1
            If IMD.lMark(im).FOVID_fk = selFOV.ID Then
                For i = 0 To IMD.lMarker.Count - 1

                    If IMD.lMark(im).MarkerID_fk = IMD.lMarker(i).ID AndAlso IMD.lMarker(i).Visible Then
                        myX = CInt(IMGdx + (IMD.lMark(im).X * IMGzoom))
                        myY = CInt(IMGdy + (IMD.lMark(im).Y * IMGzoom))
                        myPen = New Pen(IMD.lMarker(i).Color, 2)
                        myBrush = New SolidBrush(IMD.lMarker(i).Color)
                        'RECTANGLE/ELLIPSE
                        If IMD.lMarker(i).Shape = enuShape.Circle Then
                            If Not IMD.lMarker(i).Filled Then
                                myG.DrawEllipse(myPen, myX - r, myY - r, 2 * r, 2 * r)
                            Else
                                myG.FillEllipse(myBrush, myX - r, myY - r, 2 * r, 2 * r)
                            End If

                        ElseIf IMD.lMarker(i).Shape = enuShape.Square Then
                            If Not IMD.lMarker(i).Filled Then
                                myG.DrawRectangle(myPen, myX - r, myY - r, 2 * r, 2 * r)
                            Else
                                myG.FillRectangle(myBrush, myX - r, myY - r, 2 * r, 2 * r)
                            End If
                            'TRIANGLE:
                        ElseIf IMD.lMarker(i).Shape = enuShape.Triangle Then
                            ' The triangle points upward: its base corners are the lower left and
                            ' lower right of the 10x10 box, and its apex is at top center.
                            myTriangleList(0) = New Point(myX - r, myY + r)
                            myTriangleList(1) = New Point(myX + r, myY + r)
                            myTriangleList(2) = New Point(myX, myY - r)
                            If Not IMD.lMarker(i).Filled Then
                                myG.DrawPolygon(myPen, myTriangleList)
                            Else
                                myG.FillPolygon(myBrush, myTriangleList)
                            End If
                        End If

                        ' The name is placed at the shape's lower-left corner, with the same
                        ' one-pixel dark halo as the ROI labels.
                        If IMD.flgDrawMarkerNames Then
                            myG.DrawString(IMD.lMarker(i).Name, myFont, myBrushB, CSng(myX - r + 1), CSng(myY + r + 1))
                            myG.DrawString(IMD.lMarker(i).Name, myFont, myBrushB, CSng(myX - r + 1), CSng(myY + r - 1))
                            myG.DrawString(IMD.lMarker(i).Name, myFont, myBrushB, CSng(myX - r - 1), CSng(myY + r + 1))
                            myG.DrawString(IMD.lMarker(i).Name, myFont, myBrushB, CSng(myX - r - 1), CSng(myY + r - 1))
                            myG.DrawString(IMD.lMarker(i).Name, myFont, myBrushW, CSng(myX - r), CSng(myY + r))
                        End If
                        ' Pen and brush are created for each drawn mark and disposed here.
                        myPen.Dispose()
                        myBrush.Dispose()
                    End If

                Next

            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks a region given in image coordinates with a yellow fill at alpha 1, which is barely
    ''' visible. It adds 2 px yellow lines on the left and top edges only, then requests a repaint.
    ''' </summary>
    Private Sub DrawZoomFrame(X As Integer, Y As Integer, W As Integer, H As Integer, ByRef myG As Graphics)

        Dim myZoomX As Integer = CInt(IMGdx + (X * IMGzoom))
        Dim myZoomY As Integer = CInt(IMGdy + (Y * IMGzoom))
        Dim myZoomW As Integer = CInt(W * IMGzoom)
        Dim myZoomH As Integer = CInt(H * IMGzoom)

        Using mySBrush As New SolidBrush(Color.FromArgb(1, Color.Yellow))
            myG.FillRectangle(mySBrush, New Rectangle(myZoomX, myZoomY, myZoomW, myZoomH))
        End Using

        Using myPen As New Pen(Color.Yellow, 2)
            myG.DrawLine(myPen, myZoomX, myZoomY, myZoomX, myZoomY + myZoomH)
            myG.DrawLine(myPen, myZoomX, myZoomY, myZoomX + myZoomW, myZoomY)

        End Using

        myPB.Invalidate() 'invalidate the picbox rectangle

    End Sub
    Private Sub DrawCells(ByRef myG As Graphics, MagZoom As Single)

        Dim i As Integer
        Dim J As Integer
        Dim myCHN As CHN
        Dim flgDrawCells As Boolean = False

        'ONLY DRAW IF a channel is selected at least!
        For i = IMD.lCHN.Count - 1 To 0 Step -1
            myCHN = IMD.lCHN(i)

            If myCHN.ShowNotSet Or myCHN.ShowSubSet Or myCHN.ShowSet Then flgDrawCells = True
        Next

        If flgDrawCells Then


            Dim state As CELLSTATE = CELLSTATE.na
            ' Channels are walked from last to first, so cells of lower-index channels are drawn
            ' later and end up on top.
            For i = IMD.lCHN.Count - 1 To 0 Step -1
                Dim myColor As Color = IMD.lCHN(i).Color
                Dim myR As Integer = myColor.A
                Dim myRed As Integer = myColor.R
                Dim myGreen As Integer = myColor.G
                Dim myBlue As Integer = myColor.B
                Dim myT As Integer = 128
                Dim myTinside As Integer = 192
                ' Half of each color component gives the darker shade used for valNOT cells; red
                ' 200 becomes 100.
                Dim myCR As Integer = myRed \ 2
                Dim myCG As Integer = myGreen \ 2
                Dim myCB As Integer = myBlue \ 2

                ' Pen use below: myPenCFR for valNOT, myPenNotSet (alpha 128, 1 px) for ValSet,
                ' and myPenSubSet (alpha 192, 2 px) for ValSubSet.
                Dim myPenNotSet As New Pen(Color.FromArgb(myT, myRed, myGreen, myBlue), 1)
                Dim myPenSubSet As New Pen(Color.FromArgb(myTinside, myRed, myGreen, myBlue), 2)
                Dim myPenCFR As New Pen(Color.FromArgb(myT, myCR, myCG, myCB), 1)

                If IMD.lCHN(i).ShowSubSet Or IMD.lCHN(i).ShowSet Or IMD.lCHN(i).ShowNotSet Then
                    ' Only cells listed in lselCellID are considered. lCELL is indexed by these
                    ' IDs, and a cell belongs to the channel when CHNID_fk equals the loop index.
                    For j = 0 To IMD.lselCellID.Count - 1
                        Dim myCELL As CELL = IMD.lCELL(IMD.lselCellID(j))
                        If myCELL.CHNID_fk = i Then

                            state = CELLSTATE.na


                            ' True when the cell passes the counting frame or the frame is
                            ' disabled. A subset cell with ShowSubSet on becomes ValSubSet; with
                            ' only ShowSet on it stays ValSet; with neither it stays na. Cells
                            ' outside the set, or rejected by an enabled frame, become valNOT only
                            ' if ShowNotSet is on.
                            If Not (Not myCELL.ValCFR And IMD.CF_enabled) Then
                                If myCELL.ValSet Then
                                    If IMD.lCHN(i).ShowSet Then state = CELLSTATE.ValSet
                                    If myCELL.ValSubSet Then
                                        If IMD.lCHN(i).ShowSubSet Then state = CELLSTATE.ValSubSet
                                    End If
                                Else
                                    If IMD.lCHN(i).ShowNotSet Then state = CELLSTATE.valNOT
                                End If
                            Else
                                'NOT VALID CFR
                                If IMD.lCHN(i).ShowNotSet Then state = CELLSTATE.valNOT
                            End If

                            ' Only a state with a positive value is drawn; the outline comes from
                            ' lPOLY, indexed by the cell's ID.
                            If state > 0 Then

                                Dim myPoly As POLY = IMD.lPOLY(myCELL.ID)
                                Dim myPAscr() As PointF = GetPolyScreenFromImg(myPoly.P, MagZoom)
                                If state = CELLSTATE.valNOT Then
                                    myG.DrawPolygon(myPenCFR, myPAscr)
                                ElseIf state = CELLSTATE.ValSet Then
                                    myG.DrawPolygon(myPenNotSet, myPAscr)
                                ElseIf state = CELLSTATE.ValSubSet Then
                                    myG.DrawPolygon(myPenSubSet, myPAscr)
                                End If
                            End If
                        End If
                    Next j
                End If
            Next i
        End If
    End Sub

    Private Sub DrawPreliminaryPolyline(myG As Graphics)
        ' The ROI polyline being built is drawn in red at 2 px, and only once it has at least two
        ' points, since DrawLines needs two. It always uses MagZoom 1.
        If IMD.DrawRoiPointList.Count > 1 Then
            Dim myPen As New Pen(Brushes.Red, 2.0F)
            Dim i As Integer

            Dim myPAscr(0 To IMD.DrawRoiPointList.Count - 1) As PointF

            For i = 0 To IMD.DrawRoiPointList.Count - 1
                myPAscr(i) = New PointF(GetScreenXfromImage(IMD.DrawRoiPointList(i).X, 1.0F), GetScreenYfromImage(IMD.DrawRoiPointList(i).Y, 1.0F))
            Next
            myG.DrawLines(myPen, myPAscr)

        End If
    End Sub

    Private Sub DrawCountingFrame(myG As Graphics, MagZoom As Single)

        Dim myPenD As New Pen(Brushes.DarkRed, 2)
        Dim myPenL As New Pen(Brushes.Lime, 2)
        ' L holds the right offset, T the left, B the top and R the bottom; an image 1000 px wide
        ' with a right offset of 50 puts the right edge at image X 950.
        Dim L = IMD.CF_offset_Right
        Dim T = IMD.CF_offset_Left
        Dim B = IMD.CF_offset_Top
        Dim R = IMD.CF_offset_Bottom

        ' Dark red covers three parts: the left edge from the image top down to the bottom edge,
        ' the bottom edge itself, and the right edge continued below the bottom edge to the image
        ' bottom. Lime covers the right edge between bottom and top and the top edge.
        myG.DrawLine(myPenD, CInt(IMGdx + T * IMGzoom * MagZoom), IMGdy, CInt(IMGdx + T * IMGzoom * MagZoom), CInt(IMGdy + (IMGh - R) * IMGzoom * MagZoom))
        myG.DrawLine(myPenD, CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + (IMGh - R) * IMGzoom * MagZoom), CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + IMGh * IMGzoom * MagZoom))
        myG.DrawLine(myPenD, CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + (IMGh - R) * IMGzoom * MagZoom), CInt(IMGdx + T * IMGzoom * MagZoom), CInt(IMGdy + (IMGh - R) * IMGzoom * MagZoom))
        myG.DrawLine(myPenL, CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + (IMGh - R) * IMGzoom * MagZoom), CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + B * IMGzoom * MagZoom))
        myG.DrawLine(myPenL, CInt(IMGdx + T * IMGzoom * MagZoom), CInt(IMGdy + B * IMGzoom * MagZoom), CInt(IMGdx + (IMGw - L) * IMGzoom * MagZoom), CInt(IMGdy + B * IMGzoom * MagZoom))

    End Sub

    ''' <summary>
    ''' Maps image points to screen as image × MagZoom × IMGzoom + offset, and the Point constructor
    ''' rounds each value to a whole pixel. X 100 at IMGzoom 0.5, MagZoom 1 and IMGdx 20 gives 70.
    ''' </summary>
    Private Function GetPolyScreenFromImg(P() As PointF, MagZoom As Single) As PointF()
        Dim i As Integer
        Dim myPaS(0 To P.Count - 1) As PointF

        For i = 0 To P.Count - 1

            myPaS(i) = New Point(P(i).X * MagZoom * IMGzoom + IMGdx, P(i).Y * MagZoom * IMGzoom + IMGdy)
        Next
        Return myPaS
    End Function

    ''' <summary>
    ''' Inverse of the screen mapping at MagZoom 1: screen X 70 with IMGdx 20 and IMGzoom 0.5 gives
    ''' image X 100.
    ''' </summary>
    Public Function GetImageXfromScreen(ScreenX As Single) As Single
        Return (ScreenX - IMGdx) / IMGzoom
    End Function

    Public Function GetImageYfromScreen(ScreenY As Single) As Single
        Return (ScreenY - IMGdy) / IMGzoom
    End Function

    ''' <summary>
    ''' CInt rounds the result to a whole pixel; the preliminary polyline passes MagZoom 1.
    ''' </summary>
    Public Function GetScreenXfromImage(ImgX As Single, MagZoom As Single) As Integer
        Return CInt(ImgX * IMGzoom * MagZoom + IMGdx)
    End Function

    Public Function GetScreenYfromImage(ImgY As Single, MagZoom As Single) As Integer
        Return CInt(ImgY * IMGzoom * MagZoom + IMGdy)
    End Function
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Yes closes this window and the start form; No closes only this window.
        If MessageBox.Show("Press [YES] if you want to exit ACMEtool at all. " & vbCrLf & "Press [NO] if only the metadata analyze window should be closed!", "Exit at all?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
            frmStart.Close()
        Else
            Me.Close()
        End If

    End Sub

End Class
