' Grey-scale images are loaded into integer arrays indexed (x, y), turned into 0/255 masks and
' measured region by region. AnalyzeChannelImage drives the chain: it reads the reference image,
' any additional images and an optional mask image, then optionally inverts and smooths. It
' thresholds by a fixed level, a Gaussian-smoothed local level or local maxima, then removes
' regions by size, fills holes and dilates, and with annotation on it saves each stage to a
' .Jpg-named file in a "Debug" folder. TraceRegions labels each 8-connected region, traces its
' boundary with the Delta direction table and fills a clsRegion with outline geometry and
' grey-value statistics. The filters share ExtendArrayForFilter for their mirrored margins.
Option Explicit On
Imports System.Drawing.Imaging
Imports System.IO

Public Class ImageProcessing
    ''' <summary>
    ''' Eight (dx, dy) neighbour offsets. Index 0 is +x and each next index turns 45 degrees,
    ''' clockwise on screen because y grows downward. FindNextPointTraceRegions looks up directions
    ''' by this index, and GetChainCodeFromTwoPoints and GetRelDirectionFromTwoPoints number steps
    ''' the same way.
    ''' </summary>
    Private Delta(,) As Integer = {{1, 0}, {1, 1}, {0, 1}, {-1, 1}, {-1, 0}, {-1, -1}, {0, -1}, {1, -1}}

    ''' <summary>
    ''' Steps run in a fixed order, and each enabled step overwrites the working arrays: OrigArr
    ''' holds the preprocessed image and myBinImageOut the current mask. If more than one
    ''' thresholding flag is set, the last enabled one (fixed, then dynamic, then local maxima)
    ''' decides the mask, because each allocates a new output. W and H receive the reference image's
    ''' pixel size, and myRegions is replaced by the regions found.
    ''' </summary>
    Public Sub AnalyzeChannelImage(ByVal myIPM As ImageProcessingMethod, ByVal myRefImgFFN As String, ByVal myBinImgFFN As String, ByVal mylAddImgFFN As List(Of String), ByRef myRegions As List(Of clsRegion), ByVal Annotation As Boolean, ByRef W As Integer, ByRef H As Integer)
        Dim i As Integer
        'Get Filenames
        Dim myRefImgFN As String = myRefImgFFN
        Dim myBinImgFN As String = myBinImgFFN
        myRegions = New List(Of clsRegion)

        'Store everything in subdir "Debug"
        Dim mySaveDir As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(myRefImgFN), "Debug")
        If Annotation = True Then
            ' A folder that cannot be created only raises a message box, and the run continues.
            Try
                System.IO.Directory.CreateDirectory(mySaveDir)
            Catch ex As Exception
                MsgBox("Could not create " & mySaveDir & " !")
            End Try
        End If

        'AddImages
        Dim lAddImgArrays As New List(Of Integer(,))
        Dim FilePathAddImg As New List(Of Integer(,))
        Dim AddImgArray(,) As Integer
        Dim OrigArr(,) As Integer
        Dim ProcArr(,) As Integer
        Dim myBinImage(,) As Integer
        Dim myBinImageOut(,) As Integer
        Dim myIPM_LP_Img(,) As Integer
        'Read add images
        GetArrayFromImgFile(myRefImgFN, OrigArr, W, H, 0, 0, False)
        ' The reference read just above has set W and H to the bitmap's width and height and
        ' filled OrigArr with one value per pixel. GetArrayFromImgFile allocates a new array on
        ' every call, so each list entry is a separate image even though AddImgArray is reused.
        ' TraceRegions later reads these arrays at region pixel positions, so each must be at
        ' least the reference's size.
        For i = 0 To mylAddImgFFN.Count - 1
            GetArrayFromImgFile(mylAddImgFFN.Item(i), AddImgArray)
            lAddImgArrays.Add(AddImgArray)
        Next
        ' ProcArr keeps the untouched reference values and is what TraceRegions measures grey
        ' values on. OrigArr is inverted and smoothed below only for segmentation.
        GetCopyFromArray(OrigArr, ProcArr)
        ' The mask image is read only when flagged, and only the fixed threshold below uses it in
        ' place of OrigArr.
        If myIPM.Seg_UseBinaryMaskImage = True Then
            GetArrayFromImgFile(myBinImgFN, myBinImage)
        End If
        'Store the original image in the subdirectory "Debug"
        If Annotation = True Then
            ' Stage files carry a three-digit number, so the Debug folder lists them in processing
            ' order.
            GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-000-Original.Jpg", OrigArr)
        End If

        ' Each value v becomes 255 − v, e.g. 30 becomes 225, so dark objects turn bright for the
        ' thresholds and the maxima search. Passing OrigArr as both input and output works because
        ' InvertArray allocates its output first and keeps reading the old array through its own
        ' parameter.
        If myIPM.Pre_Invert = True Then
            'Invert the original image
            InvertArray(255, OrigArr, OrigArr)
            'Store the inverted image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-100-Invert.Jpg", OrigArr)
            End If
        End If

        ' LowPassSep takes a box mean along x and then y, repeated Pre_LowpassIterations times. It
        ' also builds its result in a new array, so OrigArr can be both input and output.
        If myIPM.Pre_Lowpass = True Then
            'Lowpass of original image
            LowPassSep(OrigArr, OrigArr, myIPM.Pre_LowpassKernelSize, myIPM.Pre_LowpassIterations)
            'Store the Lowpassfiltered image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-110-Lowpass.Jpg", OrigArr)
            End If
        End If

        ' A pixel becomes 255 when its value is at least the offset, e.g. offset 40 keeps 40 and
        ' drops 39. With the mask-image flag set, the external mask is thresholded instead of the
        ' reference.
        If myIPM.Seg_ThresholdFixed = True Then
            'Fixed thresholding
            'The original image is thresholded using a constant threshold (to be found in the QC tab) 
            If myIPM.Seg_UseBinaryMaskImage = True Then
                ThresholdFix(myBinImage, myBinImageOut, myIPM.Seg_ThresholdFixedOffset)
            Else
                ThresholdFix(OrigArr, myBinImageOut, myIPM.Seg_ThresholdFixedOffset)
            End If
            'Store the thresholded image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-200-BinaryMaskFixed.Jpg", myBinImageOut)
            End If
        End If

        ' The Gaussian uses a fixed sigma of 5. A pixel joins the mask when it exceeds its own
        ' smoothed neighbourhood by at least the offset, e.g. 130 over a local 110 with offset 15
        ' passes, while the same 130 over 120 fails. One setting therefore finds bright objects on
        ' an uneven background.
        If myIPM.Seg_ThresholdDyanmic = True Then
            'generate LP-Img
            GaussFilterSep(OrigArr, myIPM_LP_Img, myIPM.Seg_ThresholdDynamicKernelSize, 5)
            'Store the filtered image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-210-GaussFilteredImage.Jpg", myIPM_LP_Img)
            End If
            'Dynamic Threshold
            ThresholdDynamic(OrigArr, myIPM_LP_Img, myBinImageOut, myIPM.Seg_ThersholdDynamicOffset)
            'Store the thresholded image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-220-BinaryMaskDynamic.Jpg", myBinImageOut)
            End If
        End If

        ' GetLocalMaxima sets the outermost rows and columns of the array it receives to 0. Arrays
        ' are passed by reference, so OrigArr's border changes here; OrigArr is not read after
        ' this point.
        If myIPM.Seg_LocalMaxima = True Then
            'Local Maxima
            GetLocalMaxima(OrigArr, myBinImageOut, myIPM.Seg_ThresholdLocalMaxima, myIPM.Seg_ToleranceLocalMaxima, Annotation, mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN))
            'Store the image with the local maxima in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-230-LocalMaxima.Jpg", myBinImageOut)
            End If
        End If
        'Remove regions
        If myIPM.Post_RemoveRegions = True Then
            ' Regions are measured 4-connected. Those whose pixel count lies within [min, max]
            ' stay, and a max of 0 removes the upper limit.
            RemoveRegions(myBinImageOut, myBinImageOut, myIPM.Post_RemoveRegionsMin, myIPM.Post_RemoveRegionsMax)

            'Store the image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-310-RemoveRegions.Jpg", myBinImageOut)
            End If
        End If

        ' Background components with fewer than 10000 pixels become foreground, which closes holes
        ' inside objects. A small background patch enclosed by objects and the image edge is
        ' filled as well.
        If myIPM.Post_FillHoles = True Then
            'Fill holes in nucleus
            FillHolesInBinaryImage(myBinImageOut, myBinImageOut, 10000)
            'Store the image in the subdirectory "Debug"
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-320-FillHoles.Jpg", myBinImageOut)
            End If
        End If


        'The thresholded image is then dilated using a 3 x 3 px cross filter. 
        If myIPM.Post_Dilate = True Then
            ' Each pass grows the mask by one pixel along x and y, so n passes turn a lone pixel
            ' into a diamond reaching n pixels from it.
            For i = 1 To myIPM.Post_DilateIterations
                DilationCross3x3(myBinImageOut, myBinImageOut)
            Next
            If Annotation = True Then
                GetImgFileFromArray(mySaveDir & "\" & Path.GetFileNameWithoutExtension(myRefImgFN) & "-340-Dilate.Jpg", myBinImageOut)
            End If
        End If

        ' Segmentation used the processed OrigArr, but measurement uses ProcArr, the unprocessed
        ' copy, together with the additional images.
        TraceRegions(ProcArr, myBinImageOut, lAddImgArrays, myRegions)
    End Sub
    ''' <summary>
    ''' Loads the image and, when it is large enough, hands GetAIQCpara a window inset from the
    ''' edges. Images with a last index of 9 or less in either axis leave QCPara as passed.
    ''' </summary>
    Public Sub CalculateAIQCparameter(ByVal myImgFN As String, ByRef QCPara As clsQCpara)
        'Open the file
        Dim myImgFFN As String = myImgFN
        Dim myImgArr(,) As Integer
        Dim myImgArr_Width As Integer
        Dim myImgArr_Height As Integer
        GetArrayFromImgFile(myImgFFN, myImgArr, myImgArr_Width, myImgArr_Height, 0, 0, False)
        '-----------------------------
        myImgArr_Width = UBound(myImgArr, 1)
        ' Width and height are replaced by the last valid index (pixel count minus one), so the
        ' size test and window below work in index terms.
        myImgArr_Height = UBound(myImgArr, 2)
        '-----------------------------
        If myImgArr_Width > 9 And myImgArr_Height > 9 Then
            'Section for QC calculation
            'Calculate area, x0,y0 and x1,y1
            Dim x0 As Integer
            Dim x1 As Integer
            Dim y0 As Integer
            Dim y1 As Integer
            'Calculate area for QC calculation
            'Take Pixel x0=10 until x1=(MaxPixelWidth-10) and y0=10 until y1=(MaxPixelHeigth-10)
            x0 = 10
            ' A 512-pixel side has last index 511, so the window spans 10..501 and leaves the
            ' outer 10 pixels on each side unsampled.
            x1 = myImgArr_Width - 10
            y0 = 10
            y1 = myImgArr_Height - 10
            GetAIQCpara(myImgArr, QCPara, x0, x1, y0, y1)
        End If
    End Sub

    ''' <summary>
    ''' Returns inArr surrounded by a margin of Delta pixels on every side, so original pixel (x, y)
    ''' sits at (x + Delta, y + Delta). Margins along each axis mirror the image including the edge
    ''' pixel, and each corner block takes the single value of the nearest image corner. Inside this
    ''' method Delta is the margin width and hides the class's direction table. The mirror reads
    ''' Delta pixels inward from each edge, so Delta may not exceed the image's width or height.
    ''' </summary>
    Public Sub ExtendArrayForFilter(ByVal inArr(,) As Integer, ByRef ExArr(,) As Integer, ByVal Delta As Integer)
        'this function will extend the original array to handle pixel in the 
        'border regions for a later filtering operation
        'Get Dimensions
        Dim X_Max As Integer
        Dim Y_Max As Integer
        Dim X_New As Integer
        Dim Y_New As Integer
        Dim xn As Integer
        Dim yn As Integer
        Dim xe As Integer
        Dim ye As Integer
        Dim x As Integer
        Dim y As Integer
        Dim I As Integer

        X_Max = inArr.GetUpperBound(0) + 1
        Y_Max = inArr.GetUpperBound(1) + 1
        ' X_New and Y_New are last indices, not sizes: width 100 with Delta 2 gives 103, that is
        ' 104 columns.
        X_New = 2 * Delta + X_Max - 1
        Y_New = 2 * Delta + Y_Max - 1

        ReDim ExArr(X_New, Y_New)

        'Set same values as the original array
        For xn = 0 To X_Max - 1
            For yn = 0 To Y_Max - 1
                ExArr(xn + Delta, yn + Delta) = inArr(xn, yn)
            Next yn
        Next xn
        'Extend left and right border
        For xn = 0 + Delta To Delta + X_Max - 1
            ' These writes fill the margins of the second index (y) for every image column. With
            ' Delta 2, padded rows 0 and 1 receive image rows 1 and 0, and the two rows after the
            ' image receive its last and second-to-last rows, so the edge row appears twice around
            ' each seam.
            For xe = 0 To Delta - 1
                ExArr(xn, xe) = inArr(xn - Delta, Delta - 1 - xe)
                ExArr(xn, xe + 1 + Y_Max - 1 + Delta) = inArr(xn - Delta, Y_Max - 1 - xe)
            Next xe
        Next xn
        'Extend top and bottom border 
        For yn = 0 + Delta To Delta + Y_Max - 1
            ' The same mirroring runs along the first index (x): with Delta 2, padded columns 0
            ' and 1 take image columns 1 and 0.
            For ye = 0 To Delta - 1
                ExArr(ye, yn) = inArr(Delta - ye - 1, yn - Delta)
                ExArr(ye + 1 + X_Max - 1 + Delta, yn) = inArr(X_Max - 1 - ye, yn - Delta)
            Next ye
        Next yn
        'Extend Corners
        I = inArr(0, 0)
        ' Corner blocks are not mirrored. Each Delta × Delta block is filled with the one pixel at
        ' the matching image corner, e.g. the low-x, low-y block repeats inArr(0, 0).
        For x = 0 To Delta - 1
            For y = 0 To Delta - 1
                ExArr(x, y) = I
            Next
        Next
        I = inArr(0, Y_Max - 1)
        For x = 0 To Delta - 1
            For y = 0 To Delta - 1
                ExArr(x, y + Y_Max + Delta) = I
            Next
        Next
        I = inArr(X_Max - 1, Y_Max - 1)
        For x = 0 To Delta - 1
            For y = 0 To Delta - 1
                ExArr(x + X_Max + Delta, y + Y_Max + Delta) = I
            Next
        Next
        I = inArr(X_Max - 1, 0)
        For x = 0 To Delta - 1
            For y = 0 To Delta - 1
                ExArr(x + X_Max + Delta, y) = I
            Next
        Next
    End Sub
    ''' <summary>
    ''' Samples columns x0..x1 − 2 and every second row from y0 to y1. Contrast is the mean squared
    ''' difference between each sample and the pixel two columns further on. A flat image gives 0,
    ''' and a pattern of column pairs alternating 0, 0, 100, 100 gives 10000. MGV is the sample
    ''' mean, and MGVmin and MGVmax are the sorted samples at about the 1st and 99th percentile.
    ''' </summary>
    Public Sub GetAIQCpara(ByRef InArr(,) As Integer, ByRef para As clsQCpara, ByVal x0 As Integer, ByVal x1 As Integer, ByVal y0 As Integer, ByVal y1 As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        'operator to find the AIQC parameter of interest
        'these values include: MeanGreyValue, Contrast, 
        'Calculate mesaure contrast
        Dim MyList As New List(Of Integer)
        Dim myListGV As New List(Of Integer)
        Dim height As Integer = UBound(InArr, 1)
        Dim width As Integer = UBound(InArr, 2)
        ' Stopping at x1 − 2 keeps the x + 2 partner inside the window.
        For x = x0 To x1 - 2
            For y = y0 To y1 Step 2
                MyList.Add(InArr(x, y) - InArr(x + 2, y))
                myListGV.Add(InArr(x, y))
            Next
        Next
        Dim Contrast As Single = 0
        For i = 0 To MyList.Count - 1
            Contrast = Contrast + MyList.Item(i) * MyList.Item(i)
        Next
        Contrast = Contrast / MyList.Count
        myListGV.Sort()
        'Calculate mean Grey value
        Dim MeanGV As Single = myListGV.Average
        'Calculate grey value for 1 and 99%
        Dim Percentil1 As Single = myListGV.Item(Math.Max(0, CInt(myListGV.Count * 0.01) - 1))
        ' The index CInt(n × p) − 1 is clamped into the list. For 1000 samples the 1% value is
        ' element 9 and the 99% value element 989 of the ascending list.
        Dim Percentil99 As Single = myListGV.Item(Math.Min(myListGV.Count - 1, CInt(myListGV.Count * 0.99) - 1))
        With para
            .MGV = MeanGV
            .MGVmax = Percentil99
            .MGVmin = Percentil1
            .Contrast = Contrast
        End With
    End Sub
    ''' <summary>
    ''' Sums every pixel and divides with integer division, so the fraction is dropped: values 1, 2
    ''' and 2 give 5 \ 3 = 1.
    ''' </summary>
    Public Sub GetMeanGV(ByRef InArr(,) As Integer, ByRef MeanGrayValue As Integer)
        'Get Mean Gray Value
        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim x As Integer
        Dim y As Integer
        Dim SumGV As Integer
        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        For x = 0 To MaxX
            For y = 0 To MaxY
                SumGV = SumGV + InArr(x, y)
            Next
        Next
        MeanGrayValue = SumGV \ ((MaxX + 1) * (MaxY + 1))
    End Sub
    ''' <summary>
    ''' Percentil, the pixel count for the requested percentage, is computed in floating point and
    ''' rounded on storage, e.g. 250 pixels at 10% gives 25. Up to 50%, grey values are tried upward
    ''' from the minimum, and pixels equal to each value are added to a running count until it
    ''' reaches Percentil; the value being counted at that moment is returned. Above 50% the same
    ''' search runs downward from the maximum. Each candidate value rescans the whole array, so run
    ''' time grows with the value range times the pixel count.
    ''' </summary>
    Public Sub GetPercentileValue(ByRef InArr(,) As Integer, ByVal Percentile As Integer, ByRef PercentileValue As Integer)
        'The array needs to have at least two elements
        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim x As Integer
        Dim y As Integer
        Dim P As Integer
        Dim Percentil As Integer
        Dim CurrentValue As Integer
        Dim MinValue As Integer
        Dim MaxValue As Integer
        Dim NumberOfPixels As Integer
        Dim CurrentNumberOfPixels As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        NumberOfPixels = (MaxX + 1) * (MaxY + 1)
        Percentil = NumberOfPixels * Percentile / 100
        'Find max min Values
        MinValue = 32000
        ' The minimum and maximum found here bound the value search below.
        MaxValue = 0
        For x = 0 To MaxX
            For y = 0 To MaxY
                CurrentValue = InArr(x, y)
                If CurrentValue < MinValue Then MinValue = CurrentValue
                If CurrentValue > MaxValue Then MaxValue = CurrentValue
            Next
        Next

        If Percentile <= 50 Then
            'Find Percentil Value
            PercentileValue = 0
            CurrentNumberOfPixels = 0
            For P = MinValue To MaxValue
                'Find the grayvalue where the x% percent of the pixel are below this value
                For x = 0 To MaxX
                    For y = 0 To MaxY
                        CurrentValue = InArr(x, y)
                        If CurrentValue = P Then CurrentNumberOfPixels += 1
                        ' The check runs after every pixel, so the search stops on the exact pixel
                        ' that completes the count. The three Exit For checks carry that stop out
                        ' of all the loops.
                        If CurrentNumberOfPixels = Percentil Then
                            PercentileValue = CurrentValue
                            Exit For
                        End If
                    Next
                    If CurrentNumberOfPixels = Percentil Then Exit For
                Next
                If CurrentNumberOfPixels = Percentil Then Exit For
            Next
        Else
            ' For the upper percentages the target becomes the count from the top: 100 pixels at
            ' 90% give Percentil 90, so the downward search stops once the 10 brightest pixels are
            ' counted.
            Percentil = NumberOfPixels - Percentil
            'Find Percentil Value
            PercentileValue = 0
            CurrentNumberOfPixels = 0
            For P = MaxValue To MinValue Step -1
                'Find the grayvalue where the x% percent of the pixel are below this value
                For x = 0 To MaxX
                    For y = 0 To MaxY
                        CurrentValue = InArr(x, y)
                        If CurrentValue = P Then CurrentNumberOfPixels += 1
                        If CurrentNumberOfPixels = Percentil Then
                            PercentileValue = CurrentValue
                            Exit For
                        End If
                    Next
                    If CurrentNumberOfPixels = Percentil Then Exit For
                Next
                If CurrentNumberOfPixels = Percentil Then Exit For
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the mean of the darkest Percentil pixels for percentages up to 50, or of the
    ''' brightest N − Percentil pixels above 50. Values are visited in grey-value order as in
    ''' GetPercentileValue, but each matching value is added to PercentileValue, which holds the
    ''' running sum until the final division. Example: 100 pixels at 20% average the 20 darkest, and
    ''' at 80% the 20 brightest.
    ''' </summary>
    Public Sub GetMeanGVPercentile(ByRef InArr(,) As Integer, ByVal Percentile As Integer, ByRef PercentileValue As Integer)
        'Gets the mean grayvalue of the lower or upper part of the image

        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim x As Integer
        Dim y As Integer
        Dim P As Integer
        Dim Percentil As Integer
        Dim CurrentValue As Integer
        Dim MinValue As Integer
        Dim MaxValue As Integer
        Dim NumberOfPixels As Integer
        Dim CurrentNumberOfPixels As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        NumberOfPixels = (MaxX + 1) * (MaxY + 1)
        Percentil = NumberOfPixels * Percentile / 100
        'Find max min Values
        MinValue = 32000
        MaxValue = 0
        For x = 0 To MaxX
            For y = 0 To MaxY
                CurrentValue = InArr(x, y)
                If CurrentValue < MinValue Then MinValue = CurrentValue
                If CurrentValue > MaxValue Then MaxValue = CurrentValue
            Next
        Next

        If Percentile <= 50 Then
            PercentileValue = 0
            CurrentNumberOfPixels = 0
            For P = MinValue To MaxValue
                'Find the grayvalue where the x% percent of the pixel are below this value
                For x = 0 To MaxX
                    For y = 0 To MaxY
                        CurrentValue = InArr(x, y)
                        ' Testing the count before counting the current pixel stops the sum at
                        ' exactly Percentil pixels.
                        If CurrentNumberOfPixels = Percentil Then Exit For
                        If CurrentValue = P Then
                            PercentileValue += CurrentValue
                            CurrentNumberOfPixels += 1
                        End If

                    Next
                    If CurrentNumberOfPixels = Percentil Then Exit For
                Next
                If CurrentNumberOfPixels = Percentil Then Exit For
            Next
        Else
            Percentil = NumberOfPixels - Percentil
            'Find Percentil Value
            PercentileValue = 0
            CurrentNumberOfPixels = 0
            For P = MaxValue To MinValue Step -1
                'Find the grayvalue where the x% percent of the pixel are below this value
                For x = 0 To MaxX
                    For y = 0 To MaxY
                        CurrentValue = InArr(x, y)
                        If CurrentNumberOfPixels = Percentil Then Exit For
                        If CurrentValue = P Then
                            'Find the grayvalue where the x% percent of the pixel are above this value
                            PercentileValue += CurrentValue
                            CurrentNumberOfPixels += 1
                        End If
                    Next
                    If CurrentNumberOfPixels = Percentil Then Exit For
                Next
                If CurrentNumberOfPixels = Percentil Then Exit For
            Next
        End If
        ' The division is done in floating point and rounded back on storage, e.g. a sum of 1003
        ' over 20 pixels gives 50.15, stored as 50.
        PercentileValue = PercentileValue / Percentil
    End Sub
    ''' <summary>
    ''' Square box mean of side KernelSize over a mirrored margin from ExtendArrayForFilter. Results
    ''' are written element by element into OutArr, which is not allocated here, so the caller
    ''' passes an array at least as large as InArr.
    ''' </summary>
    Public Sub LowPass(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer, ByVal KernelSize As Integer)
        ' When Calc.Math_IsEven holds for the size, it is raised by one, e.g. 4 becomes 5, so
        ' HalfKernel = 2 covers offsets −2..2 around a centre pixel.
        If Calc.Math_IsEven(KernelSize) Then KernelSize = KernelSize + 1
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim j As Integer
        Dim MaxX As Integer = UBound(InArr, 1) + 1
        Dim MaxY As Integer = UBound(InArr, 2) + 1
        Dim HalfKernel As Integer = CInt((KernelSize - 1) / 2)
        Dim Sum As Double
        Dim ExArr(,) As Integer
        ExtendArrayForFilter(InArr, ExArr, HalfKernel)
        ' TmpArr uses padded coordinates. Only its inner region, HalfKernel..XEnd by
        ' HalfKernel..YEnd, is filled and copied out.
        Dim TmpArr(ExArr.GetUpperBound(0) + 1, ExArr.GetUpperBound(1) + 1) As Integer
        Dim XEnd As Integer = MaxX + HalfKernel - 1
        Dim YEnd As Integer = MaxY + HalfKernel - 1
        Dim KernelArea As Integer = KernelSize * KernelSize
        For x = HalfKernel To XEnd
            For y = HalfKernel To YEnd
                Sum = 0
                For i = HalfKernel To -HalfKernel Step -1
                    For j = HalfKernel To -HalfKernel Step -1
                        Sum += ExArr(x - i, y - j)
                    Next
                Next
                ' CInt rounds the mean to the nearest integer: a 3×3 sum of 1000 gives 111.1,
                ' stored as 111.
                TmpArr(x, y) = CInt(Sum / KernelArea)
            Next
        Next
        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                ' Shifting by HalfKernel maps padded coordinates back to image coordinates.
                OutArr(x, y) = TmpArr(x + HalfKernel, y + HalfKernel)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Marks as 255 each pixel above Background that no 8-neighbour exceeds. A flat top (plateau)
    ''' counts only when no equal-valued pixel outside it touches it. With Tolerance &gt; 0, each
    ''' maximum then grows into connected pixels above Background that lie at most Tolerance below
    ''' its peak. Inside this method Path is the string prefix of the debug files, not
    ''' System.IO.Path.
    ''' </summary>
    Public Sub GetLocalMaxima(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer, ByVal Background As Integer, ByVal Tolerance As Integer, ByVal Annotation As Boolean, ByVal Path As String)
        Dim IsNoMaximum As Boolean = False
        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim PlateauMark As Integer = 0
        Dim PlateauCount As Integer = 0
        Dim GrownPixels As Integer = 0
        MaxX = InArr.GetUpperBound(0) + 1
        MaxY = InArr.GetUpperBound(1) + 1
        ' OutArr starts at 0 everywhere. The loops below run from 1 to size − 2, so the outer
        ' frame of the result stays 0.
        ReDim OutArr(MaxX - 1, MaxY - 1)
        Dim Changed As Boolean
        'Set the image border to zero
        For x = 0 To MaxX - 1
            InArr(x, 0) = 0
            InArr(x, MaxY - 1) = 0
        Next
        For y = 0 To MaxY - 1
            InArr(0, y) = 0
            InArr(MaxX - 1, y) = 0
        Next
        'Find pixels above the background that are not lower than any of their 8 neighbours
        For x = 1 To MaxX - 2
            For y = 1 To MaxY - 2
                IsNoMaximum = False
                PlateauMark = 0
                ' A pixel at or below Background is never a maximum, e.g. with Background 50 a
                ' peak of exactly 50 is dropped.
                If InArr(x, y) > Background Then
                    If InArr(x, y) < InArr(x - 1, y - 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x + 1, y + 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x - 1, y + 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x + 1, y - 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x, y + 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x, y - 1) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x + 1, y) Then IsNoMaximum = True
                    If InArr(x, y) < InArr(x - 1, y) Then IsNoMaximum = True
                    'Maxima with an equal neighbour are marked as plateau
                    If Not IsNoMaximum And (InArr(x, y) = InArr(x - 1, y - 1) Or InArr(x, y) = InArr(x + 1, y + 1) Or InArr(x, y) = InArr(x - 1, y + 1) Or InArr(x, y) = InArr(x + 1, y - 1) Or InArr(x, y) = InArr(x, y + 1) Or InArr(x, y) = InArr(x, y - 1) Or InArr(x, y) = InArr(x + 1, y) Or InArr(x, y) = InArr(x - 1, y)) Then
                        PlateauMark = 125
                        PlateauCount += 1
                    End If
                Else
                    IsNoMaximum = True
                End If
                If IsNoMaximum Then
                    OutArr(x, y) = 0
                Else
                    OutArr(x, y) = 255
                End If
                ' The plateau mark overrides the 255 just written.
                If PlateauMark > 0 Then OutArr(x, y) = PlateauMark
            Next
        Next
        'Remove plateau pixels that have an equal neighbour outside the plateau
        For i = 1 To PlateauCount
            Changed = False
            For x = 1 To MaxX - 2
                For y = 1 To MaxY - 2
                    IsNoMaximum = False
                    If OutArr(x, y) = 125 Then
                        If InArr(x, y) = InArr(x - 1, y - 1) And Not OutArr(x - 1, y - 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x + 1, y + 1) And Not OutArr(x + 1, y + 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x - 1, y + 1) And Not OutArr(x - 1, y + 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x + 1, y - 1) And Not OutArr(x + 1, y - 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x, y + 1) And Not OutArr(x, y + 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x, y - 1) And Not OutArr(x, y - 1) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x + 1, y) And Not OutArr(x + 1, y) = 125 Then IsNoMaximum = True
                        If InArr(x, y) = InArr(x - 1, y) And Not OutArr(x - 1, y) = 125 Then IsNoMaximum = True
                    End If
                    If IsNoMaximum Then
                        OutArr(x, y) = 0
                        Changed = True
                    End If
                Next
            Next
            If Not Changed Then Exit For
            ' A pass that clears nothing has already ended the loop above. DoEvents lets the
            ' window handle messages between passes.
            System.Windows.Forms.Application.DoEvents()
        Next
        'Remaining plateau pixels are maxima
        For x = 1 To MaxX - 2
            For y = 1 To MaxY - 2
                ' Surviving plateau pixels become ordinary maxima, so a plateau yields a connected
                ' patch rather than one pixel.
                If OutArr(x, y) = 125 Then OutArr(x, y) = 255
                ' Before growing, maxima are marked 256, a value no grey value takes.
                If OutArr(x, y) = 255 And Tolerance > 0 Then OutArr(x, y) = 256
            Next
        Next
        ' GetImgFileFromArray writes values above 255 as 255, so the 256 marks show as white in
        ' this file.
        If Annotation = True Then
            GetImgFileFromArray(Path & "-230-GetLocalMaxima_Step1.Jpg", OutArr)
        End If
        ' First ring: a neighbour of an original maximum joins when it is strictly lower by at
        ' most Tolerance, still 0 in OutArr and above Background, and it stores the peak's grey
        ' value. Example with peak 200 and Tolerance 20: a 185 neighbour joins holding 200, a 175
        ' does not (difference 25), and a 200 does not (difference 0). When two maxima reach the
        ' same pixel, the one earlier in the x-then-y scan takes it.
        If Tolerance > 0 Then
            'Grow the maxima into neighbours within the tolerance
            GrownPixels = 0
            ' After this first ring, each new pixel holds the grey value of the maximum it joined.
            ' Nonzero values other than 256 mark pixels whose own neighbours are still to be
            ' checked.
            Dim StepNr As Long
            For x = 1 To MaxX - 2
                For y = 1 To MaxY - 2
                    If OutArr(x, y) = 256 Then
                        If InArr(x, y) - InArr(x - 1, y - 1) > 0 And InArr(x, y) - InArr(x - 1, y - 1) <= Tolerance And OutArr(x - 1, y - 1) = 0 And InArr(x - 1, y - 1) > Background Then
                            OutArr(x - 1, y - 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x + 1, y + 1) > 0 And InArr(x, y) - InArr(x + 1, y + 1) <= Tolerance And OutArr(x + 1, y + 1) = 0 And InArr(x + 1, y + 1) > Background Then
                            OutArr(x + 1, y + 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x - 1, y + 1) > 0 And InArr(x, y) - InArr(x - 1, y + 1) <= Tolerance And OutArr(x - 1, y + 1) = 0 And InArr(x - 1, y + 1) > Background Then
                            OutArr(x - 1, y + 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x + 1, y - 1) > 0 And InArr(x, y) - InArr(x + 1, y - 1) <= Tolerance And OutArr(x + 1, y - 1) = 0 And InArr(x + 1, y - 1) > Background Then
                            OutArr(x + 1, y - 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x, y + 1) > 0 And InArr(x, y) - InArr(x, y + 1) <= Tolerance And OutArr(x, y + 1) = 0 And InArr(x, y + 1) > Background Then
                            OutArr(x, y + 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x, y - 1) > 0 And InArr(x, y) - InArr(x, y - 1) <= Tolerance And OutArr(x, y - 1) = 0 And InArr(x, y - 1) > Background Then
                            OutArr(x, y - 1) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x + 1, y) > 0 And InArr(x, y) - InArr(x + 1, y) <= Tolerance And OutArr(x + 1, y) = 0 And InArr(x + 1, y) > Background Then
                            OutArr(x + 1, y) = InArr(x, y)
                            GrownPixels += 1
                        End If
                        If InArr(x, y) - InArr(x - 1, y) > 0 And InArr(x, y) - InArr(x - 1, y) <= Tolerance And OutArr(x - 1, y) = 0 And InArr(x - 1, y) > Background Then
                            OutArr(x - 1, y) = InArr(x, y)
                            GrownPixels += 1
                        End If
                    End If
                Next
            Next
            If Annotation = True Then
                GetImgFileFromArray(Path & "-230-GetLocalMaxima_Step2.Jpg", OutArr)
            End If
            StepNr = 3
            ' Each pass compares against the carried maximum value, not the neighbour's own value,
            ' so a region never takes a pixel more than Tolerance below its peak. The loop ends
            ' after a pass that grows nothing. That pass sets every remaining nonzero pixel to
            ' 256, and the 256 marks then become 255, so the result is binary.
            Do While GrownPixels > 0
                GrownPixels = 0
                For x = 1 To MaxX - 2
                    For y = 1 To MaxY - 2
                        If OutArr(x, y) <> 0 And Not OutArr(x, y) = 256 Then
                            If OutArr(x, y) - InArr(x - 1, y - 1) > 0 And OutArr(x, y) - InArr(x - 1, y - 1) <= Tolerance And OutArr(x - 1, y - 1) = 0 And InArr(x - 1, y - 1) > Background Then
                                OutArr(x - 1, y - 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x + 1, y + 1) > 0 And OutArr(x, y) - InArr(x + 1, y + 1) <= Tolerance And OutArr(x + 1, y + 1) = 0 And InArr(x + 1, y + 1) > Background Then
                                OutArr(x + 1, y + 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x - 1, y + 1) > 0 And OutArr(x, y) - InArr(x - 1, y + 1) <= Tolerance And OutArr(x - 1, y + 1) = 0 And InArr(x - 1, y + 1) > Background Then
                                OutArr(x - 1, y + 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x + 1, y - 1) > 0 And OutArr(x, y) - InArr(x + 1, y - 1) <= Tolerance And OutArr(x + 1, y - 1) = 0 And InArr(x + 1, y - 1) > Background Then
                                OutArr(x + 1, y - 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x, y + 1) > 0 And OutArr(x, y) - InArr(x, y + 1) <= Tolerance And OutArr(x, y + 1) = 0 And InArr(x, y + 1) > Background Then
                                OutArr(x, y + 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x, y - 1) > 0 And OutArr(x, y) - InArr(x, y - 1) <= Tolerance And OutArr(x, y - 1) = 0 And InArr(x, y - 1) > Background Then
                                OutArr(x, y - 1) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x + 1, y) > 0 And OutArr(x, y) - InArr(x + 1, y) <= Tolerance And OutArr(x + 1, y) = 0 And InArr(x + 1, y) > Background Then
                                OutArr(x + 1, y) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            If OutArr(x, y) - InArr(x - 1, y) > 0 And OutArr(x, y) - InArr(x - 1, y) <= Tolerance And OutArr(x - 1, y) = 0 And InArr(x - 1, y) > Background Then
                                OutArr(x - 1, y) = OutArr(x, y)
                                GrownPixels += 1
                            End If
                            ' Setting 256 after the neighbours are checked means each pixel is
                            ' expanded only once.
                            OutArr(x, y) = 256
                        End If
                    Next
                Next
                System.Windows.Forms.Application.DoEvents()
                If Annotation = True Then
                    ' One debug file is written per pass, numbered from 3.
                    GetImgFileFromArray(Path & "-230-GetLocalMaxima_Step" & StepNr & ".Jpg", OutArr)
                End If
                StepNr += 1
            Loop
            For x = 1 To MaxX - 2
                For y = 1 To MaxY - 2
                    If OutArr(x, y) = 256 Then OutArr(x, y) = 255
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Separable box mean: a 1-D mean of KernelSize values along x into TmpArr, then along y back
    ''' into ExArr, repeated Iterations times so each round smooths the previous round's result.
    ''' Each 1-D mean uses integer division and drops the fraction: 10, 11, 12 give 33 \ 3 = 11, but
    ''' 10, 10, 11 give 31 \ 3 = 10. With Iterations 0 the output equals the input. Unlike LowPass,
    ''' this method allocates OutArr itself.
    ''' </summary>
    Public Sub LowPassSep(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer, ByVal KernelSize As Integer, ByVal Iterations As Integer)
        If Calc.Math_IsEven(KernelSize) Then KernelSize = KernelSize + 1
        Dim x As Integer
        Dim y As Integer
        Dim k As Integer
        Dim MaxX As Integer = UBound(InArr, 1) + 1
        Dim MaxY As Integer = UBound(InArr, 2) + 1
        Dim HalfKernel As Integer = CInt((KernelSize - 1) / 2)
        Dim Sum As Double
        Dim ExArr(,) As Integer
        ExtendArrayForFilter(InArr, ExArr, HalfKernel)
        Dim TmpArr(ExArr.GetUpperBound(0) + 1, ExArr.GetUpperBound(1) + 1) As Integer
        Dim XEnd As Integer = MaxX + HalfKernel - 1
        Dim YEnd As Integer = MaxY + HalfKernel - 1
        Dim Iteration As Integer
        For Iteration = 1 To Iterations
            'Filter in x direction
            For x = HalfKernel To XEnd
                For y = HalfKernel To YEnd
                    Sum = 0
                    For k = HalfKernel To -HalfKernel Step -1
                        Sum += ExArr(x - k, y)
                    Next
                    ' CInt(Sum) is exact because Sum only adds integers.
                    TmpArr(x, y) = CInt(Sum) \ KernelSize
                Next
            Next
            'Filter in y direction
            For x = HalfKernel To XEnd
                For y = HalfKernel To YEnd
                    Sum = 0
                    For k = HalfKernel To -HalfKernel Step -1
                        Sum += TmpArr(x, y - k)
                    Next
                    ' Writing the y result back into ExArr is what feeds the next iteration.
                    ExArr(x, y) = CInt(Sum) \ KernelSize
                Next
            Next
        Next
        ReDim OutArr(MaxX - 1, MaxY - 1)
        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                ' Only the inner region, offset by HalfKernel, is returned.
                OutArr(x, y) = ExArr(x + HalfKernel, y + HalfKernel)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Separable Gaussian blur. The weight at offset p from the centre is exp(-p²/(2σ²)). With
    ''' KernelSize 5 and Sigma 5 the weights are about 0.92, 0.98, 1, 0.98, 0.92, summing to about
    ''' 4.81. Each pass divides by KernelSum and rounds the result.
    ''' </summary>
    Public Sub GaussFilterSep(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer, ByVal KernelSize As Integer, ByVal Sigma As Integer)
        ' The size is made odd as in LowPass. Example of one pass: neighbours 100, 100, 200, 100,
        ' 100 give about (92 + 98 + 200 + 98 + 92) / 4.81 ≈ 120.6, stored as 121. A flat area of
        ' 100 stays 100 because the weights are normalised by KernelSum.
        If Calc.Math_IsEven(KernelSize) Then KernelSize = KernelSize + 1
        Dim Kernel(KernelSize - 1) As Double
        Dim x As Integer
        Dim y As Integer
        Dim k As Integer
        Dim MaxX As Integer = UBound(InArr, 1) + 1
        Dim MaxY As Integer = UBound(InArr, 2) + 1
        Dim HalfKernel As Integer = CInt((KernelSize - 1) / 2)
        Dim Sum As Double
        Dim Pos As Double
        Dim SigmaD As Double = Sigma
        Dim KernelSum As Double = 0
        Dim ExArr(,) As Integer
        Dim TmpArr(,) As Integer
        Dim ResArr(,) As Integer
        'Build the 1D Gauss kernel
        For k = 0 To KernelSize - 1
            ' Pos runs from −HalfKernel to +HalfKernel, so Kernel(k + HalfKernel) is the weight
            ' for offset k. The kernel is symmetric, so the direction of the loops below does not
            ' change the sum.
            Pos = k - (KernelSize - 1) / 2
            Kernel(k) = Math.Exp(Pos * Pos / (-2 * SigmaD * SigmaD))
            KernelSum += Kernel(k)
        Next
        ExtendArrayForFilter(InArr, ExArr, HalfKernel)
        ReDim TmpArr(ExArr.GetUpperBound(0) + 1, ExArr.GetUpperBound(1) + 1)
        ReDim ResArr(ExArr.GetUpperBound(0) + 1, ExArr.GetUpperBound(1) + 1)
        Dim XEnd As Integer = MaxX + HalfKernel - 1
        Dim YEnd As Integer = MaxY + HalfKernel - 1
        ' XEndEx and YEndEx are the last indices of the whole padded array.
        Dim XEndEx As Integer = MaxX + 2 * HalfKernel - 1
        Dim YEndEx As Integer = MaxY + 2 * HalfKernel - 1
        'Filter in y direction
        For x = 0 To XEndEx
            ' The y pass covers every padded column, margins included. The x pass that follows
            ' therefore finds already smoothed values when it reaches into the margins beside the
            ' image.
            For y = HalfKernel To YEnd
                Sum = 0
                For k = HalfKernel To -HalfKernel Step -1
                    Sum += ExArr(x, y - k) * Kernel(k + HalfKernel)
                Next
                TmpArr(x, y) = CInt(Sum / KernelSum)
            Next
        Next
        'Filter in x direction
        For x = HalfKernel To XEnd
            ' The x pass spans all padded rows, but only rows HalfKernel..YEnd carry y-pass
            ' results, and only those are copied out.
            For y = 0 To YEndEx
                Sum = 0
                For k = HalfKernel To -HalfKernel Step -1
                    Sum += TmpArr(x - k, y) * Kernel(k + HalfKernel)
                Next
                ResArr(x, y) = CInt(Sum / KernelSum)
            Next
        Next
        ReDim OutArr(MaxX - 1, MaxY - 1)
        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                OutArr(x, y) = ResArr(x + HalfKernel, y + HalfKernel)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Produces a new 0/255 array of inArr's size, with 255 where the value is at least Threshold,
    ''' e.g. Threshold 100 maps 100 to 255 and 99 to 0.
    ''' </summary>
    Public Sub ThresholdFix(ByVal inArr(,) As Integer, ByRef outArr(,) As Integer, ByVal Threshold As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer = UBound(inArr, 1)
        Dim MaxY As Integer = UBound(inArr, 2)
        ReDim outArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                If inArr(x, y) >= Threshold Then
                    outArr(x, y) = 255
                Else
                    outArr(x, y) = 0
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The difference original − smoothed is compared with Offset, so a negative Offset also
    ''' accepts pixels slightly darker than their surroundings. LowPassImage must be at least the
    ''' original's size and is only read.
    ''' </summary>
    Public Sub ThresholdDynamic(ByVal OriginalImage(,) As Integer, ByRef LowPassImage(,) As Integer, ByRef outArr(,) As Integer, ByVal Offset As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer = UBound(OriginalImage, 1)
        Dim MaxY As Integer = UBound(OriginalImage, 2)
        ReDim outArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                If OriginalImage(x, y) - LowPassImage(x, y) >= Offset Then
                    outArr(x, y) = 255
                Else
                    outArr(x, y) = 0
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Subtracts inArr2 from inArr1 pixel by pixel into a new array of inArr1's size. With the flag
    ''' set, results are clipped to 0..255 afterwards, e.g. 30 − 50 gives 0 and 250 − (−20) gives
    ''' 255; without it, negatives are kept.
    ''' </summary>
    Public Sub ArthmSubtraktion_1minus2(ByVal inArr1(,) As Integer, ByVal inArr2(,) As Integer, ByRef outArr(,) As Integer, ByVal CheckForLimits0_255 As Boolean)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer = UBound(inArr1, 1)
        Dim MaxY As Integer = UBound(inArr1, 2)
        ReDim outArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                outArr(x, y) = inArr1(x, y) - inArr2(x, y)
            Next
        Next
        If CheckForLimits0_255 = True Then
            For x = 0 To MaxX
                For y = 0 To MaxY
                    If outArr(x, y) < 0 Then outArr(x, y) = 0
                    If outArr(x, y) > 255 Then outArr(x, y) = 255
                Next
            Next
        End If
    End Sub
    Public Sub BinaryAND(ByVal InArr1() As Integer, ByVal inArr2() As Integer, ByRef outArr() As Integer)
    End Sub
    ''' <summary>
    ''' Same labelling, tracing and measurement as TraceRegions, but without the progress message
    ''' and the per-region DoEvents. Regions with fewer than 7 pixels are passed over: they still
    ''' use up a label, but no clsRegion is added, so Index stays consecutive over the regions
    ''' returned.
    ''' </summary>
    Public Sub TraceRegionsOLD(ByVal OriginalImage(,) As Integer, ByRef BinaryMask(,) As Integer, ByVal lAddImg As List(Of Integer(,)), ByRef Regions As List(Of clsRegion))
        Regions = New List(Of clsRegion)
        '    Delta {{1, 0}, {1, 1}, {0, 1}, {-1, 1}, {-1, 0}, {-1, -1}, {0, -1}, {1, -1}}
        Dim Sqrt2 As Double = Math.Sqrt(2)
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim j As Integer
        Dim NumberOfPixels As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer
        MaxX = OriginalImage.GetUpperBound(0) + 1
        MaxY = OriginalImage.GetUpperBound(1) + 1
        Dim Label As Integer
        Dim xn As Integer
        Dim yn As Integer
        Dim xs As Integer
        Dim ys As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim EndOfContour As Boolean
        Dim NextPointDir As Integer
        Dim myLastDir As Integer
        Dim myReg As clsRegion
        'Definiere Labelarray
        Dim LabelArr(MaxX + 1, MaxY + 1) As Integer
        Dim myBinImage(MaxX + 1, MaxY + 1) As Integer
        Dim myOrigImage(MaxX + 1, MaxY + 1) As Integer
        Dim myProcImage(MaxX + 1, MaxY + 1) As Integer
        For x = 0 To MaxX + 1
            For y = 0 To MaxY + 1
                LabelArr(x, y) = 0
                myBinImage(x, y) = 0
                myOrigImage(x, y) = 0
                myProcImage(x, y) = 0
            Next
        Next
        'Kopiere Bin array mit Rand von einem Pixel
        For x = 1 To MaxX
            For y = 1 To MaxY
                myBinImage(x, y) = BinaryMask(x - 1, y - 1)
                myOrigImage(x, y) = OriginalImage(x - 1, y - 1)
            Next
        Next
        Label = 1
        'erzeuge labelArr
        For x = 1 To MaxX
            For y = 1 To MaxY
                If myBinImage(x, y) = 0 Then
                    LabelArr(x, y) = 0
                Else
                    LabelArr(x, y) = 1
                End If
            Next
        Next

        For x = 1 To MaxX
            For y = 1 To MaxY
                If LabelArr(x, y) = 1 Then
                    Label += 1
                    myReg = New clsRegion
                    myReg.Label = Label
                    ' The fill comes first and supplies ListPixelCoord and the background rings.
                    ' The trace then walks myBinImage, so it follows every foreground pixel
                    ' whatever its label.
                    FloodFillTraceRegionsIterative(x, y, Label, LabelArr, myOrigImage, myReg, True)
                    'Trace Contour start at this point
                    EndOfContour = False
                    'Get start point
                    Dim myStartP As New Point(x, y)
                    'Push start point to list contour
                    myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                    'Find next point and Push next point to list of contour
                    myLastDir = FindNextPointTraceRegions(myStartP, 7, myBinImage, myProcImage)
                    myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                    'Get next point after that to detect end of contour (get point Xn,Yn and Xs,Ys for that
                    yn = y
                    xs = myStartP.X
                    ys = myStartP.Y
                    x1 = myStartP.X
                    y1 = myStartP.Y
                    EndOfContour = ((x = x1) And (y = y1))
                    Do Until EndOfContour = True
                        'we already know xn, yn, xs, ys
                        'Label current point
                        myProcImage(x, y) = Label
                        'Find next Point
                        myStartP = New Point(xs, ys)
                        ' Worked step: after a move in direction 0 (+x), the next search begins at
                        ' 6, the (0, −1) neighbour, and turns clockwise through 7, 0, 1 and so on.
                        ' Starting two steps back from the last move keeps the tracer against the
                        ' region's outside.
                        NextPointDir = (myLastDir + 6) Mod 8
                        myLastDir = FindNextPointTraceRegions(myStartP, NextPointDir, myBinImage, myProcImage)
                        'loop
                        xn = xs
                        yn = ys
                        xs = myStartP.X
                        ys = myStartP.Y
                        ' Worked closure: for a contour P0, P1, ..., Pk, the step from Pk to P0 is
                        ' still added, and the loop stops on the following step from P0 to P1, so
                        ' ListContour ends with P0 repeated.
                        EndOfContour = ((xn = x) And (yn = y) And (xs = x1) And (ys = y1))
                        If EndOfContour = False Then
                            myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                        End If
                    Loop
                    'Start processing
                    Try
                        ' Continue For resumes the y loop with the next pixel, skipping the rest
                        ' of this region.
                        If myReg.ListPixelCoord.Count < 7 Then Continue For
                        myReg.PStart = myReg.ListContour.Item(0)
                        myReg.PBBTop = myReg.ListContour.Item(0).Y
                        myReg.PBBBottom = myReg.ListContour.Item(0).Y
                        myReg.PBBLeft = myReg.ListContour.Item(0).X
                        myReg.PBBRight = myReg.ListContour.Item(0).X
                        For i = 0 To myReg.ListContour.Count - 2
                            If myReg.ListContour.Item(i).X < myReg.PBBLeft Then myReg.PBBLeft = myReg.ListContour.Item(i).X
                            If myReg.ListContour.Item(i).X > myReg.PBBRight Then myReg.PBBRight = myReg.ListContour.Item(i).X
                            If myReg.ListContour.Item(i).Y < myReg.PBBTop Then myReg.PBBTop = myReg.ListContour.Item(i).Y
                            If myReg.ListContour.Item(i).Y > myReg.PBBBottom Then myReg.PBBBottom = myReg.ListContour.Item(i).Y
                        Next
                        '---
                        GetSubPixOutlineFromContour(myReg.ListContour, myReg.ListOuterContour)
                        myReg.ListOuterContourConv = GetConvexHullGraham(myReg.ListOuterContour)
                        GetAreaAndPerimeterFromCountourByGauss(myReg.ListOuterContourConv, myReg.AreaOCconvex, myReg.PerimeterOCconvex)
                        GetContourBasedGeometericFeatures(myReg.ListOuterContour, myReg.PerimeterOC,
                                                          myReg.AreaOC, myReg.FiberLengthOC, myReg.FiberWidthOC, myReg.PCenterXOC, myReg.PCenterYOC)
                        Dim lAddImgGV As New List(Of List(Of Integer))
                        myReg.DensMeanGVIntImgs = New List(Of Single)
                        myReg.DensMeanGVmax10IntImgs = New List(Of Single)
                        If lAddImg.Count > 0 Then
                            Dim Temp As Single = 0
                            Dim Temp2 As Single = 0
                            Dim NrElements As Integer
                            For i = 0 To lAddImg.Count - 1
                                Temp = 0
                                Temp2 = 0
                                lAddImgGV.Add(New List(Of Integer))
                                For j = 0 To myReg.ListPixelCoord.Count - 1
                                    lAddImgGV.Item(i).Add(lAddImg.Item(i)(myReg.ListPixelCoord.Item(j).X, myReg.ListPixelCoord.Item(j).Y))
                                Next
                                lAddImgGV.Item(i).Sort()
                                'Calculate mean additional image GV0
                                For j = 0 To lAddImgGV.Item(i).Count - 1
                                    Temp = Temp + lAddImgGV.Item(i).Item(j)
                                Next
                                'Calculate mean additional image GV0max10
                                NrElements = lAddImgGV.Item(i).Count \ 10
                                ' The bright mean uses the top tenth by integer division, with a
                                ' floor of one value: 25 pixels give 2 values, 5 pixels give 1.
                                If NrElements < 1 Then NrElements = 1
                                For j = lAddImgGV.Item(i).Count - NrElements To lAddImgGV.Item(i).Count - 1
                                    Temp2 = Temp2 + lAddImgGV.Item(i).Item(j)
                                Next
                                myReg.DensMeanGVIntImgs.Add(Temp / lAddImgGV.Item(i).Count)
                                myReg.DensMeanGVmax10IntImgs.Add(Temp2 / NrElements)
                            Next
                        End If
                        'original image
                        For Each myPoint As Point In myReg.ListPixelCoord
                            myReg.ListPixelDens.Add(OriginalImage(myPoint.X, myPoint.Y))
                        Next
                        'Finde WertmeanGV und SaturatedPercent
                        myReg.DensPercSaturated = 0
                        myReg.DensMeanGV = 0
                        For i = 0 To myReg.ListPixelDens.Count - 1
                            myReg.DensMeanGV += myReg.ListPixelDens.Item(i)
                            If myReg.ListPixelDens.Item(i) >= 253 Then myReg.DensPercSaturated += 1
                        Next
                        myReg.ListPixelDens.Sort()
                        'Calculate 
                        myReg.DensMeanGV = myReg.DensMeanGV / myReg.ListPixelDens.Count
                        ' The saturated share becomes a fraction, e.g. 4 of 40 pixels at 253 or
                        ' more gives 0.1.
                        myReg.DensPercSaturated = myReg.DensPercSaturated / myReg.ListPixelDens.Count
                        myReg.DensDarkestGV = myReg.ListPixelDens.Item(0)
                        myReg.DensBrightesGV = myReg.ListPixelDens.Item(myReg.ListPixelDens.Count - 1)
                        'Get mean of 10 percent
                        NumberOfPixels = myReg.ListPixelDens.Count \ 10
                        If NumberOfPixels < 1 Then NumberOfPixels = 1
                        For i = 0 To NumberOfPixels - 1
                            myReg.DensBrightes10percentGV += myReg.ListPixelDens.Item(myReg.ListPixelDens.Count - i - 1)
                            myReg.DensDarkest10percentGV += myReg.ListPixelDens.Item(i)
                        Next
                        ' The \ operator is integer division, so these averages lose their
                        ' fraction: a sum of 2455 over 10 pixels gives 245.
                        myReg.DensBrightes10percentGV = myReg.DensBrightes10percentGV \ NumberOfPixels
                        myReg.DensDarkest10percentGV = myReg.DensDarkest10percentGV \ NumberOfPixels
                        myReg.Index = Regions.Count
                        Regions.Add(myReg)

                    Catch ex As Exception
                        ' An exception anywhere in the measurement drops this region, and the scan
                        ' moves on.
                        System.Windows.Forms.Application.DoEvents()
                    End Try
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Labels every 8-connected nonzero region of BinaryMask and returns one clsRegion per region,
    ''' in the order its first pixel is met when scanning by x, then y. For each region, the flood
    ''' fill collects its pixels and a local background, and the boundary trace collects contour
    ''' points. The measurement block then derives the bounding box, sub-pixel outline, convex hull,
    ''' areas, perimeters, fibre sizes and grey-value statistics from OriginalImage and each array
    ''' in lAddImg.
    ''' </summary>
    Public Sub TraceRegions(ByVal OriginalImage(,) As Integer, ByRef BinaryMask(,) As Integer, ByVal lAddImg As List(Of Integer(,)), ByRef Regions As List(Of clsRegion))
        Regions = New List(Of clsRegion)
        '    Delta {{1, 0}, {1, 1}, {0, 1}, {-1, 1}, {-1, 0}, {-1, -1}, {0, -1}, {1, -1}}
        Dim Sqrt2 As Double = Math.Sqrt(2)
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim j As Integer
        Dim NumberOfPixels As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer
        MaxX = OriginalImage.GetUpperBound(0) + 1
        MaxY = OriginalImage.GetUpperBound(1) + 1
        Dim Label As Integer
        Dim xn As Integer
        Dim yn As Integer
        Dim xs As Integer
        Dim ys As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim EndOfContour As Boolean
        Dim NextPointDir As Integer
        Dim myLastDir As Integer
        Dim myReg As clsRegion
        'Definiere Labelarray
        Dim LabelArr(MaxX + 1, MaxY + 1) As Integer
        ' Every working array carries a one-pixel frame of zeros, with image pixel (x, y) at (x +
        ' 1, y + 1), so 8-neighbour lookups during filling and tracing never leave the array.
        ' Points stored in region lists subtract 1 to return to image coordinates.
        Dim myBinImage(MaxX + 1, MaxY + 1) As Integer
        Dim myOrigImage(MaxX + 1, MaxY + 1) As Integer
        Dim myProcImage(MaxX + 1, MaxY + 1) As Integer
        For x = 0 To MaxX + 1
            For y = 0 To MaxY + 1
                LabelArr(x, y) = 0
                myBinImage(x, y) = 0
                myOrigImage(x, y) = 0
                myProcImage(x, y) = 0
            Next
        Next
        'Kopiere Bin array mit Rand von einem Pixel
        For x = 1 To MaxX
            For y = 1 To MaxY
                myBinImage(x, y) = BinaryMask(x - 1, y - 1)
                myOrigImage(x, y) = OriginalImage(x - 1, y - 1)
            Next
        Next
        ' LabelArr uses 1 for unlabelled foreground, so labels start at 2 (Label is raised before
        ' first use) and can never be mistaken for that marker.
        Label = 1
        'erzeuge labelArr
        For x = 1 To MaxX
            For y = 1 To MaxY
                If myBinImage(x, y) = 0 Then
                    LabelArr(x, y) = 0
                Else
                    LabelArr(x, y) = 1
                End If
            Next
        Next

        For x = 1 To MaxX
            For y = 1 To MaxY
                ' Because the scan runs x outer and y inner, a region's first pixel found here has
                ' no region pixel at smaller x or directly above it. The tracer relies on this
                ' when it starts searching at direction 7, since directions 3 to 6 from this pixel
                ' are background.
                If LabelArr(x, y) = 1 Then
                    System.Windows.Forms.Application.DoEvents()
                    Label += 1
                    ' Integer and floating division agree only for exact multiples, so the message
                    ' appears at labels 10000, 20000 and so on: 20000 gives 2 and 2, while 20001
                    ' gives 2 and 2.0001.
                    If Label \ 10000 = Label / 10000 Then
                        frmCreateIM.txtRep.AppendText(" +--> Already more than " & Label & " regions found on this image! The processing time will take a bit longer!" & vbCrLf)
                    End If
                    myReg = New clsRegion
                    myReg.Label = Label
                    ' The flood fill relabels the whole region in LabelArr, so the scan skips its
                    ' other pixels later.
                    FloodFillTraceRegionsIterative(x, y, Label, LabelArr, myOrigImage, myReg, True)
                    'Trace Contour start at this point
                    EndOfContour = False
                    'Get start point
                    Dim myStartP As New Point(x, y)
                    'Push start point to list contour
                    myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                    'Find next point and Push next point to list of contour
                    myLastDir = FindNextPointTraceRegions(myStartP, 7, myBinImage, myProcImage)
                    ' FindNextPointTraceRegions moves myStartP to the first foreground neighbour
                    ' clockwise from direction 7 and returns the direction used. A lone pixel has
                    ' no such neighbour: the point stays, the start is listed twice and the loop
                    ' below is skipped. This leaves the two-entry contour that
                    ' GetSubPixOutlineFromContour treats as a single pixel.
                    myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                    'Get next point after that to detect end of contour (get point Xn,Yn and Xs,Ys for that
                    yn = y
                    xs = myStartP.X
                    ys = myStartP.Y
                    x1 = myStartP.X
                    y1 = myStartP.Y
                    EndOfContour = ((x = x1) And (y = y1))
                    Do Until EndOfContour = True
                        'we already know xn, yn, xs, ys
                        'Label current point
                        myProcImage(x, y) = Label
                        'Find next Point
                        myStartP = New Point(xs, ys)
                        ' (myLastDir + 6) Mod 8 is two steps counter-clockwise from the last move,
                        ' e.g. a last move of 1 gives 7. The search then turns clockwise from
                        ' there.
                        NextPointDir = (myLastDir + 6) Mod 8
                        myLastDir = FindNextPointTraceRegions(myStartP, NextPointDir, myBinImage, myProcImage)
                        'loop
                        xn = xs
                        yn = ys
                        xs = myStartP.X
                        ys = myStartP.Y
                        ' The trace ends only when the step from the start pixel to the second
                        ' contour point repeats, not at the first return to the start, because a
                        ' boundary can pass through its start pixel more than once, e.g. at a
                        ' one-pixel bridge.
                        EndOfContour = ((xn = x) And (yn = y) And (xs = x1) And (ys = y1))
                        If EndOfContour = False Then
                            myReg.ListContour.Add(New Point(myStartP.X - 1, myStartP.Y - 1))
                        End If
                    Loop
                    'Start processing
                    Try
                        ' Regions with no pixels are passed over, and Continue For moves to the
                        ' next y.
                        If myReg.ListPixelCoord.Count < 1 Then Continue For
                        myReg.PStart = myReg.ListContour.Item(0)
                        myReg.PBBTop = myReg.ListContour.Item(0).Y
                        myReg.PBBBottom = myReg.ListContour.Item(0).Y
                        myReg.PBBLeft = myReg.ListContour.Item(0).X
                        myReg.PBBRight = myReg.ListContour.Item(0).X
                        ' The last contour entry repeats the start point, so stopping at Count − 2
                        ' skips only that copy.
                        For i = 0 To myReg.ListContour.Count - 2
                            If myReg.ListContour.Item(i).X < myReg.PBBLeft Then myReg.PBBLeft = myReg.ListContour.Item(i).X
                            If myReg.ListContour.Item(i).X > myReg.PBBRight Then myReg.PBBRight = myReg.ListContour.Item(i).X
                            If myReg.ListContour.Item(i).Y < myReg.PBBTop Then myReg.PBBTop = myReg.ListContour.Item(i).Y
                            If myReg.ListContour.Item(i).Y > myReg.PBBBottom Then myReg.PBBBottom = myReg.ListContour.Item(i).Y
                        Next
                        '---
                        GetSubPixOutlineFromContour(myReg.ListContour, myReg.ListOuterContour)
                        ' GetSubPixOutlineFromContour, called just above, appended a copy of the
                        ' second contour point to ListContour itself, because it receives the same
                        ' List object. The area routines below likewise append a closing point to
                        ' the outline lists they get when the last point differs from the first.
                        myReg.ListOuterContourConv = GetConvexHullGraham(myReg.ListOuterContour)
                        GetAreaAndPerimeterFromCountourByGauss(myReg.ListOuterContourConv, myReg.AreaOCconvex, myReg.PerimeterOCconvex)
                        GetContourBasedGeometericFeatures(myReg.ListOuterContour, myReg.PerimeterOC,
                                                          myReg.AreaOC, myReg.FiberLengthOC, myReg.FiberWidthOC, myReg.PCenterXOC, myReg.PCenterYOC)
                        Dim lAddImgGV As New List(Of List(Of Integer))
                        myReg.DensMeanGVIntImgs = New List(Of Single)
                        myReg.DensMeanGVmax10IntImgs = New List(Of Single)
                        ' For each additional image, values are gathered at ListPixelCoord
                        ' positions (image coordinates), sorted ascending and reduced to a mean
                        ' and the mean of the brightest tenth. Both lists get one entry per image,
                        ' in lAddImg order.
                        If lAddImg.Count > 0 Then
                            Dim Temp As Single = 0
                            Dim Temp2 As Single = 0
                            Dim NrElements As Integer
                            For i = 0 To lAddImg.Count - 1
                                Temp = 0
                                Temp2 = 0
                                lAddImgGV.Add(New List(Of Integer))
                                For j = 0 To myReg.ListPixelCoord.Count - 1
                                    lAddImgGV.Item(i).Add(lAddImg.Item(i)(myReg.ListPixelCoord.Item(j).X, myReg.ListPixelCoord.Item(j).Y))
                                Next
                                lAddImgGV.Item(i).Sort()
                                'Calculate mean additional image GV0
                                For j = 0 To lAddImgGV.Item(i).Count - 1
                                    Temp = Temp + lAddImgGV.Item(i).Item(j)
                                Next
                                'Calculate mean additional image GV0max10
                                NrElements = lAddImgGV.Item(i).Count \ 10
                                ' The top tenth is found by integer division with a floor of one
                                ' value: 25 pixels average the brightest 2, and 5 pixels use only
                                ' the brightest.
                                If NrElements < 1 Then NrElements = 1
                                For j = lAddImgGV.Item(i).Count - NrElements To lAddImgGV.Item(i).Count - 1
                                    Temp2 = Temp2 + lAddImgGV.Item(i).Item(j)
                                Next
                                myReg.DensMeanGVIntImgs.Add(Temp / lAddImgGV.Item(i).Count)
                                myReg.DensMeanGVmax10IntImgs.Add(Temp2 / NrElements)
                            Next
                        End If
                        'original image
                        For Each myPoint As Point In myReg.ListPixelCoord
                            ' Densities come from OriginalImage, the unprocessed copy passed by
                            ' AnalyzeChannelImage, not from the segmented input.
                            myReg.ListPixelDens.Add(OriginalImage(myPoint.X, myPoint.Y))
                        Next
                        'Finde WertmeanGV und SaturatedPercent
                        myReg.DensPercSaturated = 0
                        myReg.DensMeanGV = 0
                        For i = 0 To myReg.ListPixelDens.Count - 1
                            myReg.DensMeanGV += myReg.ListPixelDens.Item(i)
                            If myReg.ListPixelDens.Item(i) >= 253 Then myReg.DensPercSaturated += 1
                        Next
                        myReg.ListPixelDens.Sort()
                        'Calculate 
                        myReg.DensMeanGV = myReg.DensMeanGV / myReg.ListPixelDens.Count
                        ' DensPercSaturated becomes a fraction, e.g. 4 of 40 pixels at 253 or more
                        ' gives 0.1.
                        myReg.DensPercSaturated = myReg.DensPercSaturated / myReg.ListPixelDens.Count
                        ' After the ascending sort, the first entry is the darkest value and the
                        ' last the brightest.
                        myReg.DensDarkestGV = myReg.ListPixelDens.Item(0)
                        myReg.DensBrightesGV = myReg.ListPixelDens.Item(myReg.ListPixelDens.Count - 1)
                        'Get mean of 10 percent
                        NumberOfPixels = myReg.ListPixelDens.Count \ 10
                        If NumberOfPixels < 1 Then NumberOfPixels = 1
                        For i = 0 To NumberOfPixels - 1
                            myReg.DensBrightes10percentGV += myReg.ListPixelDens.Item(myReg.ListPixelDens.Count - i - 1)
                            myReg.DensDarkest10percentGV += myReg.ListPixelDens.Item(i)
                        Next
                        ' \ is integer division, so a sum of 2455 over 10 pixels stores 245.
                        myReg.DensBrightes10percentGV = myReg.DensBrightes10percentGV \ NumberOfPixels
                        myReg.DensDarkest10percentGV = myReg.DensDarkest10percentGV \ NumberOfPixels
                        ' Index is the position in Regions, not the label, so regions skipped
                        ' above leave no gap.
                        myReg.Index = Regions.Count
                        Regions.Add(myReg)
                    Catch ex As Exception
                        ' An exception in the measurement drops this region without notice, and
                        ' its label stays used.
                        System.Windows.Forms.Application.DoEvents()
                    End Try
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Breadth-first fill over the eight neighbours in the padded LabelArr. Only cells still
    ''' holding 1 are taken, given Label and recorded in image coordinates, so background, the zero
    ''' frame and earlier regions stop the fill. Points may be queued several times, and the check
    ''' at dequeue skips repeats. With GetLocalBackground set, it then builds three rings of
    ''' background pixels around the region and stores the mean original grey value of the third
    ''' ring as DensLocBG.
    ''' </summary>
    Private Sub FloodFillTraceRegionsIterative(x As Integer, y As Integer, Label As Integer, ByRef LblArr(,) As Integer, ByRef OrigArr(,) As Integer, ByRef myReg As clsRegion, ByRef GetLocalBackground As Boolean)
        'Performs a FloodFill using a Point-Queue and Points 
        Dim myPoint As New Point
        Dim myQueue As New Queue(Of Point)
        myQueue.Enqueue(New Point(x, y))
        Do Until myQueue.Count = 0
            myPoint = myQueue.Dequeue
            If LblArr(myPoint.X, myPoint.Y) = 1 Then
                LblArr(myPoint.X, myPoint.Y) = Label
                myReg.ListPixelCoord.Add(New Point(myPoint.X - 1, myPoint.Y - 1))
                myQueue.Enqueue(New Point(myPoint.X + 1, myPoint.Y))
                myQueue.Enqueue(New Point(myPoint.X, myPoint.Y + 1))
                myQueue.Enqueue(New Point(myPoint.X - 1, myPoint.Y))
                myQueue.Enqueue(New Point(myPoint.X, myPoint.Y - 1))
                myQueue.Enqueue(New Point(myPoint.X + 1, myPoint.Y + 1))
                myQueue.Enqueue(New Point(myPoint.X - 1, myPoint.Y + 1))
                myQueue.Enqueue(New Point(myPoint.X - 1, myPoint.Y - 1))
                myQueue.Enqueue(New Point(myPoint.X + 1, myPoint.Y - 1))
            End If
        Loop
        'Estimate local background
        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim ImgBG(,) As Integer
        If GetLocalBackground = True Then
            ' Bounds come from OrigArr, the padded image, so the 5-cell test below refers to
            ' padded coordinates.
            MaxX = OrigArr.GetUpperBound(0)
            MaxY = OrigArr.GetUpperBound(1)
            ReDim ImgBG(MaxX, MaxY)
            Dim i As Integer
            Dim j As Integer
            'Pixels in myReg.ListPixelCoordOut1 paintall pixels
            For Each myPoint In myReg.ListPixelCoord
                ' ListPixelCoord holds image coordinates; the rings use those of the padded arrays.
                myPoint.Offset(1, 1)
                ' Point is a structure, so Offset above changes only the loop's copy, and
                ' ListPixelCoord keeps image coordinates. Only region pixels at least 5 cells
                ' inside the padded edges seed the first ring, which keeps the 3×3 lookups here
                ' and in the two later rings inside the array.
                If myPoint.X >= 5 AndAlso myPoint.X <= MaxX - 5 AndAlso myPoint.Y >= 5 AndAlso myPoint.Y <= MaxY - 5 Then

                    'Assign all neares 8 pixels as local background
                    For i = -1 To 1
                        For j = -1 To 1
                            ' LblArr = Nothing tests for 0, i.e. background. Foreground holds 1 or
                            ' a label, so pixels of this or any other region never join a ring.
                            ' ImgBG marks ring pixels with this Label so that no pixel is listed
                            ' twice.
                            If LblArr(myPoint.X + i, myPoint.Y + j) = Nothing AndAlso Not ImgBG(myPoint.X + i, myPoint.Y + j) = Label Then
                                Dim Temp As New Point(myPoint.X + i, myPoint.Y + j)
                                ImgBG(myPoint.X + i, myPoint.Y + j) = Label
                                ' Ring lists keep padded coordinates, unlike ListPixelCoord.
                                myReg.ListPixelCoordOut1.Add(Temp)
                            End If
                        Next
                    Next

                End If
            Next
            For Each myPoint In myReg.ListPixelCoordOut1
                'Pixels in myReg.ListPixelCoordOut1 paintall pixels
                'Assign all neares 8 pixels as local background
                For i = -1 To 1
                    For j = -1 To 1
                        ' Expanding from ring 1 can only reach cells farther out, because region
                        ' cells fail the LblArr test and ring-1 cells are already marked in ImgBG.
                        If LblArr(myPoint.X + i, myPoint.Y + j) = Nothing AndAlso Not ImgBG(myPoint.X + i, myPoint.Y + j) = Label Then
                            Dim Temp As New Point(myPoint.X + i, myPoint.Y + j)
                            ImgBG(myPoint.X + i, myPoint.Y + j) = Label
                            myReg.ListPixelCoordOut2.Add(Temp)
                        End If
                    Next
                Next
            Next
            For Each myPoint In myReg.ListPixelCoordOut2
                'Pixels in myReg.ListPixelCoordOut2 paintall pixels
                'Assign all neares 8 pixels as local background
                For i = -1 To 1
                    For j = -1 To 1
                        If LblArr(myPoint.X + i, myPoint.Y + j) = Nothing AndAlso Not ImgBG(myPoint.X + i, myPoint.Y + j) = Label Then
                            Dim Temp As New Point(myPoint.X + i, myPoint.Y + j)
                            ImgBG(myPoint.X + i, myPoint.Y + j) = Label
                            myReg.ListPixelCoordOut3.Add(Temp)
                        End If
                    Next
                Next
            Next
            'calculate mean grey value of BG
            Dim msum As Double
            msum = 0
            For Each myPoint In myReg.ListPixelCoordOut3
                msum = msum + OrigArr(myPoint.X, myPoint.Y)
            Next
            ' A zero sum, as for an empty third ring, leaves DensLocBG as it was.
            If msum > 0 Then
                myReg.DensLocBG = msum / myReg.ListPixelCoordOut3.Count
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tries the neighbour at Dir and then each next direction clockwise, up to all eight,
    ''' consulting BinArr only. On the first nonzero neighbour, myPoint moves there and that
    ''' direction is returned. If none is found, myPoint is unchanged, and after eight increments
    ''' Dir is back at its starting value.
    ''' </summary>
    Private Function FindNextPointTraceRegions(ByRef myPoint As Point, ByVal Dir As Integer, ByRef BinArr As Integer(,), ByRef LblArr As Integer(,)) As Integer
        'Find new next contour start point
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 7
            'Cehck if direction pixel is 0. if yes, increment dir
            j = myPoint.X + Delta(Dir, 0)
            Dim k As Integer = myPoint.Y + Delta(Dir, 1)
            If BinArr(j, k) = 0 Then
                Dir = (Dir + 1) Mod 8
            Else
                myPoint.X = j
                myPoint.Y = k
                Exit For
            End If
        Next
        Return Dir
    End Function
    Private Function GetChainCodeFromTwoPoints(ByRef mypoint As Point, ByRef myNextPoint As Point) As Integer
        'Defined is 
        '        1               1 + 0 
        '    0   + | 2  "+" = Point  
        '        3               1 - 0 

        Dim dx As Integer
        Dim dy As Integer
        Dim myChainCode As Integer

        ' The result uses the Delta numbering for a step between 8-neighbours. Identical or
        ' non-adjacent points match no case and return 0.
        dx = myNextPoint.X - mypoint.X
        dy = myNextPoint.Y - mypoint.Y
        Select Case dx
            Case 1
                Select Case dy
                    Case 0
                        myChainCode = 0
                    Case 1
                        myChainCode = 1
                    Case -1
                        myChainCode = 7
                End Select

            Case 0
                Select Case dy
                    Case -1
                        myChainCode = 6
                    Case 1
                        myChainCode = 2
                End Select
            Case -1
                Select Case dy
                    Case 1
                        myChainCode = 3
                    Case 0
                        myChainCode = 4
                    Case -1
                        myChainCode = 5
                End Select
        End Select
        Return myChainCode
    End Function
    ''' <summary>
    ''' Turns a traced pixel contour into an outline through pixel-edge midpoints. For each point,
    ''' the direction back to the previous point and on to the next selects which midpoints
    ''' AddOuterContourPoints adds, in clockwise order. Example: previous point to the left (4) and
    ''' next to the right (0) give only code 4, the midpoint (x, y − 0.5). A one-pixel spur entered
    ''' and left on the same side (4, 4) gives three midpoints, codes 4, 1 and 2, around its tip.
    ''' </summary>
    Private Sub GetSubPixOutlineFromContour(ByVal C As List(Of Point), ByRef OC As List(Of PointF))
        'Set points to their subpix outline
        'Get direction from point to the next point (CW)
        'Get direction from point to the previous point (CW)
        'Obtain RegionBorderSetting 
        Dim i As Integer
        Dim dir1 As Integer
        Dim dir2 As Integer
        ' A two-entry contour is a single pixel listed twice. It gets eight points at distance d
        ' around the pixel centre; the diagonal ones are offset by d/√2 on each axis so that they
        ' lie at the same distance.
        If C.Count = 2 Then
            Dim d As Single = 0.5867572
            Dim d2 As Single = d / 1.414213562
            OC.Add(New PointF(C(0).X - d, C(0).Y))
            OC.Add(New PointF(C(0).X - d2, C(0).Y + d2))
            OC.Add(New PointF(C(0).X, C(0).Y + d))
            OC.Add(New PointF(C(0).X + d2, C(0).Y + d2))
            OC.Add(New PointF(C(0).X + d, C(0).Y))
            OC.Add(New PointF(C(0).X + d2, C(0).Y - d2))
            OC.Add(New PointF(C(0).X, C(0).Y - d))
            OC.Add(New PointF(C(0).X - d2, C(0).Y - d2))
        Else
            ' Appending the second point gives the last entry, the repeated start, a next
            ' neighbour, so every boundary pixel is processed once with both neighbours. The
            ' append changes the caller's list, because the same List object is passed.
            C.Add(New Point(C(1).X, C(1).Y))
            For i = 1 To C.Count - 2
                dir1 = GetRelDirectionFromTwoPoints(C.Item(i), C.Item(i - 1))
                dir2 = GetRelDirectionFromTwoPoints(C.Item(i), C.Item(i + 1))
                ' Pairs not listed add no point, e.g. dir1 0 with dir2 1 or 2.
                Select Case dir1
                    Case 0
                        Select Case dir2
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 2, 0, 0, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 2, 0, 0, 0)
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 0, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 0, 0)
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 4, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 4, 0)
                        End Select

                    Case 1
                        Select Case dir2
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 2, 0, 0, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 2, 0, 0, 0)
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 0, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 0, 0)
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 4, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 4, 0)
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 2, 3, 4, 1)
                        End Select

                    Case 2
                        Select Case dir2
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 3, 0, 0, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 3, 0, 0, 0)
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 0, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 0, 0)
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 1, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 1, 0)
                        End Select

                    Case 3
                        Select Case dir2
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 3, 0, 0, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 3, 0, 0, 0)
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 0, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 0, 0)
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 1, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 1, 0)
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 3, 4, 1, 2)
                        End Select

                    Case 4
                        Select Case dir2
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 4, 0, 0, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 4, 0, 0, 0)
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 0, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 0, 0)
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 2, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 2, 0)
                        End Select

                    Case 5
                        Select Case dir2
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 4, 0, 0, 0)
                            Case 0
                                AddOuterContourPoints(C.Item(i), OC, 4, 0, 0, 0)
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 0, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 0, 0)
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 2, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 2, 0)
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 4, 1, 2, 3)
                        End Select

                    Case 6
                        Select Case dir2
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 1, 0, 0, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 1, 0, 0, 0)
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 0, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 0, 0)
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 3, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 3, 0)
                        End Select

                    Case 7
                        Select Case dir2
                            Case 1
                                AddOuterContourPoints(C.Item(i), OC, 1, 0, 0, 0)
                            Case 2
                                AddOuterContourPoints(C.Item(i), OC, 1, 0, 0, 0)
                            Case 3
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 0, 0)
                            Case 4
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 0, 0)
                            Case 5
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 3, 0)
                            Case 6
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 3, 0)
                            Case 7
                                AddOuterContourPoints(C.Item(i), OC, 1, 2, 3, 4)
                        End Select

                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Direction from PCenter to P in the Delta numbering, e.g. P one pixel to the left gives 4 and
    ''' one pixel above gives 6. Identical or non-adjacent points return 0.
    ''' </summary>
    Private Function GetRelDirectionFromTwoPoints(ByVal PCenter As Point, ByVal P As Point) As Integer
        'Defined is 
        '        1               1 + 0 
        '    0   + | 2  "+" = Point  
        '        3               1 - 0 

        Dim dx As Integer
        Dim dy As Integer
        Dim myDir As Integer

        dx = P.X - PCenter.X
        dy = P.Y - PCenter.Y
        If dx = 0 Then
            If dy = -1 Then
                myDir = 6
            ElseIf dy = 1 Then
                myDir = 2
            End If
        ElseIf dx = 1 Then
            If dy = -1 Then
                myDir = 7
            ElseIf dy = 0 Then
                myDir = 0
            ElseIf dy = 1 Then
                myDir = 1
            End If
        ElseIf dx = -1 Then
            If dy = -1 Then
                myDir = 5
            ElseIf dy = 0 Then
                myDir = 4
            ElseIf dy = 1 Then
                myDir = 3
            End If
        End If


        Return myDir
    End Function
    ''' <summary>
    ''' Each of a, b, c and d adds one edge midpoint of the pixel, appended in argument order: 1 at
    ''' x + 0.5, 2 at y + 0.5 (lower on screen), 3 at x − 0.5, 4 at y − 0.5. Any other value, 0 in
    ''' the callers, adds nothing.
    ''' </summary>
    Private Sub AddOuterContourPoints(ByRef p As Point, ByRef OC As List(Of PointF), ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
        'Calculates the subpix Outline-Parameters for the given point 

        If a = 1 Then OC.Add(New PointF(p.X + 0.5, p.Y))
        If a = 2 Then OC.Add(New PointF(p.X, p.Y + 0.5))
        If a = 3 Then OC.Add(New PointF(p.X - 0.5, p.Y))
        If a = 4 Then OC.Add(New PointF(p.X, p.Y - 0.5))

        If b = 1 Then OC.Add(New PointF(p.X + 0.5, p.Y))
        If b = 2 Then OC.Add(New PointF(p.X, p.Y + 0.5))
        If b = 3 Then OC.Add(New PointF(p.X - 0.5, p.Y))
        If b = 4 Then OC.Add(New PointF(p.X, p.Y - 0.5))

        If c = 1 Then OC.Add(New PointF(p.X + 0.5, p.Y))
        If c = 2 Then OC.Add(New PointF(p.X, p.Y + 0.5))
        If c = 3 Then OC.Add(New PointF(p.X - 0.5, p.Y))
        If c = 4 Then OC.Add(New PointF(p.X, p.Y - 0.5))

        If d = 1 Then OC.Add(New PointF(p.X + 0.5, p.Y))
        If d = 2 Then OC.Add(New PointF(p.X, p.Y + 0.5))
        If d = 3 Then OC.Add(New PointF(p.X - 0.5, p.Y))
        If d = 4 Then OC.Add(New PointF(p.X, p.Y - 0.5))

    End Sub
    ''' <summary>
    ''' Shoelace area and edge-length perimeter of a polygon. A closing copy of the first point is
    ''' appended to C itself when missing, so the caller's list changes, and the input needs at
    ''' least one point. Unit square (0,0), (1,0), (1,1), (0,1): the terms are 0, −2, 0 and 0, the
    ''' area is |−2| / 2 = 1 and the perimeter is 4.
    ''' </summary>
    Public Sub GetAreaAndPerimeterFromCountourByGauss(ByVal C As List(Of PointF), ByRef Area As Single, ByRef Perimeter As Single)
        'Based on Gauss
        Dim i As Integer
        Dim dPerimeter As Single = 0
        Dim dArea As Single = 0
        'ClosePolygon
        If Not (C(0).X = C(C.Count - 1).X And C(0).Y = C(C.Count - 1).Y) Then C.Add(C(0))

        For i = 0 To C.Count - 2
            dPerimeter = dPerimeter + CSng(Math.Sqrt((C(i).X - C(i + 1).X) ^ 2 + (C(i).Y - C(i + 1).Y) ^ 2))
            dArea = dArea + (C(i).X + C(i + 1).X) * (C(i).Y - C(i + 1).Y)
        Next
        '-------------
        dArea = Math.Abs(dArea) / 2
        'Store results
        Area = dArea
        Perimeter = dPerimeter
        'Correct for small regions (make them larger)
        If Area < 1 Then
            ' Outlines enclosing less than one square pixel are reported as area 1 with perimeter
            ' 2√π, the circumference of a circle of area 1.
            Area = 1
            Perimeter = 2 * Math.Sqrt(Math.PI)
        End If
    End Sub
    ''' <summary>
    ''' Computes perimeter, shoelace area and centroid in one pass, and fibre length and width from
    ''' perimeter and area alone. Like GetAreaAndPerimeterFromCountourByGauss, it closes C in place
    ''' when the last point differs from the first.
    ''' </summary>
    Public Sub GetContourBasedGeometericFeatures(ByVal C As List(Of PointF), ByRef Perimeter As Single, ByRef Area As Single, ByRef FiberLength As Single, ByRef FiberWidth As Single, ByRef CenterOfGravityX As Single, ByRef CenterOfGravityY As Single)
        'Uses Gauss formulas for the area
        Dim i As Integer
        Dim myPoint As New PointF
        Dim dPerimeter As Single = 0
        Dim dArea As Single = 0
        Dim tmp As Single
        Dim dFL As Single
        Dim dFW As Single

        If Not (C(0).X = C(C.Count - 1).X And C(0).Y = C(C.Count - 1).Y) Then C.Add(C(0))

        For i = 0 To C.Count - 2
            'Perimeter
            dPerimeter = dPerimeter + CSng(Math.Sqrt((C(i).X - C(i + 1).X) ^ 2 + (C(i).Y - C(i + 1).Y) ^ 2))
            'Area 
            dArea = dArea + (C(i).X + C(i + 1).X) * (C(i).Y - C(i + 1).Y)
            'Center of Gravity
            myPoint.X = myPoint.X + (C(i).X + C(i + 1).X) * (C(i).X * C(i + 1).Y - C(i + 1).X * C(i).Y)
            ' Centroid sums: Cx = Σ (xi + xi+1)(xi·yi+1 − xi+1·yi) / (6A), and the same for y. The
            ' traversal direction sets the sign, which the Abs calls below remove.
            myPoint.Y = myPoint.Y + (C(i).Y + C(i + 1).Y) * (C(i).X * C(i + 1).Y - C(i + 1).X * C(i).Y)
        Next
        '-------------
        dArea = Math.Abs(dArea) / 2
        CenterOfGravityX = Math.Abs((myPoint.X / (6 * dArea)))
        CenterOfGravityY = Math.Abs((myPoint.Y / (6 * dArea)))
        'FiberLength and Width
        tmp = dPerimeter ^ 2 - 4 * Math.PI * dArea
        ' Fibre model from P² − 4πA. For a circle of radius r this is 0, giving dFL = 0 and dFW =
        ' r, so FiberLength and FiberWidth both equal 2r. If the value is negative, the width is
        ' taken from the radius √(A/π) of a circle with the same area.
        If tmp >= 0 Then
            dFL = Math.Sqrt(tmp) / 2
            dFW = (dPerimeter - Math.Sqrt(tmp)) / (2 * Math.PI)
        Else
            dFL = 0
            dFW = Math.Sqrt(dArea / Math.PI)
        End If
        'Store results
        Perimeter = dPerimeter
        Area = dArea
        FiberLength = dFL + 2 * dFW
        FiberWidth = 2 * dFW
        'Correct for small regions (make them larger)
        If Area < 1 Then
            ' The small-region correction comes after the fibre values, so those still use the
            ' uncorrected area.
            Area = 1
            Perimeter = 2 * Math.Sqrt(Math.PI)
        End If
    End Sub
    ''' <summary>
    ''' Double-precision variant that adds the longest chord between any two outline points, with
    ''' its end points and angle, and uses a rectangle model for fibre length and width. The chord
    ''' search compares every pair of points, so run time grows with the square of the point count.
    ''' </summary>
    Public Sub GetContourBasedGeometericFeatures(ByVal C As List(Of PointF), ByRef LongestChord As Double, ByRef LongestChordP1 As PointF, ByRef LongestChordP2 As PointF, ByRef longestChordAngleRad As Double, ByRef OuterContourPerimeter As Double, ByRef OuterContourArea As Double, ByRef FiberLength As Double, ByRef FiberWidth As Double, ByRef ContourCenterPoint As PointF)

        'Uses Gauss formulas for the area
        Dim i As Integer
        Dim k As Integer
        Dim dPerimeter As Double = 0
        Dim dArea As Double = 0

        Dim dis As Double
        Dim longestdis As Double
        Dim tmppoint As New PointF
        Dim tmppoint1 As New PointF
        Dim tmppoint2 As New PointF

        Dim longestChordAngle As Double
        Dim tmp As Double
        Dim dFL As Double
        Dim dFW As Double

        If Not (C(0).X = C(C.Count - 1).X And C(0).Y = C(C.Count - 1).Y) Then C.Add(C(0))

        For i = 0 To C.Count - 2
            'Perimeter
            dPerimeter = dPerimeter + Math.Sqrt((C(i).X - C(i + 1).X) ^ 2 + (C(i).Y - C(i + 1).Y) ^ 2)
            'Area 
            dArea = dArea + (C(i).X + C(i + 1).X) * (C(i).Y - C(i + 1).Y)
            'Center of Gravity
            tmppoint.X = tmppoint.X + (C(i).X + C(i + 1).X) * (C(i).X * C(i + 1).Y - C(i + 1).X * C(i).Y)
            tmppoint.Y = tmppoint.Y + (C(i).Y + C(i + 1).Y) * (C(i).X * C(i + 1).Y - C(i + 1).X * C(i).Y)
            ' Pairs include i = k and both orders. Only a strictly longer distance replaces the
            ' stored pair, so the first pair found at the maximum is kept.
            For k = 0 To C.Count - 2
                dis = Math.Sqrt((C(i).X - C(k).X) ^ 2 + (C(i).Y - C(k).Y) ^ 2)
                If dis > longestdis Then
                    longestdis = dis
                    tmppoint1.X = C(i).X
                    tmppoint1.Y = C(i).Y
                    tmppoint2.X = C(k).X
                    tmppoint2.Y = C(k).Y
                End If
            Next
        Next
        '-------------
        dArea = Math.Abs(dArea) / 2
        tmppoint.X = Math.Abs((tmppoint.X / (6 * dArea)))
        tmppoint.Y = Math.Abs((tmppoint.Y / (6 * dArea)))

        longestChordAngle = Calc.VC_GetAngleFromVectorToXaxis(Calc.VC_GetVectorFrom2Points(tmppoint1, tmppoint2))
        'FiberLength and Width
        tmp = dPerimeter ^ 2 - 16 * dArea
        ' For a rectangle L × W, P² − 16A = 4(L − W)², so the two roots return the sides. Example
        ' 10 × 4: P = 28, A = 40, 784 − 640 = 144, root 12, width (28 − 12)/4 = 4 and length (28 +
        ' 12)/4 = 10. Shapes more compact than a square make the value negative, and then both
        ' values become the diameter √(4A/π) of a circle of equal area.
        If tmp >= 0 Then
            dFW = (dPerimeter - Math.Sqrt(tmp)) / 4
            dFL = (dPerimeter + Math.Sqrt(tmp)) / 4
        Else
            dFL = Math.Sqrt(4 * dArea / Math.PI)
            dFW = dFL
        End If
        'Store results
        LongestChord = Math.Sqrt((tmppoint1.X - tmppoint2.X) ^ 2 + (tmppoint1.Y - tmppoint2.Y) ^ 2)
        LongestChordP1 = tmppoint1
        LongestChordP2 = tmppoint2
        longestChordAngleRad = longestChordAngle
        OuterContourPerimeter = dPerimeter
        OuterContourArea = dArea
        FiberLength = dFL
        FiberWidth = dFW
        ContourCenterPoint = tmppoint
    End Sub
    ''' <summary>
    ''' Copies the input, then every zero pixel off the outer frame clears its four axis neighbours
    ''' in the output. A nonzero pixel therefore survives only if it and its axis neighbours are
    ''' nonzero, but zeros on the frame are skipped and erode nothing.
    ''' </summary>
    Public Sub ErosionCross3x3(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
        For x = 1 To MaxX - 1
            For y = 1 To MaxY - 1
                If InArr(x, y) = 0 Then
                    OutArr(x + 1, y) = 0
                    OutArr(x - 1, y) = 0
                    OutArr(x, y + 1) = 0
                    OutArr(x, y - 1) = 0
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Copies the input, then sets 255 at every inner pixel whose left, right, upper or lower
    ''' neighbour is exactly 255; other nonzero values do not spread. Frame pixels are copied but
    ''' never grown into. Reading InArr while writing a new OutArr limits growth to one pixel per
    ''' call and lets callers pass the same array for both.
    ''' </summary>
    Public Sub DilationCross3x3(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
        For x = 1 To MaxX - 1
            For y = 1 To MaxY - 1
                If InArr(x, y + 1) = 255 OrElse InArr(x, y - 1) = 255 OrElse InArr(x + 1, y) = 255 OrElse InArr(x - 1, y) = 255 Then
                    OutArr(x, y) = 255
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' As the cross version, but the four diagonal neighbours count too, so a lone 255 becomes a
    ''' 3×3 block.
    ''' </summary>
    Public Sub DilationSquare3x3(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
        For x = 1 To MaxX - 1
            For y = 1 To MaxY - 1
                If InArr(x + 1, y + 1) = 255 OrElse InArr(x - 1, y - 1) = 255 OrElse InArr(x - 1, y + 1) = 255 OrElse InArr(x + 1, y - 1) = 255 OrElse InArr(x, y + 1) = 255 OrElse InArr(x, y - 1) = 255 OrElse InArr(x + 1, y) = 255 OrElse InArr(x - 1, y) = 255 Then
                    OutArr(x, y) = 255
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Only the four diagonal neighbours count, so a lone 255 adds an X of four pixels around
    ''' itself.
    ''' </summary>
    Public Sub DilationStar3x3(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
        For x = 1 To MaxX - 1
            For y = 1 To MaxY - 1
                If InArr(x + 1, y + 1) = 255 OrElse InArr(x - 1, y - 1) = 255 OrElse InArr(x - 1, y + 1) = 255 OrElse InArr(x + 1, y - 1) = 255 Then
                    OutArr(x, y) = 255
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' A pixel becomes 255 when its neighbour at +x, +y or +x+y is 255, so growth runs toward lower
    ''' x and y only: a lone 255 at (5, 5) sets (4, 4), (5, 4) and (4, 5), forming a 2×2 block.
    ''' </summary>
    Public Sub DilationSquare2x2(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer

        MaxX = UBound(InArr, 1)
        MaxY = UBound(InArr, 2)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
        For x = 1 To MaxX - 1
            For y = 1 To MaxY - 1
                If InArr(x + 1, y + 1) = 255 OrElse InArr(x, y + 1) = 255 OrElse InArr(x + 1, y) = 255 Then
                    OutArr(x, y) = 255
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Nonzero pixels are grouped 4-connected by FloodFillIterative, which counts each label's
    ''' pixels in Area, with labels starting at 2. A region stays 255 when MinSizeToKeep ≤ size ≤
    ''' MaxSizeToKeep, e.g. with 20 and 500 a 19-pixel region goes while 20- and 500-pixel ones
    ''' stay. Diagonal contact does not join regions here, so two blobs touching at a corner are
    ''' judged separately even though TraceRegions treats them as one.
    ''' </summary>
    Public Sub RemoveRegions(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer, ByVal MinSizeToKeep As Integer, Optional ByVal MaxSizeToKeep As Integer = 0)
        'Keeps only the regions whose size lies between MinSizeToKeep and MaxSizeToKeep
        'INPUT: Binary array('inArr')
        'Output: Binary array with the kept regions set to 255

        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer
        Dim j As Integer
        MaxX = InArr.GetUpperBound(0) + 1
        MaxY = InArr.GetUpperBound(1) + 1
        ' A value of 0 means no upper bound, the pixel count of the whole image.
        If MaxSizeToKeep = 0 Then MaxSizeToKeep = MaxX * MaxY
        Dim LabelArr(,) As Integer
        ReDim LabelArr(MaxX - 1, MaxY - 1)
        ReDim OutArr(MaxX - 1, MaxY - 1)
        ' Area is indexed by label, so labels up to 1000000 fit, about 999999 regions.
        Dim Area(1000000) As Integer
        j = 1
        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                If InArr(x, y) = 0 Then
                    LabelArr(x, y) = 0
                Else
                    LabelArr(x, y) = 1
                End If
            Next
        Next
        'label all
        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                If LabelArr(x, y) = 1 Then
                    j += 1
                    FloodFillIterative(LabelArr, x, y, j, Area)
                End If
            Next
        Next

        For x = 0 To MaxX - 1
            For y = 0 To MaxY - 1
                j = LabelArr(x, y)
                ' Every foreground pixel carries a label of 2 or more by now, and background
                ' pixels stay 0 in the newly allocated OutArr.
                If j >= 1 Then
                    If Area(j) >= MinSizeToKeep And Area(j) <= MaxSizeToKeep Then
                        OutArr(x, y) = 255
                    Else
                        OutArr(x, y) = 0
                    End If
                End If

            Next
        Next
    End Sub
    ''' <summary>
    ''' Queue-based 4-neighbour fill. Every dequeued point is bounds-checked, so no padding is
    ''' needed, and only cells equal to 1 are relabelled to m and counted in Area(m). Repeats in the
    ''' queue are skipped by the same test.
    ''' </summary>
    Private Sub FloodFillIterative(ByRef InArr(,) As Integer, ByVal x As Integer, ByVal y As Integer, ByVal m As Integer, ByRef Area() As Integer)
        ' Performs a FloodFill using a Point-Queue and Points 
        Dim myPoint As New Point
        Dim myQueue As New Queue(Of Point)
        myQueue.Enqueue(New Point(x, y))
        Do Until myQueue.Count = 0
            myPoint = myQueue.Dequeue
            If myPoint.X >= 0 Then
                If myPoint.Y >= 0 Then
                    If myPoint.X <= InArr.GetUpperBound(0) Then
                        If myPoint.Y <= InArr.GetUpperBound(1) Then
                            If InArr(myPoint.X, myPoint.Y) = 1 Then
                                InArr(myPoint.X, myPoint.Y) = m
                                Area(m) += 1
                                myQueue.Enqueue(New Point(myPoint.X + 1, myPoint.Y))
                                myQueue.Enqueue(New Point(myPoint.X, myPoint.Y + 1))
                                myQueue.Enqueue(New Point(myPoint.X - 1, myPoint.Y))
                                myQueue.Enqueue(New Point(myPoint.X, myPoint.Y - 1))
                            End If
                        End If
                    End If
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Inverting turns holes into regions. RemoveRegions then keeps only those of at least
    ''' maxSizeOfHoleToBeFilled pixels, and inverting back turns the dropped small ones into
    ''' foreground. Example with 10000: a 300-pixel hole is filled while the large outer background
    ''' survives.
    ''' </summary>
    Public Sub FillHolesInBinaryImage(ByVal inArr(,) As Integer, ByRef outArr(,) As Integer, ByVal maxSizeOfHoleToBeFilled As Integer)
        InvertArray(255, inArr, outArr)
        RemoveRegions(outArr, outArr, maxSizeOfHoleToBeFilled, 0)
        InvertArray(255, outArr, outArr)
    End Sub
    ''' <summary>
    ''' Each output value is MaxVal − input, e.g. 255 − 30 = 225. The output is a new array, so
    ''' input and output may be the same variable.
    ''' </summary>
    Public Sub InvertArray(ByVal MaxVal As Integer, ByVal inArr(,) As Integer, ByRef outArr(,) As Integer)
        ' Accord library has some similar functions, like 
        ' Accord.Imaging.Filters.Invert
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer
        MaxX = UBound(inArr, 1)
        MaxY = UBound(inArr, 2)
        ReDim outArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                outArr(x, y) = MaxVal - inArr(x, y)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Copies element by element into a new array with the same bounds.
    ''' </summary>
    Public Sub GetCopyFromArray(ByVal InArr(,) As Integer, ByRef OutArr(,) As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim MaxX As Integer
        Dim MaxY As Integer
        MaxX = InArr.GetUpperBound(0)
        MaxY = InArr.GetUpperBound(1)
        ReDim OutArr(MaxX, MaxY)
        For x = 0 To MaxX
            For y = 0 To MaxY
                OutArr(x, y) = InArr(x, y)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Passing Nothing to the ByRef parameters gives them zero-valued temporaries, so the size and
    ''' statistics outputs are discarded.
    ''' </summary>
    Public Sub GetArrayFromImgFile(ByVal FileName As String, ByRef OutArr(,) As Integer)
        GetArrayFromImgFile(FileName, OutArr, Nothing, Nothing, Nothing, Nothing, False)
    End Sub
    ''' <summary>
    ''' Also returns the mean grey value and the mean of the darkest quarter of the pixels.
    ''' </summary>
    Public Sub GetArrayFromImgFile(ByVal FileName As String, ByRef OutArr(,) As Integer, ByRef ImgMGV As Single, ByRef ImgBG As Single)
        GetArrayFromImgFile(FileName, OutArr, Nothing, Nothing, ImgMGV, ImgBG, True)
    End Sub
    ''' <summary>
    ''' Loads the file through GDI+, keeps one byte per pixel and, with CalcMGV, computes the mean
    ''' and a background level. An unreadable file shows a message box, and the exception is
    ''' rethrown to the caller.
    ''' </summary>
    Public Sub GetArrayFromImgFile(ByVal FileName As String, ByRef OutArr(,) As Integer, ByRef ImageWidth As Integer, ByRef ImageHeight As Integer, ByRef ImgMGV As Single, ByRef ImgBG As Single, ByVal CalcMGV As Boolean)
        Dim myImage As Bitmap
        Dim width As Integer
        Dim height As Integer
        Dim mysize As Integer
        Dim myBitmapData As BitmapData
        Dim myData() As Byte
        Dim myIndex As Integer
        Dim i As Integer
        Dim x As Integer
        Dim y As Integer
        Dim Sum As Integer

        Try
            myImage = New Bitmap(FileName)

        Catch ex As Exception
            MsgBox("Could not open " & FileName & "! " & ex.ToString)
            Throw
        End Try
        width = myImage.Width
        height = myImage.Height
        ' LockBits below asks for 32 bits per pixel, so the buffer holds width × height × 4 bytes.
        ' At four bytes per pixel every row length is already a multiple of four, so rows follow
        ' each other without padding and one copy covers the image.
        mysize = myImage.Width * myImage.Height * 4
        ImageWidth = width
        ImageHeight = height

        ReDim myData(mysize - 1)
        ReDim OutArr(width - 1, height - 1)
        myBitmapData = myImage.LockBits(New Rectangle(0, 0, myImage.Width, myImage.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppRgb)
        Runtime.InteropServices.Marshal.Copy(myBitmapData.Scan0, myData, 0, mysize)
        myImage.UnlockBits(myBitmapData)
        ' Disposing the bitmap after the copy releases the file, which GDI+ keeps locked while a
        ' Bitmap made from it is alive.
        myImage.Dispose()
        myImage = Nothing
        myBitmapData = Nothing
        myIndex = 0

        If CalcMGV = True Then
            Sum = 0
            Dim mylimit As Integer
            Dim mylist As New List(Of Integer)
            For y = 0 To height - 1
                For x = 0 To width - 1
                    ' Only the first byte of each 4-byte pixel is kept, the blue channel in GDI+'s
                    ' byte order; for grey images with equal R, G and B it is the grey value. The
                    ' y-outer, x-inner order matches the row-major buffer, hence the fixed step of
                    ' 4.
                    OutArr(x, y) = myData(myIndex)
                    mylist.Add(CInt(myData(myIndex)))
                    myIndex = myIndex + 4
                Next
            Next
            mylist.Sort()
            ' mylimit = CInt((n − 1) × 0.25): for 100 pixels it is CInt(24.75) = 25, so the
            ' background is the mean of the 26 darkest values.
            mylimit = CInt((mylist.Count - 1) * 0.25)
            For i = 0 To mylimit ' 0.25 Background
                Sum = Sum + mylist.Item(i)
            Next
            ImgBG = CSng(Sum / (mylimit + 1))
            ' Sum continues from the background part, so after this loop it holds the total, and
            ' ImgMGV is the mean of all pixels.
            For i = mylimit + 1 To mylist.Count - 1 ' 0.75 
                Sum = Sum + mylist.Item(i)
            Next
            ImgMGV = CSng(Sum / mylist.Count)
        Else
            For y = 0 To height - 1
                For x = 0 To width - 1
                    OutArr(x, y) = myData(myIndex)
                    myIndex = myIndex + 4
                Next
            Next
        End If

        myData = Nothing
        GC.Collect()
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Writes the array as an opaque grey image, one pixel per element with R = G = B. Values over
    ''' 255 are clipped to 255; negative values are not clipped, and Color.FromArgb rejects them.
    ''' </summary>
    Public Sub GetImgFileFromArray(ByVal FileName As String, ByVal InArr(,) As Integer)

        Dim width As Integer
        Dim height As Integer
        Dim x As Integer
        Dim y As Integer
        Dim I_new As Integer
        Dim myBitmap As Bitmap
        'Get Image-Dimensions
        width = UBound(InArr, 1) + 1
        height = UBound(InArr, 2) + 1
        myBitmap = New Bitmap(width, height, PixelFormat.Format32bppArgb)
        'Save the Image
        For x = 0 To width - 1
            For y = 0 To height - 1
                I_new = InArr(x, y)
                If I_new > 255 Then I_new = 255
                myBitmap.SetPixel(x, y, Color.FromArgb(I_new, I_new, I_new))
            Next
        Next
        myBitmap.Save(FileName)
        myBitmap.Dispose()
    End Sub
    ''' <summary>
    ''' Sample statistics: SD divides by n − 1, SEM is SD / √n and CV is SD / mean. Example 2, 4, 6:
    ''' mean 4, squared deviations sum to 8, SD √(8/2) = 2, SEM ≈ 1.155 and CV 0.5. A single value
    ''' gives 0/0 for the variance, which is NaN in Double arithmetic.
    ''' </summary>
    Public Sub GetMeanAndStdDevFromList(ByVal Values As List(Of Double), ByRef Mean As Double, ByRef SD As Double, ByRef SEM As Double, ByRef CV As Double)
        Dim i As Double
        Dim Sum As Double = 0
        Dim Mittelwert As Double = 0
        Dim Standardabweichung As Double = 0
        Dim Standardfehler As Double = 0
        Dim variationskoeffizient As Double = 0

        ' Mittelwert berechnen
        For Each i In Values
            Sum = Sum + i
        Next
        Mittelwert = Sum / Values.Count

        ' Standardabweichung berechnen
        Sum = 0
        For Each i In Values
            Sum = Sum + (i - Mittelwert) * (i - Mittelwert)
        Next
        Standardabweichung = Math.Sqrt(Sum / (Values.Count - 1))

        ' Standardfehler berechnen
        Standardfehler = Standardabweichung / Math.Sqrt(Values.Count)
        variationskoeffizient = Standardabweichung / Mittelwert
        Mean = Mittelwert
        SD = Standardabweichung
        SEM = Standardfehler
        CV = variationskoeffizient
    End Sub
    ''' <summary>
    ''' The square is centred on the region's contour centroid, then pushed inside the image so that
    ''' it starts at index 1 or more and stays below the upper bounds.
    ''' </summary>
    Public Function GetMeanBGGVinSquare(ByRef myimage(,) As Integer, ByRef myReg As clsRegion) As Double
        ' Define a quadratic area in a specific distance to the spot
        ' Calculate the mean of the pixels between 20% and 50% of the sorted grey values
        ' Return the mean grey value of that area as local background
        ' this function is only there for comparison and not used in the ACMEtool3
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim myPoint As New Point
        Dim myXmax As Integer = myimage.GetUpperBound(0) - 2
        Dim myYmax As Integer = myimage.GetUpperBound(1) - 2
        Dim myList As New List(Of Integer)
        'Get Max Dimension
        Dim myDim As Integer = Math.Sqrt(myReg.AreaOC * 3)
        ' The side myDim is √(3·AreaOC) rounded on storage, e.g. area 33.3 gives √99.9 ≈ 10. It is
        ' cut to 3 below the smaller bound when the square would not fit.
        If myDim >= Math.Min(myXmax, myYmax) Then myDim = Math.Min(myXmax, myYmax) - 3
        Dim XStart As Integer = (myReg.PCenterXOC - myDim / 2)
        Dim YStart As Integer = (myReg.PCenterYOC - myDim / 2)
        If XStart < 1 Then XStart = 1
        If YStart < 1 Then YStart = 1
        If XStart > myXmax - myDim Then XStart = myXmax - myDim - 1
        If YStart > myYmax - myDim Then YStart = myYmax - myDim - 1
        ' The loops are inclusive, so a side of 10 collects 11 × 11 = 121 values.
        For x = XStart To XStart + myDim
            For y = YStart To YStart + myDim
                myList.Add(myimage(x, y))
            Next
        Next
        myList.Sort()
        ' For 121 values the bounds round to 60 and 24 (CInt of 60.5 and 24.2), so elements
        ' 24..59, 36 values, are averaged.
        Dim NrOfElementsToAverage As Integer = myList.Count * 0.5
        Dim NrOfElementsToStart As Integer = myList.Count * 0.2
        Dim Bgsum As Integer = 0
        For i = NrOfElementsToStart To NrOfElementsToAverage - 1
            Bgsum = Bgsum + myList.Item(i)
        Next
        ' The division is done in floating point and returned as Double.
        Return Bgsum / (NrOfElementsToAverage - NrOfElementsToStart)
    End Function
    ''' <summary>
    ''' Contour points where the mask is 0 give the mean grey value, while points inside the mask
    ''' are only counted, and AggrFactor is the masked count over the unmasked count. Example: 20
    ''' points with 5 masked give the mean of 15 values and 5 / 15 ≈ 0.33. With no unmasked point
    ''' both results are 0. An exception, e.g. a point outside the arrays, leaves MGV 0 and
    ''' AggrFactor −1, because both are assigned only after the loop.
    ''' </summary>
    Public Sub GetMeanGVofContour(ByRef Contour As List(Of Point), ByRef myImage(,) As Integer, ByRef myMask(,) As Integer, ByRef MGV As Double, ByRef AggrFactor As Double)
        'Mean grey value
        MGV = 0
        AggrFactor = -1
        Dim GVSum As Double = 0 ' MGV counter
        Dim AggrCnt As Double = 0
        Dim NormalCnt As Double = 0
        Dim i As Integer = 0
        Try
            For i = 0 To Contour.Count - 1
                If myMask(Contour.Item(i).X, Contour.Item(i).Y) = 0 Then
                    GVSum += myImage(Contour.Item(i).X, Contour.Item(i).Y)
                    NormalCnt += 1
                Else
                    AggrCnt += 1
                End If
            Next
            'Calc MGV and AggrFactor
            If NormalCnt >= 1 Then
                MGV = GVSum / NormalCnt
                AggrFactor = AggrCnt / NormalCnt
            Else
                MGV = 0
                AggrFactor = 0
            End If
        Catch ex As Exception
            Application.DoEvents()
        End Try
    End Sub

    'CONVEX HULL GRAHAM Algorithmen (via grahamScan)
    Public Sub GetDilatedContourFromListOfPointCW(ByVal InContour As List(Of Point), ByRef OutContour As List(Of Point))
        ' Walks a clockwise pixel contour and collects the pixels just outside it. For each
        ' contour point, GetNextCWPoint8er rotates clockwise around it, starting from the last
        ' point added, and appends each pixel reached until the rotation lands on one of the next
        ' four contour points. The input needs at least four points, and the output ends with its
        ' first point repeated.
        Dim i As Integer
        Dim myLastPoint As Point
        OutContour = New List(Of Point)
        'Input-Image must we x+2 bigger than the outputimage
        'Input-Image must be a centered (relative to output image) outlined contour border clockwise.
        Dim Clist As New List(Of Point)
        For i = 0 To InContour.Count - 1
            Clist.Add(New Point(InContour.Item(i).X, InContour.Item(i).Y))
        Next
        'ClosePolygon
        myLastPoint = New Point(Clist.Item(Clist.Count - 2).X, Clist.Item(Clist.Count - 2).Y)
        ' Appending input points 1 to 3 keeps the look-ahead to i + 4 in range for the last index.
        ' The rotation begins from the second-to-last input point, set just above, which precedes
        ' the closing copy of the start when the contour ends with its start repeated.
        Clist.Add(New Point(InContour.Item(1).X, InContour.Item(1).Y))
        Clist.Add(New Point(InContour.Item(2).X, InContour.Item(2).Y))
        Clist.Add(New Point(InContour.Item(3).X, InContour.Item(3).Y))
        Dim myTempPoint As Point
        For i = 0 To Clist.Count - 5
            Do
                Call GetNextCWPoint8er(Clist.Item(i), myLastPoint, myTempPoint)
                If Not myTempPoint = Clist.Item(i + 1) AndAlso Not myTempPoint = Clist.Item(i + 2) AndAlso Not myTempPoint = Clist.Item(i + 3) AndAlso Not myTempPoint = Clist.Item(i + 4) Then
                    myLastPoint = New Point(myTempPoint.X, myTempPoint.Y)
                    OutContour.Add(New Point(myTempPoint.X, myTempPoint.Y))
                Else
                    Exit Do
                End If
            Loop
        Next
        OutContour.Add(New Point(OutContour.Item(0).X, OutContour.Item(0).Y))
    End Sub
    ''' <summary>
    ''' Returns the neighbour of PCenter one step clockwise from PPrev, i.e. the Delta index plus
    ''' one: PPrev at +x gives the pixel at (+1, +1), and PPrev above gives (+1, −1). A PPrev equal
    ''' to PCenter is handled like one above.
    ''' </summary>
    Private Sub GetNextCWPoint8er(ByVal PCenter As Point, ByVal PPrev As Point, ByRef PNext As Point)
        'Find next point on dialted outline
        'THIS DILATION USES ALL 8 NEIGHBOURS
        'Check for relative direction between both points
        Dim myRelDir As Point = New Point(PPrev.X - PCenter.X, PPrev.Y - PCenter.Y)
        If myRelDir.X = 1 Then
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X, PCenter.Y + 1)
            ElseIf myRelDir.Y = 0 Then
                PNext = New Point(PCenter.X + 1, PCenter.Y + 1)
            Else
                PNext = New Point(PCenter.X + 1, PCenter.Y)
            End If
        ElseIf myRelDir.X = 0 Then
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X - 1, PCenter.Y + 1)
            Else
                PNext = New Point(PCenter.X + 1, PCenter.Y - 1)
            End If
        Else
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X - 1, PCenter.Y)
            ElseIf myRelDir.Y = 0 Then
                PNext = New Point(PCenter.X - 1, PCenter.Y - 1)
            Else
                PNext = New Point(PCenter.X, PCenter.Y - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the next axis neighbour clockwise from PPrev, skipping diagonals: PPrev at +x or at
    ''' (+1, +1) gives (0, +1), and PPrev at (−1, 0) or (−1, −1) gives (0, −1).
    ''' </summary>
    Private Sub GetNextCWPoint4er(ByVal PCenter As Point, ByVal PPrev As Point, ByRef PNext As Point)
        'Find next point on dialted outline
        'THIS DILATION USES ALL 4 NEIGHBOURS
        'Check for relative direction between both points
        Dim myRelDir As Point = New Point(PPrev.X - PCenter.X, PPrev.Y - PCenter.Y)
        If myRelDir.X = 1 Then
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X, PCenter.Y + 1)
            ElseIf myRelDir.Y = 0 Then
                PNext = New Point(PCenter.X, PCenter.Y + 1)
            Else
                PNext = New Point(PCenter.X + 1, PCenter.Y)
            End If
        ElseIf myRelDir.X = 0 Then
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X - 1, PCenter.Y)
            Else
                PNext = New Point(PCenter.X + 1, PCenter.Y)
            End If
        Else
            If myRelDir.Y = 1 Then
                PNext = New Point(PCenter.X - 1, PCenter.Y)
            ElseIf myRelDir.Y = 0 Then
                PNext = New Point(PCenter.X, PCenter.Y - 1)
            Else
                PNext = New Point(PCenter.X, PCenter.Y - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Delegates to GrahamScan.ConvexHull and returns its list, passing the input list by
    ''' reference.
    ''' </summary>
    Public Function GetConvexHullGraham(ByRef Cin As List(Of PointF)) As List(Of PointF)
        Return GrahamScan.ConvexHull(Cin)
    End Function
End Class
