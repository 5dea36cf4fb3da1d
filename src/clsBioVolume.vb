''' <summary>
''' Estimates a volume from a 2D outline in several ways. GetBloemVolume, GetBlackburnVolume and
''' GetFryVolume fit closed-form shapes to the perimeter, area or longest chord. GetSierackiVolume
''' slices the outline into vertical bins and turns each crossing span into a disc. GetZederVolume
''' triangulates the outline by recursive splitting: the points form a ring of clsPt records linked
''' by index, each with an oriented normal. Recursion repeatedly picks the best-scoring triangle,
''' cuts the ring into two rings and recurses, and hands a ring with one cut and no opposed normals
''' to ProcessEnd. Each clsTriangle converts itself to a partial disc volume, and the sum is
''' returned.
''' </summary>
Public Class clsBioVolume
    ''' <summary>
    ''' One vertical slice for GetSierackiVolume: X is its sample position, Y collects every Y where
    ''' the outline crosses X, and Size is the slice width, used as the disc thickness.
    ''' </summary>
    Private Class Bin
        Public Y As New List(Of Double)
        Public yMax As Double
        Public yMin, X As Double
        Private Size As Double
        Public Sub New(Xpos As Double, BinSize As Double)
            Size = BinSize
            X = Xpos
        End Sub
        ''' <summary>
        ''' Disc volume from the outermost crossings only, so inner crossings of a concave outline
        ''' are ignored. Crossings 1, 3, 5 give span 4, area 4 pi and, with bin width 2, volume 8 pi.
        ''' An empty Y throws.
        ''' </summary>
        Public Function CalcVolume() As Double
            Y.Sort()
            yMin = Y(0)
            yMax = Y(Y.Count - 1)
            Return ((yMax - yMin) / 2) ^ 2 * Math.PI * Size
        End Function
    End Class

    Private Class clsPt
        Public X, Y, Xn, Yn As Single
        Public I, pI, nI As Integer
        Public GAP As Boolean = False
    End Class

    Public Class clsTriangle
        Public A, B, C As PointF, EndRegion As Boolean
        Public Sub New(PtA As PointF, PtB As PointF, PtC As PointF, isEndRegion As Boolean)
            A = PtA
            B = PtB
            C = PtC
            EndRegion = isEndRegion
        End Sub
        ''' <summary>
        ''' Turns the triangle into half of a disc volume after ordering its sides as shortest,
        ''' middle and longest; on ties the branches taken still assign all three.
        ''' </summary>
        Public Function CalcVolume() As Double
            Dim shortest, middle, longest As Double

            Dim sideC, sideB, sideA As Double

            sideC = Math.Sqrt((A.X - B.X) ^ 2 + (A.Y - B.Y) ^ 2)
            sideB = Math.Sqrt((B.X - C.X) ^ 2 + (B.Y - C.Y) ^ 2)
            sideA = Math.Sqrt((A.X - C.X) ^ 2 + (A.Y - C.Y) ^ 2)
            If sideC > sideB Then
                If sideC > sideA Then
                    longest = sideC
                    If sideB > sideA Then
                        middle = sideB
                        shortest = sideA
                    Else
                        middle = sideA
                        shortest = sideB
                    End If
                Else
                    longest = sideA
                    middle = sideC
                    shortest = sideB
                End If
            Else
                If sideC < sideA Then
                    shortest = sideC
                    If sideB < sideA Then
                        middle = sideB
                        longest = sideA
                    Else
                        middle = sideA
                        longest = sideB
                    End If
                Else
                    middle = sideC
                    shortest = sideA
                    longest = sideB
                End If
            End If

            ' End triangles use the altitude onto the longest side: p is the distance from the
            ' vertex shared by the shortest and longest sides to the foot of the altitude, and h
            ' is the altitude. Sides 5, 4, 3 give p 1.8, h 2.4 and a volume of 1.6 squared times
            ' pi times 1.2.
            If EndRegion Then
                Dim p As Double = (longest * longest - middle * middle + shortest * shortest) / (2 * longest)
                Dim h As Double = Math.Sqrt(shortest ^ 2 - p ^ 2)
                Return ((longest - p) / 2) ^ 2 * Math.PI * h / 2
            Else
                ' Otherwise the disc has diameter middle and thickness shortest, halved; sides 5,
                ' 4, 3 give 6 pi.
                Return (middle / 2) ^ 2 * Math.PI * shortest / 2
            End If
        End Function
    End Class

    ''' <summary>
    ''' Fits a rectangle with the given perimeter and area: a and b are its sides, since a + b is
    ''' half the perimeter and a times b is the area. The volume is a cylinder of diameter b and
    ''' length a minus b, plus a sphere of diameter b. Perimeter 12 and area 8 give a 4, b 2 and a
    ''' volume of 10/3 pi. When no such rectangle exists, a and b both become the diameter of a
    ''' circle of that area.
    ''' </summary>
    Public Function GetBloemVolume(Perimeter As Double, Area As Double) As Double
        Dim d As Double = Perimeter ^ 2 - 16 * Area
        Dim a, b, rh As Double

        If d >= 0 Then
            a = (Perimeter + Math.Sqrt(d)) / 4
            b = (Perimeter - Math.Sqrt(d)) / 4
        Else
            a = Math.Sqrt(Area * 4 / Math.PI)
            b = a
        End If

        rh = Math.PI / 4 * b ^ 2

        Return rh * (a - b / 3)
    End Function
    ''' <summary>
    ''' Solves for r in closed form from the chord and area, using the coefficient shown, then
    ''' returns a sphere of radius r plus a cylinder of radius r and length LongestChord minus 2r.
    ''' </summary>
    Public Function GetBlackburnVolume(LongestChord As Double, Area As Double) As Double
        Dim r As Double = (-LongestChord + Math.Sqrt(LongestChord ^ 2 + Area * -0.8584073464102069)) / -0.8584073464102069
        Return 4 * Math.PI * r ^ 3 / 3 + Math.PI * r ^ 2 * (LongestChord - 2 * r)
    End Function
    ''' <summary>
    ''' Fits a stadium, with straight length p and end radius r, to the perimeter and area; the
    ''' volume is a sphere of radius r plus a cylinder of length p. A circle with perimeter 2 pi and
    ''' area pi gives d 0, r 1, p 0 and a volume of 4/3 pi. When d is negative, the outline is
    ''' treated as a circle of the given area.
    ''' </summary>
    Public Function GetFryVolume(Area As Double, Perimeter As Double) As Double

        Dim d As Double = Perimeter ^ 2 - 4 * Math.PI * Area
        Dim r, p As Double
        If d >= 0 Then
            p = Math.Sqrt(d) / 2
            r = (Perimeter - Math.Sqrt(d)) / (Math.PI * 2)
        Else
            p = 0
            r = Math.Sqrt(Area / Math.PI)
        End If
        Return 4 / 3 * r ^ 3 * Math.PI + r ^ 2 * Math.PI * p
    End Function
    ''' <summary>
    ''' Slices the outline into NrBins vertical bins, turns the span between the outermost crossings
    ''' in each bin into a disc, and appends one rectangle per bin to Segments, which must already
    ''' exist.
    ''' </summary>
    Public Function GetSierackiVolume(OrientedContour As List(Of PointF), NrBins As Integer, ByRef Segments As List(Of RectangleF)) As Double
        ' Appends the first point when the outline is open, so the caller's list is changed and
        ' the last segment closes the loop.
        If OrientedContour(0) <> OrientedContour(OrientedContour.Count - 1) Then
            OrientedContour.Add(OrientedContour(0))
        End If
        Dim minX As Double = OrientedContour(0).X
        Dim maxX As Double = minX
        For Each C As PointF In OrientedContour
            If C.X < minX Then minX = C.X
            If C.X > maxX Then maxX = C.X
        Next
        ' Bin X values start at minX and step by dX, so the last bin sits one step short of maxX.
        ' With NrBins 0, no bins are made and the result is 0.
        Dim dX As Double = (maxX - minX) / NrBins
        Dim Bins As New List(Of Bin)
        Dim n As Integer

        For n = 1 To NrBins
            Bins.Add(New Bin(minX + (n - 1) * dX, dX))
        Next

        Dim C1, C2 As New PointF

        For n = 0 To OrientedContour.Count - 2
            C1 = OrientedContour(n)
            C2 = OrientedContour(n + 1)
            For Each Bn As Bin In Bins
                ' A segment counts when its ends lie on opposite sides of the bin's X, with C2
                ' allowed to touch it, so a vertex lying on the line is counted once. From (0, 0)
                ' to (4, 8) with X 1, the crossing Y is 0 + 8 times 1/4 = 2.
                If C1.X < Bn.X And C2.X >= Bn.X Or C1.X > Bn.X And C2.X <= Bn.X Then
                    Bn.Y.Add(C1.Y + (C2.Y - C1.Y) * ((Bn.X - C1.X) / (C2.X - C1.X)))
                End If
            Next

        Next
        Dim Vol As Double = 0
        For Each B As Bin In Bins
            Vol += B.CalcVolume()
            ' The rectangle is centred on the bin's X and spans the lowest to the highest
            ' crossing; yMin and yMax are set by the CalcVolume call just above.
            Segments.Add(New RectangleF(B.X - dX / 2, B.yMin, dX, B.yMax - B.yMin))
        Next

        Return Vol

    End Function
    ''' <summary>
    ''' Flattens the triangles into Triangles, three points per triangle in A, B, C order; Triangles
    ''' must already exist.
    ''' </summary>
    Public Function GetZederVolume(Contour As List(Of PointF), ByRef Triangles As List(Of PointF)) As Double
        Dim Tris As New List(Of clsTriangle)
        Dim Vol As Double = GetZederVolume(Contour, Tris, False)
        For Each T As clsTriangle In Tris
            Triangles.Add(New PointF(T.A.X, T.A.Y))
            Triangles.Add(New PointF(T.B.X, T.B.Y))
            Triangles.Add(New PointF(T.C.X, T.C.Y))
        Next
        Return Vol
    End Function
    Public Function GetZederVolume(Contour As List(Of PointF), ByRef Triangles As List(Of clsTriangle), GetTriangles As Boolean) As Double

        Dim n As Integer
        Dim Closed As Integer

        ' A repeated first point at the end is dropped, so each vertex appears once in the ring.
        If Contour(0) = Contour(Contour.Count - 1) Then
            Closed = 1
        Else
            Closed = 0
        End If
        Dim Pts As New List(Of clsPt), p As clsPt
        For n = 0 To Contour.Count - 1 - Closed
            p = New clsPt
            p.I = n
            p.X = Contour(n).X : p.Y = Contour(n).Y
            p.nI = n + 1 : p.pI = n - 1
            Pts.Add(p)
        Next
        Pts(0).pI = Pts.Count - 1
        Pts(Pts.Count - 1).nI = 0

        Dim v As Single = 0
        ' Shoelace sum of twice the signed area; its sign gives the winding, and v becomes the
        ' factor that turns every normal to the same side for either winding.
        For Each Pt As clsPt In Pts
            v += Pt.X * Pts(Pt.nI).Y - Pt.Y * Pts(Pt.nI).X
        Next

        If v < 0 Then
            v = 1
        Else
            v = -1
        End If

        For Each Pt As clsPt In Pts
            Call CalculateNormVector(Pt, Pts(Pt.pI), Pts(Pt.nI))
            Pt.Xn *= v : Pt.Yn *= v
        Next

        ' Pts grows during Recursion as each cut adds a duplicate point, and triangles are
        ' appended to Triangles, which must already exist.
        Recursion(Pts, 0, Triangles)

        Dim volume As Double = 0
        For Each T As clsTriangle In Triangles
            volume += T.CalcVolume
        Next
        Return volume

    End Function
    ''' <summary>
    ''' Emits one triangle from the ring that contains StartIndex, then cuts that ring into at most
    ''' two smaller rings and recurses on each. A ring of three points is itself the last triangle.
    ''' </summary>
    Private Sub Recursion(ByRef Pts As List(Of clsPt), StartIndex As Integer, ByRef Tri As List(Of clsTriangle))

        Dim PI, NI, NIn, PI_0, NI_0, NIn_0 As Integer
        Dim d, d_max As Double
        Dim ContourCoords As New List(Of PointF)
        Dim MaxDist As Double = 0, NrOfGaps As Integer = 0
        Dim found As Boolean = False


        'check if connected
        If Pts(Pts(Pts(StartIndex).nI).nI).nI = StartIndex Then
            Tri.Add(New clsTriangle(New PointF(Pts(StartIndex).X, Pts(StartIndex).Y),
                                    New PointF(Pts(Pts(StartIndex).nI).X, Pts(Pts(StartIndex).nI).Y),
                                    New PointF(Pts(Pts(Pts(StartIndex).nI).nI).X, Pts(Pts(Pts(StartIndex).nI).nI).Y), False))
            Exit Sub
        End If

        Dim nP, pP As Integer
        nP = StartIndex
        pP = StartIndex
        ' Measures every pair of ring points to find the longest distance, which scales the score
        ' below, while also collecting normals and counting cut points.
        Do
            If Pts(nP).GAP Then NrOfGaps += 1
            ContourCoords.Add(New PointF(Pts(nP).Xn, Pts(nP).Yn))
            Do
                d = Math.Sqrt((Pts(nP).X - Pts(pP).X) ^ 2 + (Pts(nP).Y - Pts(pP).Y) ^ 2)

                If d > MaxDist Then
                    MaxDist = d
                End If

                pP = Pts(pP).nI
            Loop Until pP = StartIndex

            nP = Pts(nP).nI
        Loop Until nP = StartIndex

        'check if an angle point is present
        If NrOfGaps = 1 Then
            For Each P1 As PointF In ContourCoords
                For Each P2 As PointF In ContourCoords

                    ' Two unit normals that nearly cancel, with a sum shorter than 0.2, mark
                    ' opposed sides; a normal paired with itself sums to length 2 and never
                    ' counts.
                    Dim d1 As Double = Math.Sqrt((P1.X + P2.X) ^ 2 + (P1.Y + P2.Y) ^ 2)

                    If d1 < 0.2 Then
                        found = True

                    End If
                Next
            Next
        End If
        ' A ring with one cut and no opposed normals is a closed end, and ProcessEnd fills it as a
        ' strip.
        If NrOfGaps = 1 And Not found Then
            ProcessEnd(Pts, StartIndex, Tri)
            Exit Sub
        End If

        ' Scores every triangle made of a point, its successor and any other ring point. NIn walks
        ' the ring until it wraps to PI, then the pair moves one step on, ending when NI returns
        ' to StartIndex; the lowest score is kept, and later ties win.
        PI = StartIndex : NI = Pts(PI).nI : NIn = Pts(NI).nI
        d_max = CalcOptimizationParameter(Pts(PI), Pts(NI), Pts(NIn), MaxDist)
        Do
            d = CalcOptimizationParameter(Pts(PI), Pts(NI), Pts(NIn), MaxDist)
            If d <= d_max Then
                d_max = d
                PI_0 = PI : NI_0 = NI : NIn_0 = NIn
            End If
            NIn = Pts(NIn).nI
            If NIn = PI Then
                PI = NI : NI = Pts(NI).nI : NIn = Pts(NI).nI
                If NI = StartIndex Then Exit Do
            End If
        Loop
        Tri.Add(New clsTriangle(New PointF(Pts(PI_0).X, Pts(PI_0).Y),
                                New PointF(Pts(NI_0).X, Pts(NI_0).Y),
                                New PointF(Pts(NIn_0).X, Pts(NIn_0).Y), False))



        ' Cuts the ring along the chosen triangle. PI_0 is joined straight to NIn_0, and the other
        ' side, from NI_0 to NIn_0, gets its own copy P3 of NIn_0, so the two rings share no
        ' record. PI_0 and P3 are flagged GAP as the starts of the new cut edges.
        Dim P3 As New clsPt
        P3.X = Pts(NIn_0).X
        P3.Y = Pts(NIn_0).Y
        P3.Xn = Pts(NIn_0).Xn
        P3.Yn = Pts(NIn_0).Yn
        P3.nI = NI_0
        P3.pI = Pts(NIn_0).pI
        P3.GAP = True
        P3.I = Pts.Count
        Pts.Add(P3)
        ' This read of NIn_0's previous link, like the copy into P3 above, must come before that
        ' link is overwritten just below.
        Pts(Pts(NIn_0).pI).nI = P3.I
        Pts(PI_0).nI = NIn_0
        Pts(NIn_0).pI = PI_0

        Pts(PI_0).GAP = True
        Pts(NI_0).pI = P3.I

        ' Recursion runs only on rings of more than two points; one ring restarts at NIn_0 and the
        ' other at NI_0, each the point right after its cut edge.
        If Pts(PI_0).nI <> PI_0 And Pts(Pts(PI_0).nI).nI <> PI_0 Then
            Recursion(Pts, NIn_0, Tri)
        End If

        If Pts(NI_0).nI <> NI_0 And Pts(Pts(NI_0).nI).nI <> NI_0 Then
            Recursion(Pts, NI_0, Tri)
        End If


    End Sub
    ''' <summary>
    ''' Fills an end ring from the point after its cut edge. N0 and N1 walk forward while N2 and N3
    ''' walk backward, laying two triangles per step across the shrinking ring until any two walkers
    ''' meet. Every triangle is flagged as an end triangle.
    ''' </summary>
    Private Sub ProcessEnd(ByRef Pts As List(Of clsPt), StartIndex As Integer, ByRef Tri As List(Of clsTriangle))

        Dim N0, N1, N2, N3 As Integer
        Dim d1, d2 As Double

        N0 = StartIndex
        N1 = Pts(N0).nI
        N2 = Pts(N0).pI
        N3 = Pts(N2).pI
        d1 = Math.Sqrt((Pts(N0).X - Pts(N3).X) ^ 2 + (Pts(N0).Y - Pts(N3).Y) ^ 2)
        d2 = Math.Sqrt((Pts(N2).X - Pts(N1).X) ^ 2 + (Pts(N2).Y - Pts(N1).Y) ^ 2)

        ' When the diagonal from N0 to N3 is shorter than the one from N2 to N1, a triangle on the
        ' shorter diagonal is laid first and the backward walkers move one step.
        If d1 < d2 Then
            Tri.Add(New clsTriangle(New PointF(Pts(N0).X, Pts(N0).Y),
                                    New PointF(Pts(N2).X, Pts(N2).Y),
                                    New PointF(Pts(N3).X, Pts(N3).Y), True))
            N2 = N3 : N3 = Pts(N2).pI
        End If


        Do
            If N0 = N1 Or N1 = N2 Or N0 = N2 Then Exit Sub
            Tri.Add(New clsTriangle(New PointF(Pts(N0).X, Pts(N0).Y),
                                     New PointF(Pts(N1).X, Pts(N1).Y),
                                     New PointF(Pts(N2).X, Pts(N2).Y), True))
            If N3 = N1 Or N1 = N2 Or N3 = N2 Then Exit Sub
            Tri.Add(New clsTriangle(New PointF(Pts(N2).X, Pts(N2).Y),
                                     New PointF(Pts(N1).X, Pts(N1).Y),
                                     New PointF(Pts(N3).X, Pts(N3).Y), True))
            N0 = Pts(N0).nI : N1 = Pts(N1).nI
            N2 = Pts(N2).pI : N3 = Pts(N3).pI

        Loop

    End Sub
    ''' <summary>
    ''' The normal at P is the unit sum of the incoming and outgoing edges, turned a quarter turn.
    ''' With previous (0, 0), P (1, 0) and next (1, 1), it is about (-0.707, 0.707). The caller then
    ''' flips it by the winding factor.
    ''' </summary>
    Private Sub CalculateNormVector(ByRef P As clsPt, pP As clsPt, nP As clsPt)

        Dim v1 As New PointF(P.X - pP.X, P.Y - pP.Y)
        Dim v2 As New PointF(nP.X - P.X, nP.Y - P.Y)
        Dim v As New PointF(v1.X + v2.X, v1.Y + v2.Y)
        Dim d As Double = Math.Sqrt(v.X ^ 2 + v.Y ^ 2)
        v.X /= d
        v.Y /= d
        P.Xn = -v.Y
        P.Yn = v.X

    End Sub
    ''' <summary>
    ''' Lower is better: dp1 is 0 when P1's normal points straight at P3, dp3 is 0 when P3's normal
    ''' points straight at P1, and the chord length divided by MaxDist, at most 1, favours short
    ''' cuts.
    ''' </summary>
    Private Function CalcOptimizationParameter(P1 As clsPt, P2 As clsPt, P3 As clsPt, MaxDist As Double) As Double


        Dim d13 As Double = Math.Sqrt((P1.X - P3.X) ^ 2 + (P1.Y - P3.Y) ^ 2)
        Dim dp1, dp3 As Double
        Dim shv As New PointF((P3.X - P1.X) / d13, (P3.Y - P1.Y) / d13)

        dp1 = Math.Sqrt((P1.Xn - shv.X) ^ 2 + (P1.Yn - shv.Y) ^ 2)
        dp3 = Math.Sqrt((P3.Xn + shv.X) ^ 2 + (P3.Yn + shv.Y) ^ 2)

        Return dp1 + dp3 + d13 / (MaxDist)

    End Function

End Class
