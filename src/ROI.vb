''' <summary>
''' Holds a polygon region of interest with its measurements, along with plain data holders for
''' polygons, quality-control values, image-processing presets and settings.
''' CalculateAreaAndPerimeter must run before GetGrayValues because it sets the pTop, pBottom, pLeft
''' and pRight bounding box. GetGrayValues then scans that box for pixels inside the polygon and
''' appends one value per image file, in file order, to MGV, MGV10max and MGV10min.
''' </summary>
Public Class ROI
    Public Property P() As PointF()
    Public Property ID As Integer = 0
    Public Property FOVID_fk As Integer = 0
    Public Property Name As String = ""
    Public Property SampleName As String = ""
    Public Property Category As String = ""
    Public Property Area As Single = 0
    Public Property Perimeter As Single = 0
    Public Property NrCellsS As List(Of Integer)
    Public Property NrCellsSS As List(Of Integer)
    Public Property CellsID_fk As List(Of Integer)
    Public Property Length As Single = 0
    Public Property Width As Single = 0
    Public Property Circlularity As Single = 0
    Public Property MGVs As String = "Not yet determined"
    Public Property Max10PercMGVs As String = "Not yet determined"
    Public Property Min10PercMGVs As String = "Not yet determined"
    Public Property Valid As Boolean = True
    Public Property deleted As Boolean = False

    Public Property pTop As Integer
    Public Property pBottom As Integer
    Public Property pLeft As Integer
    Public Property pRight As Integer

    Public Property MGV As New List(Of Double)
    Public Property MGV10max As New List(Of Double)
    Public Property MGV10min As New List(Of Double)

    Public Property Pinside As New List(Of Point)

    ''' <summary>
    ''' For each file, reads the red channel at every inside point, sorts the values, and stores the
    ''' mean of all of them, of the lowest band and of the highest band. Points outside the bitmap
    ''' make GetPixel throw. An empty Pinside makes Average throw on an empty list.
    ''' </summary>
    Public Sub GetGrayValues(ByVal FFN As List(Of String))
        GetPointsInsidePolygon()
        MGV = New List(Of Double)
        MGV10max = New List(Of Double)
        MGV10min = New List(Of Double)

        For i = 0 To FFN.Count - 1
            Dim grayvalue As New List(Of Integer)
            Dim grayvalue10max As New List(Of Integer)
            Dim grayvalue10min As New List(Of Integer)
            Using B As New Bitmap(FFN(i))
                For Each pt As Point In Pinside
                    grayvalue.Add(B.GetPixel(pt.X, pt.Y).R)
                Next
            End Using
            grayvalue.Sort()
            Dim n As Integer = grayvalue.Count - 1
            ' CInt uses banker's rounding, so the band sizes shift with n. For example, 26 pixels
            ' give n=25: the low band is indices 0..2 (2.5 rounds to 2) and the high band is
            ' 22..25 (22.5 rounds to 22).
            For a = 0 To CInt(n * 0.1)
                grayvalue10min.Add(grayvalue.Item(a))
            Next
            For a = CInt(n * 0.9) To n
                grayvalue10max.Add(grayvalue.Item(a))
            Next
            MGV.Add(grayvalue.Average)
            MGV10max.Add(grayvalue10max.Average)
            MGV10min.Add(grayvalue10min.Average)
        Next
    End Sub

    ''' <summary>
    ''' Tests each integer coordinate of the inclusive bounding box with GraphicsPath.IsVisible, so
    ''' the result depends on the box that CalculateAreaAndPerimeter computed.
    ''' </summary>
    Private Sub GetPointsInsidePolygon()
        Dim grPath As New Drawing2D.GraphicsPath
        grPath.AddPolygon(P)
        Pinside = New List(Of Point)

        For X = pLeft To pRight
            For Y = pTop To pBottom
                If grPath.IsVisible(X, Y) Then
                    Pinside.Add(New Point(X, Y))
                End If
            Next
        Next
        grPath.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the shoelace formula for the area and sums edge lengths for the perimeter. For the
    ''' square (0,0),(2,0),(2,2),(0,2), the only nonzero term is (2+2)*(0-2)=-8, which gives an area
    ''' of 4 and a perimeter of 8.
    ''' </summary>
    Public Sub CalculateAreaAndPerimeter()
        Dim n, i As Integer
        Dim d, A As Single
        Dim sFOVCorr2 As New List(Of PointF)
        n = P.Count - 1
        For i = 0 To n
            sFOVCorr2.Add(New PointF(P(i).X, P(i).Y))
        Next
        ' Appends the first point when the ring is open, so the closing edge is counted once. An
        ' already closed ring gets no duplicate edge.
        If Not ((P(0).X = P(P.Count - 1).X) And (P(0).Y = P(P.Count - 1).Y)) Then
            sFOVCorr2.Add(New PointF(P(0).X, P(0).Y))
        End If
        d = 0
        A = 0
        Dim cX, cY As New List(Of Double)
        ' Stopping at Count-2 skips the final closing point, which repeats the first vertex. cX
        ' and cY therefore still hold every vertex for the bounding box.
        For i = 0 To sFOVCorr2.Count - 2
            cX.Add(sFOVCorr2(i).X)
            cY.Add(sFOVCorr2(i).Y)
            d += Math.Sqrt((sFOVCorr2(i).X - sFOVCorr2(i + 1).X) ^ 2 + (sFOVCorr2(i).Y - sFOVCorr2(i + 1).Y) ^ 2)
            A += (sFOVCorr2(i).X + sFOVCorr2(i + 1).X) * (sFOVCorr2(i).Y - sFOVCorr2(i + 1).Y)
        Next

        pTop = CInt(cY.Min)
        pRight = CInt(cX.Max)
        pLeft = CInt(cX.Min)
        pBottom = CInt(cY.Max)

        ' The sign of the sum depends on vertex order, so the absolute value makes the area the
        ' same for either winding direction.
        A = Math.Abs(A) / 2
        Area = A
        Perimeter = d
    End Sub

End Class
Public Class POLY
    Public ID As Integer
    Public CHNID_FK As Integer
    Public FOVID_FK As Integer
    Public P() As PointF
End Class
Public Class INT

End Class
Public Class clsQCpara
    Public MGV As Single = -1
    Public MGVmin As Single = -1
    Public MGVmax As Single = -1
    Public Contrast As Single = -1

End Class
Public Class ImageProcessingMethod
    Public IPM_Name As String = ""
    Public IPM_UserName As String = ""
    Public IPM_Description As String = ""
    Public Preset As Boolean = True
    Public IPM_color As Drawing.Color


    Public Pre_Invert As Boolean = False
    Public Pre_Lowpass As Boolean = True
    Public Pre_LowpassKernelSize As Integer = 3
    Public Pre_LowpassIterations As Integer = 1

    Public Seg_ThresholdDyanmic As Boolean = True
    Public Seg_ThresholdDynamicKernelSize As Integer = 19
    Public Seg_ThersholdDynamicOffset As Integer = 9 ' if negativ => bright object, if pos dark
    Public Seg_ThresholdFixed As Boolean = False
    Public Seg_ThresholdFixedOffset As Integer = 128
    Public Seg_UseBinaryMaskImage As Boolean = False
    Public Seg_LocalMaxima As Boolean = False
    Public Seg_ThresholdLocalMaxima As Integer = 50
    Public Seg_ToleranceLocalMaxima As Integer = 0

    Public Post_RemoveRegions As Boolean = True
    Public Post_RemoveRegionsMin As Integer = 10
    Public Post_RemoveRegionsMax As Integer = 10000
    Public Post_FillHoles As Boolean = True
    Public Post_Open As Boolean = False
    Public Post_OpenIterations As Integer = 1
    Public Post_Closing As Boolean = False
    Public Post_ClosingIterations As Integer = 1
    Public Post_Dilate As Boolean = False
    Public Post_DilateIterations As Integer = 1
End Class
Public Class Settings
    Public Property Dir_Images As String
End Class
