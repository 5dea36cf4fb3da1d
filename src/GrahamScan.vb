Module GrahamScan

    ''' <summary>
    ''' Cross product of AB and AC: positive when C is counterclockwise of AB, zero when collinear.
    ''' For A(0,0), B(1,0), C(0,1) it gives 1*1-0*0=1.
    ''' </summary>
    Private Function Orientation(ByVal A As PointF,
                                 ByVal B As PointF,
                                 ByVal C As PointF) As Double
        Return (B.X - A.X) * (C.Y - A.Y) - (C.X - A.X) * (B.Y - A.Y)
    End Function

    'Determines whether a point A is < than 
    'point B
    Private Function Less(ByVal A As Point, ByVal B As Point) As Boolean
        Return (A.Y < B.Y) OrElse (A.Y = B.Y And A.X < B.X)
    End Function

    Public Function ConvexHull(ByVal inPoints As List(Of PointF)) As List(Of PointF)

        ' Returns the caller's own list instance, not a copy.
        If inPoints.Count <= 3 Then

            Return inPoints

        Else

            Dim stPoint As PointF

            'Add inPoints to flup...
            Dim flup As New List(Of PointF)

            stPoint = inPoints(0)

            ' r contains the index of the lowest point
            Dim r As Integer = 0

            For i As Integer = 0 To inPoints.Count - 1

                flup.Add(inPoints(i))

                ' Of several equally low points the leftmost is taken.
                If inPoints(i).Y < stPoint.Y OrElse (inPoints(i).Y = stPoint.Y AndAlso inPoints(i).X < stPoint.X) Then
                    stPoint = inPoints(i)
                    r = i
                End If
            Next

            ' Swap the starting point (lowest point) with the
            ' first element of the list, and then sort all
            ' other elements
            Helper.Swap(flup(0), flup(r))
            ' Swap on list elements works because VB copies ByRef property arguments back through
            ' the setter. The sort starts at index 1 so the start point stays first.
            flup.Sort(1, flup.Count - 1, New FunctionComparer(Of PointF)(Function(a, b) Math.Sign(Orientation(stPoint, a, b))))

            ' Graham scan
            Dim S As New List(Of PointF)

            ' The list holds at least four points here, so flup(1) exists.
            S.Add(flup(0))
            S.Add(flup(1))

            For i As Integer = 2 To flup.Count - 1

                ' The <= 0 test pops collinear points as well.
                While (S.Count >= 2) AndAlso
                    (Orientation(S(S.Count - 1), S(S.Count - 2), flup(i)) <= 0.0)

                    S.RemoveAt(S.Count - 1)
                End While

                S.Add(flup(i))
            Next

            Return S
        End If

        ' http://en.wikipedia.org/wiki/Graham_scan

    End Function
End Module
