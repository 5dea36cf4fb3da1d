Public Class Calc
	''' <summary>
	''' Returns true if the given value is an even number, else false
	''' </summary>
	Shared Function Math_IsEven(ByVal InVal As Integer) As Boolean
		'Returns true if the given value is an even number
		If InVal Mod 2 = 0 Then
			Return True
		Else
			Return False
		End If
	End Function
	''' <summary>
	''' Calculates the linear regression of a list of points
	''' </summary>
	Shared Sub GetLinRegFromPointList(ByVal Pts As List(Of Point), ByRef AX As Double, ByRef B As Double, ByRef Xm As Double, ByRef Ym As Double, ByRef SDX As Double, ByRef SDY As Double, ByRef Rempiric As Double, ByRef Rpearson As Double)
		'Calulates the linear regression of a list of points
		Dim SSxx As Double = 0
		Dim SSyy As Double = 0
		Dim SSxy As Double = 0

		Xm = 0 : Ym = 0 : SDX = 0 : SDY = 0
		Dim n As Integer = Pts.Count
		For i As Integer = 0 To Pts.Count - 1
			Xm = Xm + Pts(i).X
			Ym = Ym + Pts(i).Y
		Next
		Xm = Xm / n
		Ym = Ym / n
		For i As Integer = 0 To Pts.Count - 1
			SSxx = SSxx + (Pts(i).X - Xm) * (Pts(i).X - Xm)
			SSyy = SSyy + (Pts(i).Y - Ym) * (Pts(i).Y - Ym)
			SSxy = SSxy + (Pts(i).X - Xm) * (Pts(i).Y - Ym)
		Next
		' This is the sample deviation (n-1), so fewer than two points give NaN or Infinity.
		SDX = Math.Sqrt(SSxx / (n - 1))
		SDY = Math.Sqrt(SSyy / (n - 1))

		' Dividing by n leaves AX and Rempiric unchanged, because both are ratios. For
		' (0,0),(1,2),(2,4): Xm=1, Ym=2, SSxx=2, SSxy=4, so AX=2 and B=0.
		SSxx = SSxx / n
		SSyy = SSyy / n
		SSxy = SSxy / n

		AX = SSxy / SSxx
		B = Ym - (Xm * AX)
		Rpearson = 0
		Rempiric = (SSxy) / (Math.Sqrt((SSxx * SSyy)))
	End Sub

	Shared Sub GetMeanAndStdDevFromList(ByVal Values As List(Of Single), ByRef Mean As Single, ByRef SD As Single)
		Dim d As Double
		Dim DM As Double = 0
		Dim DS As Double = 0
		Dim DQ As Double = 0
		For Each d In Values
			DM += d
		Next
		' An empty list gives a NaN mean, and a single value gives a NaN SD (0/0).
		DM = DM / Values.Count
		For Each d In Values
			DQ += (d - DM) * (d - DM)
		Next
		DS = Math.Sqrt(DQ / (Values.Count - 1))
		Mean = DM
		SD = DS
	End Sub

	''' <summary>
	''' It is assumed that xScale = yScale!
	''' </summary>
	Shared Function VC_GetDist2Points(ByVal P1 As Point, ByVal P2 As Point) As Double
		Return Math.Sqrt((P1.X - P2.X) * (P1.X - P2.X) + (P1.Y - P2.Y) * (P1.Y - P2.Y))
	End Function

#Region "VECTOR CALC"
	''' <summary>
	''' Return the vector from PStart to PEnd
	''' </summary>
	Shared Function VC_GetVectorFrom2Points(ByVal PStart As PointF, ByVal PEnd As PointF) As PointF
		Return New PointF With {.X = PEnd.X - PStart.X, .Y = PEnd.Y - PStart.Y}
	End Function
	''' <summary>
	''' Return the angle between two vectors in radians. 
	''' </summary>
	Shared Function VC_GetAngleFrom2VectorsRad(ByVal V1 As PointF, ByVal V2 As PointF) As Double
		' Acos returns 0 to π, and the sign of V1.Y extends this to -π to π. A zero-length vector
		' gives NaN.
		Dim a As Double = Math.Acos(VC_GetDotProduct(V1, V2) / (VC_GetLength(V1) * VC_GetLength(V2)))
		If (V1.Y < 0) Then a = -a
		Return a
	End Function
	''' <summary>
	''' Returns the length of a vector
	''' </summary>
	Shared Function VC_GetLength(ByVal V As PointF) As Double
		Return Math.Sqrt(V.X * V.X + V.Y * V.Y)
	End Function
	''' <summary>
	''' Returns the dot product of 2 vectors
	''' </summary>
	Shared Function VC_GetDotProduct(ByVal V1 As PointF, ByVal V2 As PointF) As Double
		Return (V1.X * V2.X + V1.Y * V2.Y)
	End Function

	''' <summary>
	''' Returns the rotation angle in radians of a vector from the x-Axis
	''' </summary>
	Shared Function VC_GetAngleFromVectorToXaxis(ByVal V1 As PointF) As Double
		Return (VC_GetAngleFrom2VectorsRad(V1, New PointF(1, 0)))
	End Function
	''' <summary>
	''' Rotate a contour by an angle AngleRad around the point P. 
	''' </summary>
	Shared Function VC_RotateContour(ByVal AngleRad As Single, ByVal P As PointF, ByVal C As List(Of PointF)) As List(Of PointF)
		'Rotates the contour with the points in C,  by an angle AngleRad around the point P. 
		Dim PTRot As New List(Of PointF)
		Dim NewX As Single
		Dim NewY As Single
		For i As Integer = 0 To C.Count - 1
			' The contour is rotated by -AngleRad. With the angle from
			' VC_GetAngleFromVectorToXaxis, that vector lands on the x-axis: with P at the origin,
			' (0,1) with π/2 maps to (1,0).
			NewX = P.X + (C(i).X - P.X) * System.Math.Cos(-AngleRad) - (C(i).Y - P.Y) * System.Math.Sin(-AngleRad)
			NewY = P.Y + (C(i).X - P.X) * System.Math.Sin(-AngleRad) + (C(i).Y - P.Y) * System.Math.Cos(-AngleRad)
			PTRot.Add(New PointF(NewX, NewY))
		Next
		Return PTRot
	End Function

#End Region

#Region "EFD"
	''' <summary>
	''' This procedure gets the Elliptic Fourier Descriptor from a contour. The contour is a list of points Pt.
	''' Generated are the harmonic parameters A, B, C, D for each harmonic 1 to NumberOfHarmonics. Index 0 holds the DC components.
	''' NormSize or NormOrientation = Normalize the size and the orientation (rotation) of the EFD, i.e. A(1) = 1 and C(1) = 0
	''' </summary>
	Shared Sub EFD_GetEFDfromContourPoint(ByVal Pt As List(Of Point), ByRef A As List(Of Double), ByRef B As List(Of Double), ByRef C As List(Of Double), ByRef D As List(Of Double), ByVal NumberOfHarmonics As Integer, ByVal NormSize As Boolean, ByVal NormOrientation As Boolean)
		Dim Ptf As New List(Of PointF)
		For Each p As Point In Pt
			Ptf.Add(New PointF(p.X, p.Y))
		Next
		EFD_GetEFDfromContourPointF(Ptf, A, B, C, D, NumberOfHarmonics, NormSize, NormOrientation)
	End Sub
	''' <summary>
	''' Same as above but the input are two lists of single values for x and y
	''' </summary>
	Shared Sub EFD_GetEFDfromContourPoint(ByVal Ptx As List(Of Single), ByVal Pty As List(Of Single), ByRef A As List(Of Double), ByRef B As List(Of Double), ByRef C As List(Of Double), ByRef D As List(Of Double), ByVal NumberOfHarmonics As Integer, ByVal NormSize As Boolean, ByVal NormOrientation As Boolean)
		Dim Ptf As New List(Of PointF)
		For i As Integer = 0 To Ptx.Count - 1
			Ptf.Add(New PointF(Ptx(i), Pty(i)))
		Next
		EFD_GetEFDfromContourPointF(Ptf, A, B, C, D, NumberOfHarmonics, NormSize, NormOrientation)
	End Sub

	''' <summary>
	''' Same as above but the input is a list of PointF structures
	''' </summary>
	Shared Sub EFD_GetEFDfromContourPointF(ByVal Pt As List(Of PointF), ByRef A As List(Of Double), ByRef B As List(Of Double), ByRef C As List(Of Double), ByRef D As List(Of Double), ByVal NumberOfHarmonics As Integer, ByVal NormSize As Boolean, ByVal NormOrientation As Boolean)
		'The contour points are: Pt(h).p ... Get EFDs for h = 0 to NumberOfHarnonics
		'The first point of the contour can be different for each contour 
		'However the starting point for the contour must be identical for a series of contours
		Dim L As Integer    ' Number of points in the contour
		' An empty list throws here. The closing point is appended to the caller's own list, so
		' the caller sees one extra point after this call.
		If Pt(0) = Pt(Pt.Count - 1) Then 'This is a closed contour
			L = Pt.Count - 1
		Else                'This is an open contour: close it
			Pt.Add(Pt(0))
			L = Pt.Count - 1
		End If
		'Define arrays for new coordiantes triangular coordiantes
		Dim deltaNewPx(L) As PointF
		Dim deltatPx(L) As Double
		Dim t(L) As Double 'Time axis
		Dim NewPx(L) As PointF
		Dim p, i As Integer

		'Calc the dT from Point P(i-1) to P(i)
		For i = 0 To L - 1
			' Index 0 of the step arrays stays zero. Steps run 1 to L, with step p going from
			' Pt(p-1) to Pt(p).
			deltaNewPx(i + 1).X = Pt(i + 1).X - Pt(i).X
			deltaNewPx(i + 1).Y = Pt(i + 1).Y - Pt(i).Y
			' Two equal consecutive points give a zero step length. The divisions by deltatPx
			' below then yield NaN or Infinity.
			deltatPx(i + 1) = Math.Sqrt(deltaNewPx(i + 1).X * deltaNewPx(i + 1).X + deltaNewPx(i + 1).Y * deltaNewPx(i + 1).Y)
		Next

		'Setup the cumulative time axis t
		For p = 1 To L
			' t(0) stays 0 and t(L) is the perimeter. Each t(p) is rebuilt from scratch, so this
			' costs O(L²).
			For i = 1 To p
				NewPx(p).X += deltaNewPx(i).X
				NewPx(p).Y += deltaNewPx(i).Y
				t(p) += deltatPx(i)
			Next
		Next
		Dim Tt As Double = t(L)
		'Add the DC terms of B and D to the lists and set to zero
		B.Add(0)
		D.Add(0)
		'Calculate the DC components A0 and C0.  Eq. 6 
		'from Kuhl and Giardina 1982 "Elliptical Fourier Features of Closed Contour", Computer Graphic and Image Processing 18,236-258
		Dim SumA0 As Double = 0
		Dim SumC0 As Double = 0
		Dim CONST1 As Double
		Dim CONST2 As Double
		For p = 1 To L
			If p = 0 Then
				CONST1 = 0
				CONST2 = 0
			Else
				CONST1 = 0
				CONST2 = 0
				Dim sumA As Double = 0
				Dim sumB As Double = 0
				Dim sumC As Double = 0
				For i = 1 To p - 1
					sumA = sumA + deltaNewPx(i).X
				Next
				For i = 1 To p - 1
					sumB = sumB + deltatPx(i)
				Next
				For i = 1 To p - 1
					sumC = sumC + deltaNewPx(i).Y
				Next
				' sumA and sumB are the x offset and arc length up to point p-1. CONST1 is that
				' offset minus the step slope times t(p-1).
				CONST1 = sumA - (deltaNewPx(p).X / deltatPx(p)) * sumB
				CONST2 = sumC - (deltaNewPx(p).Y / deltatPx(p)) * sumB
			End If
			'Accumulate the DC components A0 and C0
			SumA0 += ((deltaNewPx(p).X) / (2 * deltatPx(p))) * (t(p) * t(p) - t(p - 1) * t(p - 1)) + CONST1 * (t(p) - t(p - 1))
			SumC0 += ((deltaNewPx(p).Y) / (2 * deltatPx(p))) * (t(p) * t(p) - t(p - 1) * t(p - 1)) + CONST2 * (t(p) - t(p - 1))
		Next
		' The sums are relative to the first point, so Pt(0) is added back to give absolute DC
		' positions.
		A.Add(SumA0 / Tt + Pt(0).X)
		C.Add(SumC0 / Tt + Pt(0).Y)
		'Next the EFDs for the harmonics 1 to NumberOfHarmonics are calculated (index 0 holds the DC components). 
		Dim Sum As Double
		Dim K As Integer
		For K = 1 To NumberOfHarmonics
			'Calc an (Eq. 1)
			Sum = 0
			For p = 1 To L
				Sum = Sum + (deltaNewPx(p).X / deltatPx(p)) * (Math.Cos(2 * K * Math.PI * t(p) / Tt) - Math.Cos(2 * K * Math.PI * t(p - 1) / Tt))
			Next
			' Eq. 1 scales by T/(2k²π²). The same factor is used for all four coefficients.
			A.Add(Sum * Tt / ((2 * K * K) * Math.PI * Math.PI))
			'Calc bn  (Eq. 2)
			Sum = 0
			For p = 1 To L
				Sum = Sum + (deltaNewPx(p).X / deltatPx(p)) * (Math.Sin(2 * K * Math.PI * t(p) / Tt) - Math.Sin(2 * K * Math.PI * t(p - 1) / Tt))
			Next
			B.Add(Sum * Tt / ((2 * K * K) * Math.PI * Math.PI))
			'Calc Cn  (Eq. 3)
			Sum = 0
			For p = 1 To L
				Sum = Sum + (deltaNewPx(p).Y / deltatPx(p)) * (Math.Cos(2 * K * Math.PI * t(p) / Tt) - Math.Cos(2 * K * Math.PI * t(p - 1) / Tt))
			Next
			C.Add(Sum * Tt / ((2 * K * K) * Math.PI * Math.PI))
			'Calc dn  (Eq. 4)
			Sum = 0
			For p = 1 To L
				Sum = Sum + (deltaNewPx(p).Y / deltatPx(p)) * (Math.Sin(2 * K * Math.PI * t(p) / Tt) - Math.Sin(2 * K * Math.PI * t(p - 1) / Tt))
			Next
			D.Add(Sum * Tt / ((2 * K * K) * Math.PI * Math.PI))
		Next
		'Normalize the EFDs. I,e. size to a1 or x1 to one
		If NormSize = True Or NormOrientation = True Then
			Dim AN, BN, CN, DN As List(Of Double)
			' AN to DN are the same lists as A to D, so the results overwrite the inputs in place.
			' a10 to d10 and A(0) are copied before any write. Each harmonic reads all four inputs
			' into AH to DH before writing.
			AN = A : BN = B : CN = C : DN = D
			Dim a10 As Double = A(1)
			Dim b10 As Double = B(1)
			Dim c10 As Double = C(1)
			Dim d10 As Double = D(1)
			Dim axy1 As Double = a10 * a10 + c10 * c10 - b10 * b10 - d10 * d10
			' This is the phase shift that moves the start point to an end of the first harmonic
			' ellipse's major axis. Harmonic h is shifted by h times this angle.
			Dim angleNorm As Double = 0.5 * System.Math.Atan2(2 * (a10 * b10 + c10 * d10), axy1)
			Dim cos_angleNorm As Double = Math.Cos(angleNorm)
			Dim sin_angleNorm As Double = Math.Sin(angleNorm)
			Dim AAA As Double = cos_angleNorm * a10 + sin_angleNorm * b10
			Dim CCC As Double = cos_angleNorm * c10 + sin_angleNorm * d10
			Dim orientation As Double = Math.Atan2(CCC, AAA)
			Dim AH2CH21 As Double = Math.Sqrt(AAA * AAA + CCC * CCC)
			' A degenerate first harmonic would divide by zero, so the scale is left at 1 instead.
			If AH2CH21 = 0 Then AH2CH21 = 1
			' The cos and sin variables are reused from here on for the major axis rotation, not
			' for the phase angle.
			cos_angleNorm = Math.Cos(orientation)
			sin_angleNorm = Math.Sin(orientation)
			Dim a00 As Double = A(0)
			AN(0) = (cos_angleNorm * a00 + sin_angleNorm * C(0)) / AH2CH21
			CN(0) = (cos_angleNorm * C(0) - sin_angleNorm * a00) / AH2CH21
			Dim h As Integer
			For h = 1 To NumberOfHarmonics
				Dim angleH As Double = angleNorm * h
				Dim cos_angleH As Double = Math.Cos(angleH)
				Dim sin_angleH As Double = Math.Sin(angleH)
				Dim AH As Double = A(h) * cos_angleNorm + C(h) * sin_angleNorm
				Dim BH As Double = B(h) * cos_angleNorm + D(h) * sin_angleNorm
				Dim CH As Double = C(h) * cos_angleNorm - A(h) * sin_angleNorm
				Dim DH As Double = D(h) * cos_angleNorm - B(h) * sin_angleNorm
				AN(h) = (cos_angleH * AH + sin_angleH * BH) / AH2CH21
				BN(h) = (cos_angleH * BH - sin_angleH * AH) / AH2CH21
				CN(h) = (cos_angleH * CH + sin_angleH * DH) / AH2CH21
				DN(h) = (cos_angleH * DH - sin_angleH * CH) / AH2CH21
			Next
			A = AN
			B = BN
			C = CN
			D = DN
		End If
	End Sub
	''' <summary>
	''' Gets the contour coordiantes from EFDs A,B,C,D. The number of harmonics is limited to the number of data points in A minus one.
	''' The contour is a list Pt with NrPt points
	''' </summary>
	Shared Sub EFD_GetCoordinatesFromEFD(ByRef Pt As List(Of PointF), ByVal A As List(Of Double), ByVal B As List(Of Double), ByVal C As List(Of Double), ByVal D As List(Of Double), ByVal NumberOfHarmonics As Integer, ByVal NrPt As Integer)
		' Index 0 holds the DC terms, so at most A.Count-1 harmonics are available.
		If NumberOfHarmonics > A.Count - 1 Then  'Make sure the number of harmonic is <= A.Count-1 because A(0) holds the DC component
			NumberOfHarmonics = A.Count - 1
		End If
		Dim NrFourierHarm As Integer = NumberOfHarmonics
		Pt = New List(Of PointF)
		Dim n, k, u As Integer
		Dim sin_2kPi_t_T_Array(NrPt), cos_2kPi_t_T_Array(NrPt) As Double
		For n = 0 To NrPt - 1
			sin_2kPi_t_T_Array(n) = Math.Sin(2 * Math.PI * n / NrPt)
			cos_2kPi_t_T_Array(n) = Math.Cos(2 * Math.PI * n / NrPt)
		Next
		Dim Xt, Yt As Double
		For n = 0 To NrPt - 1
			Xt = 0
			Yt = 0
			For k = 1 To NrFourierHarm
				' sin and cos of 2πnk/NrPt repeat with period NrPt, so one table serves all
				' harmonics. For example, with NrPt=100, n=30 and k=4, the index is 120 Mod 100 =
				' 20.
				u = (n * k) Mod NrPt
				Xt = Xt + A(k) * cos_2kPi_t_T_Array(u) + B(k) * sin_2kPi_t_T_Array(u)
				Yt = Yt + C(k) * cos_2kPi_t_T_Array(u) + D(k) * sin_2kPi_t_T_Array(u)
			Next
			Pt.Add(New PointF(Xt + A(0), Yt + C(0)))
		Next n
	End Sub

#End Region

End Class
