' Keeps one image-analysis dataset in memory as lists of samples, fields of view (FOVs), channels,
' cells, cell outlines and cross-channel overlaps, and moves it between an image folder,
' segmentation and a folder of binary files. AnalyzeDirectory builds samples, FOVs and channels
' from image file names. DoImageProcessing segments each selected FOV per channel, finds
' overlapping cells and writes per-FOV and list files. LoadDataSetFromFiles reads them back and
' renumbers IDs as list positions. Analysis then needs doCountingFrameTest, CalculateValidCells
' and CalculateSummariesOfSMPfromCELLS in that order, each reading what the previous one wrote,
' before CreateSampleReport.
Imports Flee.PublicTypes
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Globalization

Public Class Data

    ''' <summary>
    ''' Filled by AnalyzeDirectory with one entry per image file whose name has five
    ''' underscore-separated parts and a single dot in the last part. The tree and the channel list
    ''' for creating a dataset are read from it.
    ''' </summary>
    Public Property lstImage As List(Of ImageFile)
    Public Property lstSMP_NR_NAME As SortedList(Of String, String)
    ''' <summary>
    ''' Holds the text report of AnalyzeDirectory: either the consistency summary and counts, or the
    ''' file-name error text when parsing throws.
    ''' </summary>
    Public Property DirectoryStatus As String = "Not analyzed"
    ''' <summary>
    ''' Set by AnalyzeDirectory, and True only when every FOV found has the same number of images.
    ''' </summary>
    Public Property DirectoryIsOk As Boolean = False
    Public Property ImageProcessingDone As Boolean = False
    ''' <summary>
    ''' Image folder chosen in AnalyzeDirectory; DoImageProcessing builds image paths and the
    ''' metadata folder inside it.
    ''' </summary>
    Public Property DirImages As String = ""
    ''' <summary>
    ''' Folder that holds the binary dataset files. During processing it is a subfolder of DirImages
    ''' named after the chosen metadata file. After loading or saving it is the folder of the
    ''' metadata file.
    ''' </summary>
    Public Property DirMetadata As String = ""
    Public Property FNMetadata As String = ""
    Public Property NameOfUser As String = ""
    ''' <summary>
    ''' Written to the metadata file. While it still has the default DateTime value,
    ''' SaveMyDataToIMFile writes today's date instead.
    ''' </summary>
    Public Property DateOfCreation As DateTime
    ''' <summary>
    ''' Parsed from the first string of the metadata file by LoadMyDataFromIMFile.
    ''' </summary>
    Public Property DateOfVersion As DateTime
    ''' <summary>
    ''' Round-tripped through the metadata file as its third field.
    ''' </summary>
    Public Property ValString As String = "Val"
    ''' <summary>
    ''' Set when the user declines to load a metadata file older than the compatibility date; the
    ''' analysis form is closed in that case.
    ''' </summary>
    Public Property ForcedExit As Boolean = False

    ''' <summary>
    ''' Counting frame margins in pixels from each image edge, read by doCountingFrameTest. They are
    ''' stored in the metadata file in the order Right, Left, Top, Bottom.
    ''' </summary>
    Public Property CF_offset_Right As Integer = 20
    Public Property CF_offset_Left As Integer = 20
    Public Property CF_offset_Top As Integer = 20
    Public Property CF_offset_Bottom As Integer = 20
    ''' <summary>
    ''' Stored in the metadata file after the four margins and restored on load.
    ''' </summary>
    Public Property CF_enabled As Boolean = True
    Public Property CF_show As Boolean = True

    ''' <summary>
    ''' One image file found by AnalyzeDirectory, split from a name made of sample number, FOV
    ''' number, channel name, sample name and exposure time, plus its extension.
    ''' </summary>
    Public Class ImageFile
        Public _intSMP_Nr, _intFOV_Nr As Integer
        Public _strFOV_Nr, _strSMP_Nr As String
        Public _strSmp_Name, _strCHN_Name, _strExp_Time, _strSuffix, _FileName, _strSMPFOV, _strSMPNrSMPName As String
        Public _selected As Boolean
        ''' <summary>
        ''' Takes every part as text; the two Integer fields are filled by implicit conversion from
        ''' the sample and FOV number strings.
        ''' </summary>
        Public Sub New(SMPNR As String, FOVNr As String, CHN As String, Name As String, ET As String, Suffix As String, FN As String)
            ' Implicit String-to-Integer conversion turns "007" into 7. A non-numeric part throws,
            ' and AnalyzeDirectory reports that as an invalid file name.
            _intSMP_Nr = SMPNR
            _intFOV_Nr = FOVNr
            _strFOV_Nr = FOVNr
            _strSMP_Nr = SMPNR
            _strSmp_Name = Name
            _strExp_Time = ET
            _strSuffix = Suffix
            _FileName = FN
            _strCHN_Name = CHN
            ' Key made by joining the two number strings without a separator, so "001" and "002"
            ' give "001002". AnalyzeDirectory groups images by it to count images per FOV and
            ' lists it in the inconsistency report.
            _strSMPFOV = SMPNR & FOVNr
            _strSMPNrSMPName = SMPNR & ": " & Name
            _selected = True
        End Sub
    End Class

    Public Event ReDrawImage()
    ''' <summary>
    ''' DoImageProcessing raises these three to drive the progress bar, window title and report
    ''' text. RaiseEvent calls the handlers synchronously on the processing thread.
    ''' </summary>
    Public Event UpdateProgres(Percentage As Integer)
    Public Event UpdateTitle(ByVal s As String)
    Public Event UpdateReport(Report As String)
    Public Property flgDrawMarker As Boolean = True
    Public Property flgDrawMarkerNames As Boolean = False

    ''' <summary>
    ''' After LoadDataSetFromFiles, each FOV's and each sample's ID equals its position in these
    ''' lists. Cells refer to them through FOVID_fk and SMPID_fk, which doCountingFrameTest and
    ''' CalculateSummariesOfSMPfromCELLS use directly as list indexes.
    ''' </summary>
    Public Property lFOV As List(Of FOV)
    Public Property lSMP As List(Of SMP)
    ''' <summary>
    ''' All cells of all loaded FOVs, appended in FOV order. Overlap records point into this list
    ''' with CELL_A_id and CELL_B_id, and CalculateValidCells and the save code index it by those
    ''' values.
    ''' </summary>
    Public Property lCELL As List(Of CELL)
    Public Property lOVL As List(Of OVL)
    Public Property lCHN As List(Of CHN)
    Public Property lMark As List(Of Mark)
    Public Property lMarker As List(Of Marker)
    ''' <summary>
    ''' Set by SetlselCellID; -1 means no FOV has been chosen yet.
    ''' </summary>
    Public Property selFOVid As Integer = -1
    Public Property selMarkerID As Integer = -1
    ''' <summary>
    ''' Positions in lCELL (not cell IDs) of the cells that belong to the FOV chosen in
    ''' SetlselCellID.
    ''' </summary>
    Public Property lselCellID As List(Of Integer)
    Public Property lPOLY As List(Of POLY)
    Public Property lROI As List(Of ROI)
    Public Property RoiInfo As ROIinfo
    Public Property lEFD As List(Of EFD)

    ''' <summary>
    ''' Processing presets; CreateDefaultIPMs replaces the list with the built-in set.
    ''' </summary>
    Public Property lIPM As List(Of ImageProcessingMethod)
    ''' <summary>
    ''' Flat list of every channel's overlap definitions in channel order, built at load time after
    ''' the definitions' channel names are filled in.
    ''' </summary>
    Public Property lOVLDEF As List(Of OVLDefinition)
    ''' <summary>
    ''' Channels chosen for processing. DoImageProcessing rejects an empty list or two entries with
    ''' the same UsrName.
    ''' </summary>
    Public Property lCHNip As List(Of CHN)
    ''' <summary>
    ''' Filled by DoImageProcessing with the user-selected samples and the selected FOVs of those
    ''' samples. The order of lFOVip numbers the per-FOV files.
    ''' </summary>
    Public Property lSMPip As List(Of SMP)
    Public Property lFOVip As List(Of FOV)

    Public Property DrawRoiPointList As New List(Of PointF)


    Public Property Report As Report
    Public Property Report_Header As String
    Public Property Report_FOVs As String
    Public Property Report_Samples As String

    ''' <summary>
    ''' One flag per channel telling whether AIQC_image_analysis has already computed QC parameters.
    ''' It is Nothing until the first call, which sizes it to lCHN.
    ''' </summary>
    Public Property AIQCdone As Boolean()
    ''' <summary>
    ''' Checked after each FOV in DoImageProcessing. When it is set, processing stops once that
    ''' FOV's files are written.
    ''' </summary>
    Public Property CancelImageProcessing As Boolean

    ''' <summary>
    ''' Builds a new Report from the current channel and sample lists, so lCHN and lSMP must be
    ''' loaded first. DoEvents lets the form repaint the three tab pages.
    ''' </summary>
    Public Sub CreateReportObject(TReportSMP As TabPage, TReportROI As TabPage, TReportCell As TabPage)
        Report = New Report
        Report.CreateListsOfControlsSMP(lCHN, TReportSMP)
        Report.CreateListsOfControlsROI(lCHN, TReportROI)
        Report.CreateListsOfControlsCELL(lCHN, lSMP, TReportCell)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Scans all of lCELL linearly; with no matching cell the list stays empty. The parameter is
    ''' ByRef but is only read.
    ''' </summary>
    Public Sub SetlselCellID(ByRef FOVid As Integer)
        selFOVid = FOVid
        lselCellID = New List(Of Integer)
        For c As Integer = 0 To lCELL.Count - 1
            If lCELL(c).FOVID_fk = FOVid Then
                lselCellID.Add(c)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Joins the names of all variables defined in a Flee expression context, one per line, for the
    ''' error messages of CalculateValidCells. An empty context gives an empty string.
    ''' </summary>
    Private Function GetValidVariablesFromExpression(ByRef EC As ExpressionContext) As String
        Dim result As String = ""
        For i As Integer = 0 To EC.Variables.Count - 1
            result = result & EC.Variables.Keys(i) & vbNewLine
        Next
        Return result
    End Function

    ''' <summary>
    ''' Marks each cell as inside or outside the counting frame, indexing lFOV by the cell's
    ''' FOVID_fk to get its own image size. Only the bottom and left bounding-box edges are tested,
    ''' with different inclusiveness on each side. CalculateValidCells ANDs ValCFR into both the set
    ''' and subset results, so this must run first to take effect. Cells loaded from disk start with
    ''' ValCFR True.
    ''' </summary>
    Public Sub doCountingFrameTest()
        For Each CELL As CELL In lCELL
            Dim FOVheight As Integer = lFOV(CELL.FOVID_fk).ImgHeight
            Dim FOVwidth As Integer = lFOV(CELL.FOVID_fk).ImgWidth
            ' Example with a 1000 x 800 image and all margins 20: pBottom must be at least 20 and
            ' below 780, and pLeft above 20 and at most 980. So pBottom 20 with pLeft 21 passes,
            ' while pLeft 20 or pBottom 780 fails.
            If (CELL.pBottom >= CF_offset_Top) AndAlso (CELL.pBottom < FOVheight - CF_offset_Bottom) AndAlso (CELL.pLeft > CF_offset_Left) AndAlso (CELL.pLeft <= FOVwidth - CF_offset_Right) Then
                CELL.ValCFR = True
            Else
                CELL.ValCFR = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a fixed-width table with one row per sample and one block of columns per channel,
    ''' using the per-sample totals and averages from CalculateSummariesOfSMPfromCELLS. That method
    ''' must have run so the arrays exist. Header and table go into Report_Header and Report_Samples
    ''' and are copied to the clipboard together, joined by a line break.
    ''' </summary>
    Public Sub CreateSampleReport()
        Dim s, s_header As New Text.StringBuilder
        Dim scsv As New Text.StringBuilder

        ' The header is this fixed caption only; no dataset values go into it.
        s.AppendFormat("Report Datum Experiment Name User Name")
        s.AppendFormat(vbNewLine)

        ' An alignment of {0,6} right-aligns in six characters, so "Nr" becomes four spaces
        ' followed by Nr. Header and data rows use the same widths so the columns line up.
        scsv.AppendFormat("{0,6}", "Nr")
        scsv.AppendFormat("{0,25}", "Name")
        scsv.AppendFormat("{0,6}", "FOVs")
        ' Each channel contributes nine columns plus four more for each additional image name. The
        ' data loop below must emit the same columns in the same order.
        For c As Integer = 0 To lCHN.Count - 1
            scsv.AppendFormat("{0,15}", lCHN(c).UsrName & "-Tot.S.")
            scsv.AppendFormat("{0,10}", "Tot.SS.")
            scsv.AppendFormat("{0,10}", "%")
            scsv.AppendFormat("{0,10}", "AreaAvS")
            scsv.AppendFormat("{0,10}", "AreaAvSS")
            scsv.AppendFormat("{0,10}", "MGVAvS")
            scsv.AppendFormat("{0,10}", "MGVAvSS")
            scsv.AppendFormat("{0,10}", "10maxAvS")
            scsv.AppendFormat("{0,10}", "10maxAvSS")
            For i As Integer = 0 To lCHN(c).ImgAddName.Count - 1
                ' The image name and MGVAvS share one format string of 20 characters in total.
                ' This matches the single 20-wide value written first for each additional image in
                ' the data rows.
                scsv.AppendFormat("{0,10}{1,10}", lCHN(c).ImgAddName(i).ToString, "MGVAvS")
                scsv.AppendFormat("{0,10}", "MGVAvSS")
                scsv.AppendFormat("{0,10}", "10maxAvS")
                scsv.AppendFormat("{0,10}", "10maxAvSS")
            Next
        Next
        scsv.AppendFormat(vbNewLine)

        For J As Integer = 0 To lSMP.Count - 1
            Dim SMPs = lSMP(J)
            scsv.AppendFormat("{0,6}", SMPs.SMPNr)
            scsv.AppendFormat("{0,25}", SMPs.Name)
            scsv.AppendFormat("{0,6}", SMPs.NrSelFOVs)
            For c As Integer = 0 To lCHN.Count - 1
                ' Counts are rounded to whole numbers; percentages and averages are rounded to two
                ' decimals.
                scsv.AppendFormat("{0,15}", Math.Round(SMPs.TotCellSet(c), 0))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSubset(c), 0))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSetPerc(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSetAreaAV(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSubSetAreaAV(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSetMGVAV(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSubSetMGVAV(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSetMGV10maxAV(c), 2))
                scsv.AppendFormat("{0,10}", Math.Round(SMPs.TotCellSubSetMGV10maxAV(c), 2))
                For i As Integer = 0 To lCHN(c).ImgAddName.Count - 1
                    ' Unlike the main averages, the additional-image averages are computed here by
                    ' dividing each sum by the channel's set or subset cell count. For example, a
                    ' sum of 300 over 12 set cells prints 25.
                    scsv.AppendFormat("{0,20}", Math.Round((SMPs.TotCellSetIntAddMGV(c)(i) / SMPs.TotCellSet(c)), 2))
                    scsv.AppendFormat("{0,10}", Math.Round((SMPs.TotCellSubSetIntAddMGV(c)(i) / SMPs.TotCellSubset(c)), 2))
                    scsv.AppendFormat("{0,10}", Math.Round((SMPs.TotCellSetIntAddMGV10max(c)(i) / SMPs.TotCellSet(c)), 2))
                    scsv.AppendFormat("{0,10}", Math.Round((SMPs.TotCellSubSetIntAddMGV10max(c)(i) / SMPs.TotCellSubset(c)), 2))
                Next
            Next
            scsv.AppendFormat(vbNewLine)

        Next

        Report_Samples = scsv.ToString()
        Report_Header = s.ToString()
        s = Nothing
        scsv = Nothing


        Clipboard.SetText(Me.Report_Header & vbNewLine & Me.Report_Samples)
    End Sub

    Public Sub CalculateSummariesOfFOVfromCELLS()

    End Sub

    ''' <summary>
    ''' Rebuilds every sample's per-channel totals in three passes: size and clear the arrays, add
    ''' up each cell that passed the set (and subset) test, then turn the sums into percentages and
    ''' averages. It relies on ValSet and ValSubSet from CalculateValidCells and uses SMPID_fk and
    ''' CHNID_fk as indexes. NrSelFOVs counts only FOVs marked SelUSR, while the cell sums include
    ''' every set cell whatever its FOV's selection.
    ''' </summary>
    Public Sub CalculateSummariesOfSMPfromCELLS()
        Dim sIndex, cIndex As Integer

        For sIndex = 0 To lSMP.Count - 1
            lSMP(sIndex).NrSelFOVs = 0
            ' ReDim without Preserve allocates fresh arrays with one slot per channel, so results
            ' from an earlier run or a different channel count do not carry over.
            ReDim lSMP(sIndex).TotCellSet(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubset(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetPerc(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetArea(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetArea(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetMGV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetMGV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetMGV10max(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetMGV10max(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetAreaAV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetAreaAV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetMGVAV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetMGVAV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetMGV10maxAV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetMGV10maxAV(lCHN.Count - 1)
            ' These four arrays are jagged. The outer ReDim gives one empty slot per channel, and
            ' the loop below gives each channel an inner array as long as its list of additional
            ' image names, so lengths may differ between channels.
            ReDim lSMP(sIndex).TotCellSubSetIntAddMGV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSubSetIntAddMGV10max(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetIntAddMGV(lCHN.Count - 1)
            ReDim lSMP(sIndex).TotCellSetIntAddMGV10max(lCHN.Count - 1)
            For cIndex = 0 To lCHN.Count - 1
                ReDim lSMP(sIndex).TotCellSubSetIntAddMGV(cIndex)(lCHN(cIndex).ImgAddName.Count - 1)
                ReDim lSMP(sIndex).TotCellSubSetIntAddMGV10max(cIndex)(lCHN(cIndex).ImgAddName.Count - 1)
                ReDim lSMP(sIndex).TotCellSetIntAddMGV(cIndex)(lCHN(cIndex).ImgAddName.Count - 1)
                ReDim lSMP(sIndex).TotCellSetIntAddMGV10max(cIndex)(lCHN(cIndex).ImgAddName.Count - 1)
            Next
            For cIndex = 0 To lCHN.Count - 1
                lSMP(sIndex).TotCellSet(cIndex) = 0
                lSMP(sIndex).TotCellSubset(cIndex) = 0
                lSMP(sIndex).TotCellSetArea(cIndex) = 0
                lSMP(sIndex).TotCellSubSetArea(cIndex) = 0
                lSMP(sIndex).TotCellSetMGV(cIndex) = 0
                lSMP(sIndex).TotCellSetMGV10max(cIndex) = 0
                lSMP(sIndex).TotCellSubSetMGV(cIndex) = 0
                lSMP(sIndex).TotCellSubSetMGV10max(cIndex) = 0
                For c As Integer = 0 To lCHN(cIndex).ImgAddName.Count - 1
                    lSMP(sIndex).TotCellSubSetIntAddMGV(cIndex)(c) = 0
                    lSMP(sIndex).TotCellSubSetIntAddMGV10max(cIndex)(c) = 0
                Next
            Next
        Next

        ' The FOV's SMPID_fk is used as an index into lSMP.
        For FOVindex As Integer = 0 To lFOV.Count - 1
            If lFOV(FOVindex).SelUSR Then
                lSMP(lFOV(FOVindex).SMPID_fk).NrSelFOVs += 1
            End If
        Next

        ' The subset block is nested inside the set block, so subset totals only include cells
        ' that are also in the set.
        For CELLid As Integer = 0 To lCELL.Count - 1
            If lCELL(CELLid).ValSet Then
                lSMP(lCELL(CELLid).SMPID_fk).TotCellSet(lCELL(CELLid).CHNID_fk) += 1
                lSMP(lCELL(CELLid).SMPID_fk).TotCellSetArea(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).AreaOC
                lSMP(lCELL(CELLid).SMPID_fk).TotCellSetMGV(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).MGV
                lSMP(lCELL(CELLid).SMPID_fk).TotCellSetMGV10max(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).MGV10max
                ' The inner loop length comes from the cell's own list of additional values. That
                ' length must not exceed the channel's ImgAddName count, which sized the arrays.
                For c As Integer = 0 To lCELL(CELLid).lAddMGV.Count - 1
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSetIntAddMGV(lCELL(CELLid).CHNID_fk)(c) += lCELL(CELLid).lAddMGV(c)
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSetIntAddMGV10max(lCELL(CELLid).CHNID_fk)(c) += lCELL(CELLid).lAddMGV10max(c)
                Next
                If lCELL(CELLid).ValSubSet Then
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSubset(lCELL(CELLid).CHNID_fk) += 1
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSubSetArea(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).AreaOC
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSubSetMGV(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).MGV
                    lSMP(lCELL(CELLid).SMPID_fk).TotCellSubSetMGV10max(lCELL(CELLid).CHNID_fk) += lCELL(CELLid).MGV10max
                    For c As Integer = 0 To lCELL(CELLid).lAddMGV.Count - 1
                        lSMP(lCELL(CELLid).SMPID_fk).TotCellSubSetIntAddMGV(lCELL(CELLid).CHNID_fk)(c) += lCELL(CELLid).lAddMGV(c)
                        lSMP(lCELL(CELLid).SMPID_fk).TotCellSubSetIntAddMGV10max(lCELL(CELLid).CHNID_fk)(c) += lCELL(CELLid).lAddMGV10max(c)
                    Next
                End If
            End If
        Next

        ' Both temporaries are Integer, so / performs floating-point division. For example, 3
        ' subset cells of 12 set cells give 3 / 12 * 100 = 25 percent, and an area sum of 480 over
        ' 12 cells averages 40.
        Dim tmp_TotCellSet, tmp_TotCellSubset As Integer
        tmp_TotCellSet = 0
        tmp_TotCellSubset = 0

        For sIndex = 0 To lSMP.Count - 1
            For cIndex = 0 To lCHN.Count - 1
                tmp_TotCellSet = lSMP(sIndex).TotCellSet(cIndex)
                tmp_TotCellSubset = lSMP(sIndex).TotCellSubset(cIndex)
                lSMP(sIndex).TotCellSetPerc(cIndex) = tmp_TotCellSubset / tmp_TotCellSet * 100
                lSMP(sIndex).TotCellSetAreaAV(cIndex) = lSMP(sIndex).TotCellSetArea(cIndex) / tmp_TotCellSet
                lSMP(sIndex).TotCellSubSetAreaAV(cIndex) = lSMP(sIndex).TotCellSubSetArea(cIndex) / tmp_TotCellSubset
                lSMP(sIndex).TotCellSetMGVAV(cIndex) = lSMP(sIndex).TotCellSetMGV(cIndex) / tmp_TotCellSet
                lSMP(sIndex).TotCellSubSetMGVAV(cIndex) = lSMP(sIndex).TotCellSubSetMGV(cIndex) / tmp_TotCellSubset
                lSMP(sIndex).TotCellSetMGV10maxAV(cIndex) = lSMP(sIndex).TotCellSetMGV10max(cIndex) / tmp_TotCellSet
                lSMP(sIndex).TotCellSubSetMGV10maxAV(cIndex) = lSMP(sIndex).TotCellSubSetMGV10max(cIndex) / tmp_TotCellSubset
            Next
        Next

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Compiles each channel's set and subset expressions and each overlap definition, then
    ''' evaluates them for every overlap and cell, writing OVL.Valid, CELL.ValSet, CELL.ValSubSet
    ''' and CELL.NrOVL. A compile error turns the grid cell red, selects it, shows the context's
    ''' valid variable names and returns False at once. In that case expressions compiled so far
    ''' stay in place and no cell flag is touched. Otherwise the method returns True.
    ''' </summary>
    Public Function CalculateValidCells() As Boolean
        Dim result As Boolean = True
        Dim xx As Integer = 0

        For Each CHN As CHN In lCHN
            Try
                ' Before compiling, the grid cell's background is reset to the normal color for
                ' the current display mode, so a corrected definition loses its red mark.
                If My.Forms.frmStart.DarkMode Then
                    frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(2).Style.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
                Else
                    frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(2).Style.BackColor = Color.White
                End If
                ' An empty definition compiles to Area>0, so every cell with positive area passes
                ' this test before the counting frame is applied.
                If CHN.DefSet = "" Then
                    CHN.exprSet = CHN.ContextSet.CompileGeneric(Of Boolean)("Area>0")
                Else
                    CHN.exprSet = CHN.ContextSet.CompileGeneric(Of Boolean)(CHN.DefSet)
                End If
            Catch ex As Exception
                frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(1).Selected = True
                frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(2).Style.BackColor = Color.Red
                MsgBox("Could not evaluate definiton for " & CHN.UsrName & " - valid terms for SET are:" & vbNewLine & vbNewLine & GetValidVariablesFromExpression(CHN.ContextSet) & vbNewLine & vbNewLine & "Please enter a valid definition and try again!" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "____________________________________________________________________" & vbNewLine & ex.Message)
                result = False
                Exit Function
            End Try
            Try
                If My.Forms.frmStart.DarkMode Then
                    frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(4).Style.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
                Else
                    frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(4).Style.BackColor = Color.White
                End If
                If CHN.DefSubSet = "" Then
                    CHN.exprSubSet = CHN.ContextSubSet.CompileGeneric(Of Boolean)("Area>0")
                Else
                    CHN.exprSubSet = CHN.ContextSubSet.CompileGeneric(Of Boolean)(CHN.DefSubSet)
                End If
            Catch ex As Exception
                frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(3).Selected = True
                frmAnalyzeIM.myDGSetDef.Rows(CHN.ID).Cells(4).Style.BackColor = Color.Red
                MsgBox("Could not evaluate definiton for " & CHN.UsrName & " - valid terms for SUBSET are:" & vbNewLine & vbNewLine & GetValidVariablesFromExpression(CHN.ContextSubSet) & vbNewLine & vbNewLine & "Please enter a valid definition and try again!" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "____________________________________________________________________" & vbNewLine & ex.Message)
                result = False
                Exit Function
            End Try
            ' xx counts overlap definitions across all channels in channel order, giving the
            ' overlap grid row for each definition.
            For Each DefOvl As OVLDefinition In CHN.DefOvl
                Try
                    If My.Forms.frmStart.DarkMode Then
                        frmAnalyzeIM.myDGovlDef.Rows(xx).Cells(3).Style.BackColor = My.Forms.frmStart.DarkModeBackColorBoxes
                    Else
                        frmAnalyzeIM.myDGovlDef.Rows(xx).Cells(3).Style.BackColor = Color.White
                    End If
                    DefOvl.exprOverlap = DefOvl.ContextOverlap.CompileGeneric(Of Boolean)(DefOvl.Definition)
                Catch ex As Exception
                    frmAnalyzeIM.myDGovlDef.Rows(xx).Cells(2).Selected = True
                    frmAnalyzeIM.myDGovlDef.Rows(xx).Cells(3).Style.BackColor = Color.Red
                    MsgBox("Could not evaluate definiton for " & DefOvl.CHN_A_Name & "-" & DefOvl.CHN_B_Name & " - valid terms for OVERLAP are:" & vbNewLine & vbNewLine & GetValidVariablesFromExpression(DefOvl.ContextOverlap) & vbNewLine & vbNewLine & "Please enter a valid definition and try again!" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "____________________________________________________________________" & vbNewLine & ex.Message)
                    result = False
                    Exit Function
                End Try
                xx += 1
            Next
        Next

        ' Evaluates each overlap record against the definition whose channel pair it matches.
        ' Overlaps of channel pairs without a definition keep their stored Valid value.
        For Each CHN As CHN In lCHN
            For Each DefOvl As OVLDefinition In CHN.DefOvl
                For Each OVL In (From O In lOVL Where O.CHN_A_ID = DefOvl.CHN_A_ID And O.CHN_B_ID = DefOvl.CHN_B_ID)
                    With DefOvl.ContextOverlap
                        ' Percent is the intersection as a share of the smaller cell. An
                        ' intersection of 30 between cells of area 40 and 120 gives 30 / 40 * 100
                        ' = 75, which fails the default Percent>75 because that test is strict.
                        .Variables("Percent") = ((OVL.IntersectArea / (Min(lCELL(OVL.CELL_A_id).AreaOC, lCELL(OVL.CELL_B_id).AreaOC)) * 100))
                        .Variables("Area") = OVL.IntersectArea
                        ' Concentricity receives MaxArea, which DoImageProcessing sets to the
                        ' smaller of the two cell areas.
                        .Variables("Concentricity") = OVL.MaxArea
                        ' Evaluate reads the context's current variable values, so the variables
                        ' above must be assigned before each call on the shared context.
                        OVL.Valid = DefOvl.exprOverlap.Evaluate()
                    End With
                Next
            Next
        Next

        ' Set pass: feeds each cell's measurements into its channel's set context and evaluates
        ' the compiled expression, then clears the cell's overlap counters for the subset pass.
        For Each CHN As CHN In lCHN
            For Each CELL In (From C In lCELL Where C.CHNID_fk = CHN.ID)
                With CHN.ContextSet
                    .Variables("Area") = CELL.AreaOC
                    .Variables("Perimeter") = CELL.PerimeterOC
                    .Variables("Circularity") = CELL.Circularity
                    .Variables("Elongation") = CELL.Elongation
                    .Variables("Length") = CELL.Length
                    .Variables("Width") = CELL.Width
                    .Variables("MGV") = CELL.MGV
                    .Variables("MGVp90") = CELL.MGV10max
                    .Variables("MGVp10") = CELL.MGV10min
                    .Variables("SBR") = CELL.SBR
                    .Variables("MGVbg") = CELL.MGVbg
                    ' Each additional image adds two variables named after it; for an image named
                    ' B they are MGV_in_B and GVp90_in_B.
                    For tct As Integer = 0 To CHN.ImgAddName.Count - 1
                        .Variables("MGV_in_" & CHN.ImgAddName(tct).ToString) = CELL.lAddMGV(tct)
                        .Variables("GVp90_in_" & CHN.ImgAddName(tct).ToString) = CELL.lAddMGV10max(tct)
                    Next

                    ' With And both operands are evaluated, and a cell outside the counting frame
                    ' fails the set whatever the expression says.
                    CELL.ValSet = CHN.exprSet.Evaluate() And CELL.ValCFR

                    ' NrOVL has one slot per channel, as LoadListOfCells sizes it. All slots are
                    ' zeroed here before the subset pass counts into them.
                    For nioc As Integer = 0 To lCHN.Count - 1
                        CELL.NrOVL(nioc) = 0
                    Next
                End With
            Next
        Next



        ' Channels run from last to first because a channel's subset test counts overlaps only
        ' with partner cells that passed their own subset. The default definitions from
        ' DoImageProcessing pair each channel only with channels after it, so going backwards
        ' makes each partner's ValSubSet final before it is read.
        For tmp_cur_chn_id As Integer = lCHN.Count - 1 To 0 Step -1
            With lCHN(tmp_cur_chn_id)
                System.Windows.Forms.Application.DoEvents()

                For DefOvlCount As Integer = 0 To .DefOvl.Count - 1
                    Dim tmp_ovl_def = .DefOvl(DefOvlCount)
                    ' Overlap counts go to slot own index + definition index + 1. With three
                    ' channels and the default definitions, channel 0's definitions to channels 1
                    ' and 2 use slots 1 and 2, and channel 1's definition to channel 2 uses slot
                    ' 2. So the slot is the partner channel's position.
                    For Each ovl In (From O In lOVL Where O.CHN_A_ID = .ID And O.CHN_B_ID = tmp_ovl_def.CHN_B_ID And O.Valid = True)
                        ' An overlap is counted only when the partner cell in channel B passed its
                        ' subset test.
                        If lCELL(ovl.CELL_B_id).ValSubSet = True Then
                            lCELL(ovl.CELL_A_id).NrOVL(tmp_cur_chn_id + DefOvlCount + 1) += 1
                        End If
                    Next
                Next
                System.Windows.Forms.Application.DoEvents()
                ' Cells outside the set are never in the subset. The rest are evaluated with the
                ' same measurements as the set pass plus the overlap counts.
                For Each CELL In (From C In lCELL Where C.CHNID_fk = .ID)
                    If CELL.ValSet = False Then
                        CELL.ValSubSet = False
                    Else
                        With .ContextSubSet
                            .Variables("Area") = CELL.AreaOC
                            .Variables("Perimeter") = CELL.PerimeterOC
                            .Variables("Circularity") = CELL.Circularity
                            .Variables("Elongation") = CELL.Elongation
                            .Variables("Length") = CELL.Length
                            .Variables("Width") = CELL.Width
                            .Variables("MGV") = CELL.MGV
                            .Variables("MGVp90") = CELL.MGV10max
                            .Variables("MGVp10") = CELL.MGV10min
                            .Variables("SBR") = CELL.SBR
                            .Variables("MGVbg") = CELL.MGVbg
                            For tct As Integer = 0 To lCHN(tmp_cur_chn_id).ImgAddName.Count - 1
                                .Variables("MGV_in_" & lCHN(tmp_cur_chn_id).ImgAddName(tct).ToString) = CELL.lAddMGV(tct)
                                .Variables("GVp90_in_" & lCHN(tmp_cur_chn_id).ImgAddName(tct).ToString) = CELL.lAddMGV10max(tct)
                            Next

                            ' Each overlap definition adds a count variable named after its
                            ' partner channel, for example Nr_B_Signals for a partner called B. It
                            ' holds the number of counted overlaps from the slot filled above.
                            For tct As Integer = 0 To lCHN(tmp_cur_chn_id).DefOvl.Count - 1
                                .Variables("Nr_" & lCHN(tmp_cur_chn_id).DefOvl(tct).CHN_B_Name.ToString & "_Signals") = CELL.NrOVL(tmp_cur_chn_id + tct + 1)
                            Next

                            CELL.ValSubSet = lCHN(tmp_cur_chn_id).exprSubSet.Evaluate() And CELL.ValCFR
                        End With
                    End If
                Next
                System.Windows.Forms.Application.DoEvents()
            End With
        Next

        Return result
    End Function

    Public Sub DoEFDreconstructionAndCellVolCalcualtion()
        CalculateEFDsForEachCell()
    End Sub

    Private Sub CalculateEFDsForEachCell()

        For Each C As CELL In lCELL

        Next
    End Sub

    ''' <summary>
    ''' Reads one FOV's cell file as written by SaveListOfCells: an Int32 count, then per cell the
    ''' stored fields in the same order and types, followed by an Int32 number of additional-value
    ''' pairs. FOV and sample keys come from the parameters, not the file. Shape values are derived
    ''' here, and NrOVL is sized by the current lCHN count, so channels must be loaded before cells.
    ''' With AppendObjectsToList False, the caller's list is replaced through ByRef.
    ''' </summary>
    Private Sub LoadListOfCells(ByRef lCells As List(Of CELL), myFOVID As Integer, mySMPID As Integer, FullFileName As String, AppendObjectsToList As Boolean)
        If Not AppendObjectsToList Then lCells = New List(Of CELL)
        Dim curCELL As CELL
        Dim rad, rA, rP As Double
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)

        ' The upper bound of a For loop is evaluated once, so the count is read from the stream
        ' before the first cell.
        For J As Integer = 0 To br.ReadInt32 - 1
            curCELL = New CELL
            curCELL.FOVID_fk = myFOVID
            curCELL.SMPID_fk = mySMPID
            curCELL.ID = br.ReadInt32
            curCELL.AreaOC = br.ReadSingle
            curCELL.CHNID_fk = br.ReadInt32
            curCELL.MGV = br.ReadSingle
            curCELL.MGV10max = br.ReadSingle
            curCELL.MGV10min = br.ReadSingle
            curCELL.MGVbg = br.ReadSingle
            curCELL.pBottom = br.ReadSingle
            curCELL.pCX = br.ReadSingle
            curCELL.pCY = br.ReadSingle
            curCELL.PerimeterOC = br.ReadSingle
            curCELL.pLeft = br.ReadSingle
            curCELL.pRight = br.ReadSingle
            curCELL.pTop = br.ReadSingle
            ' When the stored count is zero, the two additional-value lists are not created.
            Dim I As Integer = br.ReadInt32
            If I > 0 Then
                curCELL.lAddMGV = New List(Of Single)
                curCELL.lAddMGV10max = New List(Of Single)
                For c As Single = 0 To I - 1
                    curCELL.lAddMGV.Add(br.ReadSingle)
                    curCELL.lAddMGV10max.Add(br.ReadSingle)
                Next
            End If

            ' Length and width model the cell as two half circles of radius r joined by straight
            ' sides of length s. Area = πr² + 2rs and perimeter = 2πr + 2s give πr² - Pr + A = 0,
            ' whose smaller root is rA, with s = rP. Example r = 2, s = 6: P ≈ 24.57 and A ≈ 36.57
            ' give rad ≈ 144, rP = 6 and rA = 2, so Length is 10 and Width 4.
            rad = curCELL.PerimeterOC ^ 2 - 4 * Math.PI * curCELL.AreaOC  'radicant of the first term of p-q-equation
            If rad > 0 Then
                rP = Math.Sqrt(rad) / 2
                rA = (curCELL.PerimeterOC - Math.Sqrt(rad)) / (2 * Math.PI)
            Else
                rP = 0
                rA = Math.Sqrt(curCELL.AreaOC / Math.PI)
            End If
            curCELL.VolFpx = 0
            curCELL.Length = rP + rA * 2
            curCELL.Width = rA * 2
            ' Cells of at most one pixel get 1 x 1, so their Elongation becomes 1.
            If curCELL.AreaOC <= 1 Then
                curCELL.Length = 1
                curCELL.Width = 1
            End If
            curCELL.ValCFR = True
            curCELL.ValSet = False
            curCELL.ValSubSet = False

            ' Circularity is 1 for a perfect circle. The r = 2, s = 6 example gives about 459.5 /
            ' 603.5 ≈ 0.76 and an Elongation of 10 / 4 = 2.5.
            curCELL.Circularity = 4.0 * Math.PI * curCELL.AreaOC / (curCELL.PerimeterOC * curCELL.PerimeterOC)
            curCELL.Elongation = curCELL.Length / curCELL.Width
            ' Ratio of mean gray value to local background, e.g. 120 / 40 = 3.
            curCELL.SBR = curCELL.MGV / curCELL.MGVbg
            curCELL.NrOVL = New Integer(lCHN.Count - 1) {}
            lCells.Add(curCELL)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the cell file read by LoadListOfCells: count, then the stored fields in the exact
    ''' order and types the reader expects. Length, Width, Circularity, Elongation, SBR and the
    ''' validity flags are not written; they are recomputed or reset on load. FileMode.Create
    ''' overwrites an existing file.
    ''' </summary>
    Private Sub SaveListOfCells(ByRef lCells As List(Of CELL), FullFileName As String)
        Dim curCELL As CELL

        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)

        br.Write(lCells.Count)
        For J As Integer = 0 To lCells.Count - 1
            curCELL = lCells(J)
            br.Write(curCELL.ID)
            br.Write(curCELL.AreaOC)
            br.Write(curCELL.CHNID_fk)
            br.Write(curCELL.MGV)
            br.Write(curCELL.MGV10max)
            br.Write(curCELL.MGV10min)
            br.Write(curCELL.MGVbg)
            br.Write(curCELL.pBottom)
            br.Write(curCELL.pCX)
            br.Write(curCELL.pCY)
            br.Write(curCELL.PerimeterOC)
            br.Write(curCELL.pLeft)
            br.Write(curCELL.pRight)
            br.Write(curCELL.pTop)
            br.Write(curCELL.lAddMGV.Count)
            For c As Integer = 0 To curCELL.lAddMGV.Count - 1
                br.Write(curCELL.lAddMGV(c))
                br.Write(curCELL.lAddMGV10max(c))
            Next
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Overlap file layout: an Int32 count, then per overlap four Int32 IDs, the intersection area,
    ''' the smaller cell area and the Valid flag; LoadListOfOVLs reads the same order. The parameter
    ''' hides the lOVL property inside this method.
    ''' </summary>
    Private Sub SaveListOfOVLs(ByRef lOVL As List(Of OVL), FullFileName As String)
        Dim curOVL As OVL
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lOVL.Count)
        For J As Integer = 0 To lOVL.Count - 1
            curOVL = lOVL(J)
            br.Write(curOVL.CELL_A_id)
            br.Write(curOVL.CELL_B_id)
            br.Write(curOVL.CHN_A_ID)
            br.Write(curOVL.CHN_B_ID)
            br.Write(curOVL.IntersectArea)
            br.Write(curOVL.MaxArea)
            br.Write(curOVL.Valid)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' With AppendToList False, the caller's list variable is replaced through ByRef.
    ''' LoadDataSetFromFiles appends, collecting all FOVs' overlaps in one list.
    ''' </summary>
    Private Sub LoadListOfOVLs(ByRef lOVL As List(Of OVL), FullFileName As String, AppendToList As Boolean)
        If AppendToList = False Then lOVL = New List(Of OVL)
        Dim curOVL As OVL
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For J As Integer = 0 To br.ReadInt32 - 1
            curOVL = New OVL
            curOVL.CELL_A_id = br.ReadInt32
            curOVL.CELL_B_id = br.ReadInt32
            curOVL.CHN_A_ID = br.ReadInt32
            curOVL.CHN_B_ID = br.ReadInt32
            curOVL.IntersectArea = br.ReadSingle
            curOVL.MaxArea = br.ReadSingle
            curOVL.Valid = br.ReadBoolean
            lOVL.Add(curOVL)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Polygon file layout: an Int32 count, then per polygon the ID, channel, FOV and point count
    ''' as Int32, followed by X,Y Single pairs. The FOV read from the file overwrites the parameter
    ''' value assigned just before.
    ''' </summary>
    Private Sub LoadListOfPoly(ByRef lPoly As List(Of POLY), myFOVID As Integer, FullFileName As String, AppendObjectsToList As Boolean)
        If AppendObjectsToList = False Then lPoly = New List(Of POLY)
        Dim curPOLY As POLY
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For J As Integer = 0 To br.ReadInt32 - 1
            curPOLY = New POLY
            curPOLY.FOVID_FK = myFOVID
            curPOLY.ID = br.ReadInt32
            curPOLY.CHNID_FK = br.ReadInt32
            curPOLY.FOVID_FK = br.ReadInt32
            Dim P As Integer = br.ReadInt32
            ' A point count of 0 gives ReDim P(-1), which is an empty array.
            ReDim curPOLY.P(P - 1)
            For I As Integer = 0 To P - 1
                Dim tmp_x, tmp_y As Single
                tmp_x = br.ReadSingle
                tmp_y = br.ReadSingle
                curPOLY.P(I) = New PointF(tmp_x, tmp_y)
            Next
            lPoly.Add(curPOLY)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the layout LoadListOfPoly reads; P.Count counts the elements of the point array.
    ''' </summary>
    Private Sub SaveListOfPoly(ByRef lPoly As List(Of POLY), FullFileName As String)
        Dim curPOLY As POLY
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lPoly.Count)
        For J As Integer = 0 To lPoly.Count - 1
            curPOLY = lPoly(J)
            br.Write(curPOLY.ID)
            br.Write(curPOLY.CHNID_FK)
            br.Write(curPOLY.FOVID_FK)
            br.Write(curPOLY.P.Count)
            For I As Integer = 0 To curPOLY.P.Count - 1
                br.Write(curPOLY.P(I).X)
                br.Write(curPOLY.P(I).Y)
            Next
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub
    ''' <summary>
    ''' FOV file layout: an Int32 FOV count and an Int32 slot count, then per FOV that many
    ''' exposure/extension pairs followed by the scalar fields. The slot count is taken from the
    ''' first FOV and applied to all of them, and LoadListOfFOV sizes every FOV's arrays from it.
    ''' </summary>
    Private Sub SaveListOfFOV(ByRef lFOV As List(Of FOV), FullFileName As String)
        Dim curFOV As FOV
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lFOV.Count)
        Dim MXI As Integer = lFOV(0).ET.Count '!!! ATT: ET and Ext not eq size to lCHN; diffrent area size of es is mightbe in case of missing images in file names important
        br.Write(MXI)
        For J As Integer = 0 To lFOV.Count - 1
            curFOV = lFOV(J)
            For I As Integer = 0 To MXI - 1
                br.Write(curFOV.ET(I))
                ' BinaryWriter.Write(String) rejects Nothing, so a missing extension is stored,
                ' and left in the FOV, as an empty string.
                If IsNothing(curFOV.Ext(I)) Then curFOV.Ext(I) = ""
                br.Write(curFOV.Ext(I))
            Next
            br.Write(curFOV.FOVNr)
            br.Write(curFOV.ID)
            br.Write(curFOV.NrCHNimgs)
            br.Write(curFOV.SelAI)
            br.Write(curFOV.SelectionByUser)
            br.Write(curFOV.SelUSR)
            br.Write(curFOV.SMPID_fk)
            br.Write(curFOV.SMPNr_fk)
            br.Write(curFOV.strFOVNr)
            br.Write(curFOV.ImgWidth)
            br.Write(curFOV.ImgHeight)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Always starts a new list. Every FOV gets ET and Ext arrays of the single slot count stored
    ''' after the FOV count.
    ''' </summary>
    Private Sub LoadListOfFOV(ByRef lFOV As List(Of FOV), FullFileName As String)
        lFOV = New List(Of FOV)
        Dim curFOV As FOV
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        Dim C As Integer = br.ReadInt32
        Dim I As Integer = br.ReadInt32
        For J As Integer = 0 To C - 1
            curFOV = New FOV
            ReDim curFOV.ET(I - 1)
            ReDim curFOV.Ext(I - 1)
            For B As Integer = 0 To I - 1
                curFOV.ET(B) = br.ReadInt32
                curFOV.Ext(B) = br.ReadString
            Next
            curFOV.FOVNr = br.ReadInt32
            curFOV.ID = br.ReadInt32
            curFOV.NrCHNimgs = br.ReadInt32
            curFOV.SelAI = br.ReadBoolean
            curFOV.SelectionByUser = br.ReadBoolean
            curFOV.SelUSR = br.ReadBoolean
            curFOV.SMPID_fk = br.ReadInt32
            curFOV.SMPNr_fk = br.ReadInt32
            curFOV.strFOVNr = br.ReadString
            curFOV.ImgWidth = br.ReadInt32
            curFOV.ImgHeight = br.ReadInt32
            lFOV.Add(curFOV)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Sample file: a count, then per sample its fields and the tree color as one ARGB Int32, read
    ''' back in the same order by LoadListOfSMP.
    ''' </summary>
    Private Sub SaveListOfSMP(ByRef lSMP As List(Of SMP), FullFileName As String)
        Dim curSMP As SMP
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lSMP.Count)
        For J As Integer = 0 To lSMP.Count - 1
            curSMP = lSMP(J)
            br.Write(curSMP.ID)
            br.Write(curSMP.Name)
            br.Write(curSMP.NrFOVs)
            br.Write(curSMP.NrSelFOVs)
            br.Write(curSMP.SelAI)
            br.Write(curSMP.SelUSR)
            br.Write(curSMP.SMPNr)
            br.Write(curSMP.strSMPNr)
            br.Write(curSMP.TreeColor.ToArgb)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    Private Sub LoadListOfSMP(ByRef lSMP As List(Of SMP), FullFileName As String)
        Dim curSMP As SMP
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        Dim C As Integer = br.ReadInt32
        lSMP = New List(Of SMP)
        For J As Integer = 0 To C - 1
            curSMP = New SMP
            curSMP.ID = br.ReadInt32
            curSMP.Name = br.ReadString
            curSMP.NrFOVs = br.ReadInt32
            curSMP.NrSelFOVs = br.ReadInt32
            curSMP.SelAI = br.ReadBoolean
            curSMP.SelUSR = br.ReadBoolean
            curSMP.SMPNr = br.ReadInt32
            curSMP.strSMPNr = br.ReadString
            curSMP.TreeColor = New Color
            curSMP.TreeColor = Color.FromArgb(br.ReadInt32)
            lSMP.Add(curSMP)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the channel file read by LoadListOfCHN. Before writing, Description is rebuilt as
    ''' text from the channel's processing Method settings, so the file records the parameters used;
    ''' the Method object itself is not stored. Empty set and subset definitions are written as the
    ''' word empty, which LoadListOfCHN turns back into an empty string.
    ''' </summary>
    Private Sub SaveListOfCHN(ByRef lCHN As List(Of CHN), FullFileName As String)
        Dim curCHN As CHN
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lCHN.Count)
        For J As Integer = 0 To lCHN.Count - 1
            curCHN = lCHN(J)

            br.Write(curCHN.Color.ToArgb)
            curCHN.Description = "Method_Name:" & curCHN.Method.IPM_Name &
                                " Pre_Invert:" & curCHN.Method.Pre_Invert.ToString &
                                " Pre_Lowpass:" & curCHN.Method.Pre_Lowpass.ToString &
                                " Pre_Lowpass_Kernel:" & curCHN.Method.Pre_LowpassKernelSize &
                                " Pre_Lowpass_Iterations:" & curCHN.Method.Pre_LowpassIterations.ToString &
                                " Seg_Fixed:" & curCHN.Method.Seg_ThresholdFixed.ToString &
                                " Seg_Fixed_Threshold:" & curCHN.Method.Seg_ThresholdFixedOffset.ToString &
                                " Seg_Dynamic:" & curCHN.Method.Seg_ThresholdDyanmic.ToString &
                                " Seg_Dynamic_Kernel:" & curCHN.Method.Seg_ThresholdDynamicKernelSize.ToString &
                                " Seg_Dynamic_Offset:" & curCHN.Method.Seg_ThersholdDynamicOffset.ToString &
                                " Seg_UseBinaryMaskImage:" & curCHN.Method.Seg_UseBinaryMaskImage.ToString &
                                " Seg_LocalMaxima:" & curCHN.Method.Seg_LocalMaxima.ToString &
                                " Seg_ThresholdLocalMaxima:" & curCHN.Method.Seg_ThresholdLocalMaxima.ToString &
                                " Seg_ToleranceLocalMaxima:" & curCHN.Method.Seg_ToleranceLocalMaxima.ToString &
                                " Post_RemoveRegions:" & curCHN.Method.Post_RemoveRegions.ToString &
                                " Post_RemoveRegions_Min:" & curCHN.Method.Post_RemoveRegionsMin.ToString &
                                " Post_RemoveRegions_Max:" & curCHN.Method.Post_RemoveRegionsMax.ToString &
                                " Post_FillHoles:" & curCHN.Method.Post_FillHoles.ToString &
                                " Post_Dilate:" & curCHN.Method.Post_Dilate.ToString &
                                " Post_Dilate_Iterations:" & curCHN.Method.Post_DilateIterations.ToString
            br.Write(curCHN.Description)
            br.Write(curCHN.FileName)
            br.Write(curCHN.ID)
            br.Write(curCHN.IDold)
            br.Write(curCHN.ImgBinName)
            br.Write(curCHN.ImgBinID)
            br.Write(curCHN.ImgRefName)
            br.Write(curCHN.ImgRefID)
            br.Write(curCHN.UsrName)
            If curCHN.DefSet = "" Then br.Write("empty") Else br.Write(curCHN.DefSet)
            If curCHN.DefSubSet = "" Then br.Write("empty") Else br.Write(curCHN.DefSubSet)
            Dim C As Integer = curCHN.DefOvl.Count
            br.Write(C)
            For I As Integer = 0 To C - 1
                br.Write(curCHN.DefOvl(I).CHN_A_ID)
                br.Write(curCHN.DefOvl(I).CHN_B_ID)
                br.Write(curCHN.DefOvl(I).Definition)
            Next
            Dim X As Integer = curCHN.ImgAddName.Count
            br.Write(X)
            For I As Integer = 0 To X - 1
                br.Write(curCHN.ImgAddName(I))
            Next
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Same layout as SaveListOfCHN, but Description is written as it stands instead of being
    ''' rebuilt from Method. LoadListOfCHN reads Description from the file and reads no Method, so
    ''' this variant is the one used when saving a loaded dataset.
    ''' </summary>
    Private Sub SaveListOfCHNfinal(ByRef lCHN As List(Of CHN), FullFileName As String)
        Dim curCHN As CHN
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lCHN.Count)
        For J As Integer = 0 To lCHN.Count - 1
            curCHN = lCHN(J)
            br.Write(curCHN.Color.ToArgb)
            br.Write(curCHN.Description)
            br.Write(curCHN.FileName)
            br.Write(curCHN.ID)
            br.Write(curCHN.IDold)
            br.Write(curCHN.ImgBinName)
            br.Write(curCHN.ImgBinID)
            br.Write(curCHN.ImgRefName)
            br.Write(curCHN.ImgRefID)
            br.Write(curCHN.UsrName)
            If curCHN.DefSet = "" Then br.Write("empty") Else br.Write(curCHN.DefSet)
            If curCHN.DefSubSet = "" Then br.Write("empty") Else br.Write(curCHN.DefSubSet)
            Dim C As Integer = curCHN.DefOvl.Count
            br.Write(C)
            For I As Integer = 0 To C - 1
                br.Write(curCHN.DefOvl(I).CHN_A_ID)
                br.Write(curCHN.DefOvl(I).CHN_B_ID)
                br.Write(curCHN.DefOvl(I).Definition)
            Next
            Dim X As Integer = curCHN.ImgAddName.Count
            br.Write(X)
            For I As Integer = 0 To X - 1
                br.Write(curCHN.ImgAddName(I))
            Next
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub


    ''' <summary>
    ''' Reads the marker file: a count, then per marker the ID, name, description, two flags, shape
    ''' as Int32 and color as four bytes in A, R, G, B order. Markers are appended to the list
    ''' passed in.
    ''' </summary>
    Private Sub LoadListOfMarker(ByRef lMarker As List(Of Marker), FullFileName As String)
        Dim curMarker As Marker
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For I As Integer = 0 To br.ReadInt32 - 1
            curMarker = New Marker
            curMarker.ID = br.ReadInt32
            curMarker.Name = br.ReadString
            curMarker.Description = br.ReadString
            curMarker.Filled = br.ReadBoolean
            curMarker.Visible = br.ReadBoolean
            curMarker.Shape = br.ReadInt32
            Dim A As Byte = br.ReadByte
            Dim R As Byte = br.ReadByte
            Dim G As Byte = br.ReadByte
            Dim B As Byte = br.ReadByte
            curMarker.Color = Color.FromArgb(A, R, G, B)
            lMarker.Add(curMarker)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    Private Sub SaveListOfMarker(ByRef lMarker As List(Of Marker), FullFileName As String)
        Dim curMarker As Marker
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lMarker.Count)
        For I As Integer = 0 To lMarker.Count - 1
            curMarker = lMarker(I)
            br.Write(curMarker.ID)
            br.Write(curMarker.Name)
            br.Write(curMarker.Description)
            br.Write(curMarker.Filled)
            br.Write(curMarker.Visible)
            ' Shape is written as Int32 because LoadListOfMarker reads it with ReadInt32.
            br.Write(CInt(curMarker.Shape))
            br.Write(curMarker.Color.A)
            br.Write(curMarker.Color.R)
            br.Write(curMarker.Color.G)
            br.Write(curMarker.Color.B)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Mark file: a count, then five Int32 per mark (sample, FOV, marker, X, Y). Marks are appended
    ''' to the list passed in.
    ''' </summary>
    Private Sub LoadListOfMark(ByRef lMark As List(Of Mark), FullFileName As String)
        Dim curMark As Mark
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For I As Integer = 0 To br.ReadInt32 - 1
            curMark = New Mark
            curMark.SMPID_fk = br.ReadInt32
            curMark.FOVID_fk = br.ReadInt32
            curMark.MarkerID_fk = br.ReadInt32
            curMark.X = br.ReadInt32
            curMark.Y = br.ReadInt32
            lMark.Add(curMark)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    Private Sub SaveListOfMark(ByRef lMark As List(Of Mark), FullFileName As String)
        Dim curMark As Mark
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lMark.Count)
        For I As Integer = 0 To lMark.Count - 1
            curMark = lMark(I)
            br.Write(curMark.SMPID_fk)
            br.Write(curMark.FOVID_fk)
            br.Write(curMark.MarkerID_fk)
            br.Write(curMark.X)
            br.Write(curMark.Y)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' ROI display settings: three flags, the line width, the color as A, R, G, B bytes, then a
    ''' counted list of category strings. The categories list is always replaced.
    ''' </summary>
    Private Sub LoadROIinfo(ByRef ROIinfo As ROIinfo, FullFileName As String)
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        ROIinfo.ShowRoi = br.ReadBoolean
        ROIinfo.ShowName = br.ReadBoolean
        ROIinfo.ShowCat = br.ReadBoolean
        ROIinfo.LineWidthPx = br.ReadInt32
        Dim A As Byte = br.ReadByte
        Dim R As Byte = br.ReadByte
        Dim G As Byte = br.ReadByte
        Dim B As Byte = br.ReadByte
        ROIinfo.Color = Color.FromArgb(A, R, G, B)
        Dim I As Integer = br.ReadInt32
        ROIinfo.Categories = New List(Of String)
        For i1 As Integer = 0 To I - 1
            ROIinfo.Categories.Add(br.ReadString)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the layout LoadROIinfo reads; the parameter name hides the ROIinfo type inside this
    ''' method.
    ''' </summary>
    Private Sub SaveROIinfo(ByRef ROIinfo As ROIinfo, FullFileName As String)
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(ROIinfo.ShowRoi)
        br.Write(ROIinfo.ShowName)
        br.Write(ROIinfo.ShowCat)
        br.Write(ROIinfo.LineWidthPx)
        br.Write(ROIinfo.Color.A)
        br.Write(ROIinfo.Color.R)
        br.Write(ROIinfo.Color.G)
        br.Write(ROIinfo.Color.B)
        br.Write(ROIinfo.Categories.Count)
        For i As Integer = 0 To ROIinfo.Categories.Count - 1
            br.Write(ROIinfo.Categories(i))
        Next

        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub
    ''' <summary>
    ''' ROI file: a count, then per ROI its point count and X,Y pairs before the remaining fields.
    ''' LoadListOfROI reads pTop through pRight as Int32, so the types of those fields must match.
    ''' </summary>
    Private Sub SaveListOfROI(ByRef lROI As List(Of ROI), FullFileName As String)
        Dim curROI As ROI
        Dim P As Integer
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        br.Write(lROI.Count)
        For J As Integer = 0 To lROI.Count - 1
            curROI = lROI(J)
            P = curROI.P.Count
            br.Write(P)
            For I As Integer = 0 To P - 1
                br.Write(curROI.P(I).X)
                br.Write(curROI.P(I).Y)
            Next
            br.Write(curROI.ID)
            br.Write(curROI.FOVID_fk)
            br.Write(curROI.Name)
            br.Write(curROI.SampleName)
            br.Write(curROI.Category)
            br.Write(curROI.Area)
            br.Write(curROI.Perimeter)
            br.Write(curROI.Length)
            br.Write(curROI.Width)
            br.Write(curROI.Circlularity)
            br.Write(curROI.MGVs)
            br.Write(curROI.Max10PercMGVs)
            br.Write(curROI.Min10PercMGVs)
            br.Write(curROI.Valid)
            br.Write(curROI.deleted)
            br.Write(curROI.pTop)
            br.Write(curROI.pBottom)
            br.Write(curROI.pLeft)
            br.Write(curROI.pRight)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Appends to the list passed in. Each ROI's point array is sized from its stored count before
    ''' the points are read.
    ''' </summary>
    Private Sub LoadListOfROI(ByRef lROI As List(Of ROI), FullFileName As String)
        Dim curROI As ROI
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For J As Integer = 0 To br.ReadInt32 - 1
            Dim P As Integer = br.ReadInt32
            curROI = New ROI
            ReDim curROI.P(P - 1)
            For I As Integer = 0 To P - 1
                Dim tmp_x, tmp_y As Single
                tmp_x = br.ReadSingle
                tmp_y = br.ReadSingle
                curROI.P(I) = New PointF(tmp_x, tmp_y)
            Next
            curROI.ID = br.ReadInt32
            curROI.FOVID_fk = br.ReadInt32
            curROI.Name = br.ReadString
            curROI.SampleName = br.ReadString
            curROI.Category = br.ReadString
            curROI.Area = br.ReadSingle
            curROI.Perimeter = br.ReadSingle
            curROI.Length = br.ReadSingle
            curROI.Width = br.ReadSingle
            curROI.Circlularity = br.ReadSingle
            curROI.MGVs = br.ReadString
            curROI.Max10PercMGVs = br.ReadString
            curROI.Min10PercMGVs = br.ReadString
            curROI.Valid = br.ReadBoolean
            curROI.deleted = br.ReadBoolean
            curROI.pTop = br.ReadInt32
            curROI.pBottom = br.ReadInt32
            curROI.pLeft = br.ReadInt32
            curROI.pRight = br.ReadInt32
            lROI.Add(curROI)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Appends to the list passed in. Overlap definitions are read with their channel IDs and text
    ''' only; CHN_A_Name and CHN_B_Name are filled in afterwards by LoadDataSetFromFiles.
    ''' </summary>
    Public Sub LoadListOfCHN(ByRef lCHN As List(Of CHN), FullFileName As String)
        Dim curCHN As CHN
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        For J As Integer = 0 To br.ReadInt32 - 1
            curCHN = New CHN
            curCHN.Color = Drawing.Color.FromArgb(br.ReadInt32)
            curCHN.Description = br.ReadString
            curCHN.FileName = br.ReadString
            curCHN.ID = br.ReadInt32
            curCHN.IDold = br.ReadInt32
            curCHN.ImgBinName = br.ReadString
            curCHN.ImgBinID = br.ReadInt32
            curCHN.ImgRefName = br.ReadString
            curCHN.ImgRefID = br.ReadInt32
            curCHN.UsrName = br.ReadString
            curCHN.DefSet = br.ReadString
            If curCHN.DefSet = "empty" Then curCHN.DefSet = ""
            curCHN.DefSubSet = br.ReadString
            If curCHN.DefSubSet = "empty" Then curCHN.DefSubSet = ""
            Dim C As Integer = br.ReadInt32
            curCHN.DefOvl = New List(Of OVLDefinition)
            Dim curOVL As OVLDefinition
            For I As Integer = 0 To C - 1
                curOVL = New OVLDefinition
                curOVL.CHN_A_ID = br.ReadInt32
                curOVL.CHN_B_ID = br.ReadInt32
                curOVL.Definition = br.ReadString
                curCHN.DefOvl.Add(curOVL)
            Next
            Dim X As Integer = br.ReadInt32
            curCHN.ImgAddName = New List(Of String)
            For I As Integer = 0 To X - 1
                curCHN.ImgAddName.Add(br.ReadString)
            Next
            lCHN.Add(curCHN)
        Next
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    Private Sub SaveMyDataToIMFile(ByRef FullFileName As String)
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Create)
        Dim br As New IO.BinaryWriter(fs)
        ' The field order must match LoadMyDataFromIMFile, and GetMetadataVersionDate reads only
        ' this first string. Both dates are written with the current culture's ToString. A loaded
        ' data set keeps its creation date.
        br.Write(VersionDate.ToString)
        br.Write(If(DateOfCreation = Nothing, Today, DateOfCreation).ToString)
        br.Write(ValString)
        br.Write(NameOfUser)
        br.Write(CF_offset_Right)
        br.Write(CF_offset_Left)
        br.Write(CF_offset_Top)
        br.Write(CF_offset_Bottom)
        br.Write(CF_enabled)
        br.Write(CF_show)
        br.Close()
        fs.Close()
        fs.Dispose()
    End Sub

    ''' <summary>
    ''' Reads only the first string and parses it with the current culture. A missing string, or a
    ''' date the culture cannot parse, yields 1 January 2000, which LoadDataSetFromFiles then
    ''' compares with the compatibility date. The file is opened outside the Try, so a missing file
    ''' throws to the caller.
    ''' </summary>
    Private Function GetMetadataVersionDate(ByRef FullFileName As String) As DateTime
        Dim TD As String
        Dim FDV As Date
        FDV = New Date
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)

        Try
            TD = br.ReadString
            FDV = DateTime.Parse(TD)
        Catch ex As Exception
            FDV = New DateTime(2000, 1, 1, 0, 0, 0)
        End Try
        br.Close()
        fs.Close()
        fs.Dispose()
        Return FDV
    End Function


    ''' <summary>
    ''' Compares the culture settings stored beside the metadata file with the current ones. If the
    ''' user agrees, it switches the current thread to a culture rebuilt from the stored values.
    ''' LoadDataSetFromFiles calls it first because the metadata dates are written and parsed with
    ''' the current culture. Without the culture file nothing happens, and On Error GoTo makes any
    ''' error, such as an unknown stored culture name, end the method silently.
    ''' </summary>
    Private Sub LoadAndCompareCulture(ByRef FullFileName As String)
        Dim myCulture As CultureInfo = CultureInfo.CurrentCulture
        Dim myUICulture As CultureInfo = CultureInfo.CurrentUICulture
        Dim ErrorMessage As String
        On Error GoTo PROC_ERROR
        If System.IO.File.Exists(IO.Path.GetDirectoryName(FullFileName) & "\" & "_UsedCulture.DAT") Then
            Dim tmp_LoadedCulture(14) As String
            For J As Integer = 0 To 13
                tmp_LoadedCulture(J) = "empty"
            Next
            Dim stmp_Load As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(IO.Path.GetDirectoryName(FullFileName) & "\" & "_UsedCulture.DAT")
            Dim J3 As Integer = 0
            Do While stmp_Load.Peek() >= 0
                ' Lines after the fourteenth are read and dropped.
                If J3 < 14 Then tmp_LoadedCulture(J3) = stmp_Load.ReadLine()
                J3 += 1
                System.Windows.Forms.Application.DoEvents()
            Loop
            stmp_Load.Close()

            Dim ChangeCulture As Boolean = False
            ' ErrorMessage starts as Nothing, which &= treats as an empty string, so each mismatch
            ' appends one line.
            If tmp_LoadedCulture(2) <> myCulture.Name Then
                ChangeCulture = True
                ErrorMessage &= "System culture at meta data file is '" & tmp_LoadedCulture(2) & "'  at your computer it is '" & myCulture.Name & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(3) <> myCulture.DateTimeFormat.DateSeparator Then
                ChangeCulture = True
                ErrorMessage &= "System date separator at meta data file is '" & tmp_LoadedCulture(3) & "'  at your computer it is '" & myCulture.DateTimeFormat.DateSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(4) <> myCulture.DateTimeFormat.ShortDatePattern Then
                ChangeCulture = True
                ErrorMessage &= "System date patern at meta data file is '" & tmp_LoadedCulture(4) & "'  at your computer it is '" & myCulture.DateTimeFormat.ShortDatePattern & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(5) <> myCulture.NumberFormat.NumberDecimalSeparator Then
                ChangeCulture = True
                ErrorMessage &= "System decimal separator at meta data file is '" & tmp_LoadedCulture(5) & "'  at your computer it is '" & myCulture.NumberFormat.NumberDecimalSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(6) <> myCulture.NumberFormat.NumberGroupSeparator Then
                ChangeCulture = True
                ErrorMessage &= "System group separator at meta data file is '" & tmp_LoadedCulture(6) & "'  at your computer it is '" & myCulture.NumberFormat.NumberGroupSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(7) <> myCulture.TextInfo.ListSeparator Then
                ChangeCulture = True
                ErrorMessage &= "System list separator at meta data file is '" & tmp_LoadedCulture(7) & "' at your computer it is '" & myCulture.TextInfo.ListSeparator & "'" & vbNewLine
            End If


            If tmp_LoadedCulture(8) <> myUICulture.Name Then
                ChangeCulture = True
                ErrorMessage &= "User culture at meta data file is '" & tmp_LoadedCulture(8) & "'  at your computer it is '" & myUICulture.Name & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(9) <> myUICulture.DateTimeFormat.DateSeparator Then
                ChangeCulture = True
                ErrorMessage &= "User date separator at meta data file is '" & tmp_LoadedCulture(9) & "'  at your computer it is '" & myUICulture.DateTimeFormat.DateSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(10) <> myUICulture.DateTimeFormat.ShortDatePattern Then
                ChangeCulture = True
                ErrorMessage &= "User date patern at meta data file is '" & tmp_LoadedCulture(10) & "'  at your computer it is '" & myUICulture.DateTimeFormat.ShortDatePattern & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(11) <> myUICulture.NumberFormat.NumberDecimalSeparator Then
                ChangeCulture = True
                ErrorMessage &= "User decimal separator at meta data file is '" & tmp_LoadedCulture(11) & "'  at your computer it is '" & myUICulture.NumberFormat.NumberDecimalSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(12) <> myUICulture.NumberFormat.NumberGroupSeparator Then
                ChangeCulture = True
                ErrorMessage &= "User group separator at meta data file is '" & tmp_LoadedCulture(12) & "'  at your computer it is '" & myUICulture.NumberFormat.NumberGroupSeparator & "'" & vbNewLine
            End If
            If tmp_LoadedCulture(13) <> myUICulture.TextInfo.ListSeparator Then
                ChangeCulture = True
                ErrorMessage &= "User list separator at meta data file is '" & tmp_LoadedCulture(13) & "'  at your computer it is '" & myUICulture.TextInfo.ListSeparator & "'" & vbNewLine
            End If

            If ChangeCulture Then

                ErrorMessage = "The culture under which the meta data file has been created seems to be different from your current computer settings!" & vbNewLine & vbNewLine &
                    "In particular the following regional settings are not matching: " & vbNewLine & ErrorMessage &
                    vbNewLine & "In order to work with this meta data file it is needed to change the regional settings of your computer or run ACMEtool temporary under a different culture." & vbNewLine & vbNewLine &
                    "Shall the current ACMEtool session change its culture to match the meta data style?"

                If MsgBox(ErrorMessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    ' New cultures are built from the stored names and then get the stored
                    ' separators and patterns, so the session matches the file even where those
                    ' were customized.
                    Dim Cd1 As New CultureInfo(tmp_LoadedCulture(2))
                    Dim Cdu1 As New CultureInfo(tmp_LoadedCulture(8))
                    Cd1.DateTimeFormat.DateSeparator = tmp_LoadedCulture(3)
                    Cd1.DateTimeFormat.ShortDatePattern = tmp_LoadedCulture(4)
                    Cd1.NumberFormat.NumberDecimalSeparator = tmp_LoadedCulture(5)
                    Cd1.NumberFormat.NumberGroupSeparator = tmp_LoadedCulture(6)
                    Cd1.TextInfo.ListSeparator = tmp_LoadedCulture(7)

                    Cdu1.DateTimeFormat.DateSeparator = tmp_LoadedCulture(9)
                    Cdu1.DateTimeFormat.ShortDatePattern = tmp_LoadedCulture(10)
                    Cdu1.NumberFormat.NumberDecimalSeparator = tmp_LoadedCulture(11)
                    Cdu1.NumberFormat.NumberGroupSeparator = tmp_LoadedCulture(12)
                    Cdu1.TextInfo.ListSeparator = tmp_LoadedCulture(13)


                    ' Only the current thread's cultures change; the operating system settings
                    ' stay as they are.
                    Thread.CurrentThread.CurrentCulture = Cd1
                    Thread.CurrentThread.CurrentUICulture = Cdu1

                    MsgBox("ACMEtools culture has been temporary changed!" & vbNewLine & vbNewLine &
                           "ACMEtool handles date and number formats different from the rest of your computer now!" & vbNewLine & vbNewLine &
                           "If you copy and paste data from ACMEtool to other applications it might be interpreted wrongly!")

                    ' Leaves a visible note about the switched culture on the start form.
                    frmStart.txtValidation.Text &= vbNewLine & "!!! ACMEtools culture has been temporary changed !!!"

                End If

            End If
        End If

PROC_ERROR:
    End Sub

    ''' <summary>
    ''' Writes two explanatory lines and then twelve values: six for the current culture and six for
    ''' the UI culture, in the order LoadAndCompareCulture expects at slots 2 to 13. A write failure
    ''' only shows a message.
    ''' </summary>
    Private Sub SaveUsedCulture(ByRef FullFileName As String)
        Dim myCulture As CultureInfo = CultureInfo.CurrentCulture
        Dim myUICulture As CultureInfo = CultureInfo.CurrentUICulture
        Dim Writer As IO.StreamWriter
        Try
            Writer = My.Computer.FileSystem.OpenTextFileWriter(FullFileName, False)
            Writer.WriteLine("This file saves the system and user culture used at meta data creation, enabeling ACMEtool to handle the corresponding meta data on systems with diffrent culture settings.")
            Writer.WriteLine("The following lines holding the information for: System culture, System date separator, System date pattern, System decimal separator, System number group separator, System list separator, User culture, User date separator, User date pattern, User decimal separator, User number group separator, User list separator")
            Writer.WriteLine(myCulture.Name)
            Writer.WriteLine(myCulture.DateTimeFormat.DateSeparator)
            Writer.WriteLine(myCulture.DateTimeFormat.ShortDatePattern)
            Writer.WriteLine(myCulture.NumberFormat.NumberDecimalSeparator)
            Writer.WriteLine(myCulture.NumberFormat.NumberGroupSeparator)
            Writer.WriteLine(myCulture.TextInfo.ListSeparator)
            Writer.WriteLine(myUICulture.Name)
            Writer.WriteLine(myUICulture.DateTimeFormat.DateSeparator)
            Writer.WriteLine(myUICulture.DateTimeFormat.ShortDatePattern)
            Writer.WriteLine(myUICulture.NumberFormat.NumberDecimalSeparator)
            Writer.WriteLine(myUICulture.NumberFormat.NumberGroupSeparator)
            Writer.WriteLine(myUICulture.TextInfo.ListSeparator)
            Writer.Close()
        Catch Ex As Exception
            MsgBox("ERROR: Can not write to file '_UsedCulture.txt'" & vbNewLine & vbNewLine & Ex.Message & vbNewLine & Ex.Source)
        End Try
    End Sub


    Private Sub LoadMyDataFromIMFile(ByRef FullFileName As String)
        Dim fs As New IO.FileStream(FullFileName, IO.FileMode.Open)
        Dim br As New IO.BinaryReader(fs)
        ' An unparseable version date throws to the caller, once the file is closed.
        On Error GoTo VersionUnreadable
        DateOfVersion = DateTime.Parse(br.ReadString)
        ' From here on, any failing read skips to the next statement. A shorter file or an
        ' unparseable creation date therefore leaves the remaining properties at their current
        ' values.
        On Error Resume Next
        DateOfCreation = DateTime.Parse(br.ReadString)
        ValString = br.ReadString
        NameOfUser = br.ReadString
        CF_offset_Right = br.ReadInt32
        CF_offset_Left = br.ReadInt32
        CF_offset_Top = br.ReadInt32
        CF_offset_Bottom = br.ReadInt32
        CF_enabled = br.ReadBoolean
        CF_show = br.ReadBoolean
        br.Close()
        fs.Close()
        fs.Dispose()
        Exit Sub
VersionUnreadable:
        fs.Close()
        Throw Err.GetException()
    End Sub

    ''' <summary>
    ''' Segments every selected FOV of every selected sample with each channel's method and writes a
    ''' dataset folder. Per FOV it writes a polygon, cell and overlap file; afterwards it writes the
    ''' sample, FOV and channel lists, the metadata file and the culture file. Overlaps are found
    ''' per channel pair by a bounding-box test followed by a polygon intersection. Returns True
    ''' only when all FOVs are finished; missing channels, duplicate names, a cancelled dialog,
    ''' folder failure or cancelling return False.
    ''' </summary>
    Public Function DoImageProcessing() As Boolean
        Dim result As Boolean = False

        RaiseEvent UpdateTitle("Calculating time of duration ...")
        RaiseEvent UpdateReport("Starting image processing... " & vbNewLine)
        System.Windows.Forms.Application.DoEvents()

        Dim sFOV As Integer, CurFOV As FOV, CurSMP As SMP, tmp_CurCHN As CHN
        If lCHNip.Count <= 0 Then
            MsgBox("Specify the channels for image analysis first!")
            Exit Function
        End If


        ' Counts ordered pairs of different channels with equal UsrName, so two channels named
        ' alike give 2. Any nonzero count stops processing.
        Dim nStdCHs As Integer = 0
        For nStdCHs1 As Integer = 0 To lCHNip.Count - 1
            For nStdCHs2 As Integer = 0 To lCHNip.Count - 1
                If nStdCHs1 <> nStdCHs2 Then
                    If lCHNip(nStdCHs1).UsrName = lCHNip(nStdCHs2).UsrName Then
                        nStdCHs += 1
                    End If
                End If
            Next
        Next
        If nStdCHs > 0 Then
            MsgBox("Some channels do have the same names! This is not allowed! Would you call all your chlidren the same? Change the names!")
            Exit Function
        End If

        Dim nStdCH As Integer = lCHN.Count
        Dim CurCH As Integer = lCHNip.Count

        ' lFOVip is filled sample by sample in lSMPip order, keeping lFOV order within a sample.
        ' That order numbers the FOV files and, after reloading, becomes the FOV IDs.
        lSMPip = New List(Of SMP)
        lFOVip = New List(Of FOV)
        For cCurSMP As Integer = 0 To lSMP.Count - 1
            If lSMP(cCurSMP).SelUSR Then
                lSMPip.Add(lSMP(cCurSMP))
            End If
        Next

        For cCurSMP As Integer = 0 To lSMPip.Count - 1
            For cFOV As Integer = 0 To lFOV.Count - 1
                CurFOV = lFOV(cFOV)
                If CurFOV.SMPID_fk = lSMPip(cCurSMP).ID Then
                    If CurFOV.SelUSR Then
                        lFOVip.Add(CurFOV)
                    End If
                End If
            Next
        Next

        Dim IProc As New ImageProcessing

        Dim myDEBUG_SaveFileDialog As New SaveFileDialog
        myDEBUG_SaveFileDialog.InitialDirectory = _DirImages
        myDEBUG_SaveFileDialog.Filter = "metadatafile (*.IM3)|*.IM3"

        ' The chosen file name names both the metadata folder inside DirImages and the metadata
        ' file inside that folder: choosing run.IM3 gives DirImages\run.IM3\run.IM3.
        If myDEBUG_SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim myMetadataFI As New IO.FileInfo(myDEBUG_SaveFileDialog.FileName)
            DirMetadata = Path.Combine(DirImages, myMetadataFI.Name)
            Try
                IO.Directory.CreateDirectory(DirMetadata)
            Catch ex As Exception
                MsgBox("could not create " & DirMetadata & vbNewLine & ex.Message.ToString)
                Exit Function
            End Try

            Dim ImgFullPathDycRef As String = ""
            Dim ImgFullPathtmp_ChnAdd As New List(Of String)
            Dim ImgFullPaththrBin As String = ""

            ' Cell IDs keep counting across all FOVs and channels, so they are unique in the
            ' dataset. Once the FOV files are loaded back in order, each ID equals the cell's
            ' position in lCELL. Polygons share the ID of their cell.
            Dim cCellID As Integer = 0

            Dim sw = New System.Diagnostics.Stopwatch()
            sw.Start()
            For sFOV = 0 To lFOVip.Count - 1

                CurFOV = lFOVip(sFOV)
                CurSMP = lSMPip.Find(Function(o) o.ID = CurFOV.SMPID_fk)

                ' lCELL and lPOLY are rebuilt for each FOV, so they hold only the current FOV's
                ' objects while it is saved and compared.
                lCELL = New List(Of CELL)
                lPOLY = New List(Of POLY)

                For cCurCHN = 0 To lCHNip.Count - 1
                    Application.DoEvents()
                    tmp_CurCHN = lCHNip(cCurCHN)

                    ' Image names follow sampleNr_fovNr_channel_sampleName_exposure.ext, with
                    ' exposure and extension taken from the FOV slot of the reference image; e.g.
                    ' 001_002_A_S1_35.tif.
                    ImgFullPathDycRef = Path.Combine(DirImages, CurSMP.strSMPNr & "_" & CurFOV.strFOVNr & "_" & tmp_CurCHN.ImgRefName & "_" & CurSMP.Name & "_" & CurFOV.ET(tmp_CurCHN.ImgRefID) & "." & CurFOV.Ext(tmp_CurCHN.ImgRefID))
                    ImgFullPathtmp_ChnAdd = New List(Of String)
                    ' Additional images of the channel, measured inside each region found on the
                    ' reference image.
                    For cThrAdd As Integer = 0 To tmp_CurCHN.ImgAddID.Count - 1
                        ImgFullPathtmp_ChnAdd.Add(Path.Combine(DirImages, CurSMP.strSMPNr & "_" & CurFOV.strFOVNr & "_" & tmp_CurCHN.ImgAddName(cThrAdd) & "_" & CurSMP.Name & "_" & CurFOV.ET(tmp_CurCHN.ImgAddID(cThrAdd)) & "." & CurFOV.Ext(tmp_CurCHN.ImgAddID(cThrAdd))))
                    Next

                    ' The mask path is built only for methods that segment with a binary mask
                    ' image.
                    If tmp_CurCHN.Method.Seg_UseBinaryMaskImage Then
                        ImgFullPaththrBin = Path.Combine(DirImages, CurSMP.strSMPNr & "_" & CurFOV.strFOVNr & "_" & tmp_CurCHN.ImgBinName & "_" & CurSMP.Name & "_" & CurFOV.ET(tmp_CurCHN.ImgBinID) & "." & CurFOV.Ext(tmp_CurCHN.ImgBinID))
                    End If

                    Dim regs As New List(Of clsRegion)
                    RaiseEvent UpdateReport("processing: " & ImgFullPathDycRef.ToString & " (" & sFOV + 1 & " of " & lFOVip.Count - 1 + 1 & ")")

                    ' The regions found are added to regs. Debug output is switched on by the
                    ' presence of a file named Debug.txt in the working directory.
                    IProc.AnalyzeChannelImage(tmp_CurCHN.Method, ImgFullPathDycRef, ImgFullPaththrBin, ImgFullPathtmp_ChnAdd, regs, IO.File.Exists("Debug.txt"), CurFOV.ImgWidth, CurFOV.ImgHeight)

                    ' Each region becomes one CELL and one POLY with the same ID. The cell's FOV
                    ' and sample keys are not set here; they are assigned when the cell file is
                    ' loaded. The polygon's FOV is the processing index sFOV.
                    For Each r In regs
                        Dim nCell As New CELL
                        nCell.ID = cCellID
                        nCell.AreaOC = r.AreaOC
                        nCell.CHNID_fk = tmp_CurCHN.ID
                        nCell.MGV = r.DensMeanGV
                        nCell.MGV10max = r.DensBrightes10percentGV
                        nCell.MGV10min = r.DensDarkest10percentGV
                        nCell.MGVbg = r.DensLocBG
                        nCell.pBottom = r.PBBBottom
                        nCell.pCX = r.PCenterXOC
                        nCell.pCY = r.PCenterYOC
                        nCell.PerimeterOC = r.PerimeterOC
                        nCell.pLeft = r.PBBLeft
                        nCell.pRight = r.PBBRight
                        nCell.pTop = r.PBBTop
                        lCELL.Add(nCell)

                        Dim PNE As New POLY
                        PNE.ID = cCellID
                        PNE.FOVID_FK = sFOV
                        PNE.CHNID_FK = tmp_CurCHN.ID

                        ReDim PNE.P(r.ListOuterContour.Count - 1)
                        For J As Integer = 0 To r.ListOuterContour.Count - 1
                            PNE.P(J) = r.ListOuterContour(J)
                        Next

                        ' The additional-value lists are created only when the region carries
                        ' values from additional images.
                        If r.DensMeanGVIntImgs.Count > 0 Then
                            nCell.lAddMGV = New List(Of Single)
                            nCell.lAddMGV10max = New List(Of Single)
                            For I As Integer = 0 To r.DensMeanGVIntImgs.Count - 1
                                nCell.lAddMGV.Add(r.DensMeanGVIntImgs(I))
                                nCell.lAddMGV10max.Add(r.DensMeanGVmax10IntImgs(I))
                            Next
                        End If

                        lPOLY.Add(PNE)

                        cCellID += 1
                    Next

                    System.GC.Collect()
                    System.GC.Collect()
                Next

                ' Progress is reported before the FOV's files are written: with 4 FOVs the events
                ' carry 0, 25, 50 and 75, and 100 follows at the end.
                RaiseEvent UpdateProgres((sFOV) / (lFOVip.Count) * 100)
                System.Windows.Forms.Application.DoEvents()
                ' The FOV files are named by the FOV's position among the processed ones, the ID that
                ' loading gives it.
                SaveListOfPoly(lPOLY, Path.Combine(DirMetadata, sFOV.ToString & "_POLY.DAT"))
                SaveListOfCells(lCELL, Path.Combine(DirMetadata, sFOV.ToString & "_CELL.DAT"))
                Dim p, q As Integer
                Dim nCHNip As Integer = lCHNip.Count
                Dim lOVL As New List(Of OVL)
                Dim cln As New ClipperLib.Clipper
                Dim avID_A, avID_B As Integer

                Dim Per, CenterB, LengthA, LengthB, WidthA, WidthB As Double
                Dim volAB As Single
                ' Overlaps need at least two channels. The loops run over channel numbers 0 to
                ' nCHNip - 1, compared with CHNID_fk, testing each unordered pair once with the
                ' lower number as A.
                If nCHNip > 1 Then
                    For avID_A = 0 To nCHNip - 1
                        For avID_B = avID_A + 1 To nCHNip - 1
                            For Each c_A In (From C In lCELL Where C.CHNID_fk = avID_A)
                                For Each c_B In (From C In lCELL Where C.CHNID_fk = avID_B)
                                    ' Two bounding boxes overlap on an axis when the distance
                                    ' between their centers is less than half the sum of their
                                    ' extents. A from 10 to 30 and B from 25 to 45 have centers 20
                                    ' and 35, and 15 < (20 + 20) / 2. Only pairs that overlap on
                                    ' both axes reach the more costly polygon intersection.
                                    LengthA = (c_A.pRight - c_A.pLeft)
                                    Per = c_A.pLeft + (LengthA / 2)
                                    LengthB = (c_B.pRight - c_B.pLeft)
                                    CenterB = c_B.pLeft + (LengthB / 2)
                                    If Abs(Per - CenterB) < (LengthA + LengthB) / 2 Then
                                        WidthA = (c_A.pBottom - c_A.pTop)
                                        Per = c_A.pTop + (WidthA / 2)
                                        WidthB = (c_B.pBottom - c_B.pTop)
                                        CenterB = c_B.pTop + (WidthB / 2)
                                        If Abs(Per - CenterB) < (WidthA + WidthB) / 2 Then
                                            ' First finds each polygon by the shared cell ID among
                                            ' the current FOV's polygons.
                                            Dim pA = lPOLY.First(Function(o) o.ID = c_A.ID)
                                            Dim pB = lPOLY.First(Function(o) o.ID = c_B.ID)

                                            Dim cpA As New List(Of ClipperLib.IntPoint)
                                            Dim cpB As New List(Of ClipperLib.IntPoint)
                                            Dim cpR As New List(Of List(Of ClipperLib.IntPoint))

                                            For p = 0 To pA.P.Count - 1
                                                ' Clipper works on integer points, so coordinates
                                                ' are scaled by 10 to keep one decimal place. Areas
                                                ' then come out 100 times larger, which the division
                                                ' by 100 below undoes: 2500 scaled units become 25
                                                ' pixels.
                                                cpA.Add(New ClipperLib.IntPoint(pA.P(p).X * 10, pA.P(p).Y * 10))
                                            Next

                                            For p = 0 To pB.P.Count - 1
                                                cpB.Add(New ClipperLib.IntPoint(pB.P(p).X * 10, pB.P(p).Y * 10))
                                            Next

                                            cln.Clear()
                                            cln.AddPolygon(cpA, ClipperLib.PolyType.ptSubject)
                                            cln.AddPolygon(cpB, ClipperLib.PolyType.ptClip)
                                            ' The intersection may consist of several polygons;
                                            ' their areas are summed.
                                            cln.Execute(ClipperLib.ClipType.ctIntersection, cpR, ClipperLib.PolyFillType.pftEvenOdd, ClipperLib.PolyFillType.pftEvenOdd)
                                            volAB = 0
                                            For q = 0 To cpR.Count - 1
                                                volAB += ClipperLib.Clipper.Area(cpR(q))
                                            Next

                                            ' Only pairs with a positive intersection area are
                                            ' recorded.
                                            If volAB > 0 Then
                                                Dim nOVL As New OVL
                                                nOVL.IntersectArea = volAB / 100.0
                                                nOVL.MaxArea = Min(c_A.AreaOC, c_B.AreaOC)
                                                nOVL.CELL_A_id = c_A.ID
                                                nOVL.CELL_B_id = c_B.ID
                                                nOVL.CHN_A_ID = avID_A
                                                nOVL.CHN_B_ID = avID_B
                                                lOVL.Add(nOVL)
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        Next
                    Next
                End If
                SaveListOfOVLs(lOVL, Path.Combine(DirMetadata, sFOV.ToString & "_OVL.DAT"))

                Dim CurrentTime1 = sw.ElapsedMilliseconds
                ' The remaining time is the mean time per finished FOV multiplied by Count - 1 - sFOV.
                ' Example: with 10 FOVs and 20 s elapsed after sFOV 1, this gives 10 s × 8 = 80 s,
                ' shown as 1.3 minutes.
                Dim TimeLeft = (CurrentTime1 / (sFOV + 1)) * (lFOVip.Count - 1 - sFOV)
                RaiseEvent UpdateTitle(" Calculating FOV " & sFOV + 1 & " of " & lFOVip.Count - 1 + 1 & ", approximate " & Math.Round(TimeLeft / 60 / 1000, 1).ToString & " minutes to go ...")
                Application.DoEvents()

                ' On cancel, the current FOV's files are already written, but the sample, FOV,
                ' channel, metadata and culture files are not.
                If CancelImageProcessing Then
                    RaiseEvent UpdateReport("Image processing has been canceled!")
                    Return result
                End If
            Next
            ' Only the selected samples and FOVs are saved, still with their original IDs;
            ' LoadDataSetFromFiles renumbers them.
            SaveListOfSMP(lSMPip, Path.Combine(DirMetadata, "_SMP.DAT"))
            SaveListOfFOV(lFOVip, Path.Combine(DirMetadata, "_FOV.DAT"))

            Dim CHNid As Integer
            Dim yCHN As CHN
            Dim myOVLDef As OVLDefinition
            nStdCH = lCHNip.Count
            ' Every processed channel gets default set and subset definitions and one overlap
            ' definition to each later channel. With three channels, 0 pairs with 1 and 2, 1 pairs
            ' with 2, and the last channel has none. CalculateValidCells relies on this pairing
            ' for its overlap counter slots.
            For CHNid = 0 To nStdCH - 1
                yCHN = lCHNip(CHNid)
                yCHN.DefSet = "Area>22"
                yCHN.DefSubSet = "Area>6"
                yCHN.DefOvl = New List(Of OVLDefinition)
                If nStdCH - CHNid > 0 Then
                    For cOvl = 0 To nStdCH - 1 - CHNid - 1
                        myOVLDef = New OVLDefinition
                        myOVLDef.Definition = "Percent>75"
                        myOVLDef.CHN_A_ID = yCHN.ID
                        myOVLDef.CHN_B_ID = lCHNip(CHNid + cOvl + 1).ID
                        yCHN.DefOvl.Add(myOVLDef)
                    Next
                End If
            Next
            SaveListOfCHN(lCHNip, Path.Combine(DirMetadata, "_CHN.DAT"))
            SaveMyDataToIMFile(Path.Combine(DirMetadata, myMetadataFI.Name))

            SaveUsedCulture(Path.Combine(DirMetadata, "_UsedCulture.DAT"))

            RaiseEvent UpdateReport("All done!")
            RaiseEvent UpdateProgres(100)

            ' Elapsed minutes are the milliseconds divided by 60 and by 1000, rounded to one
            ' decimal: 95000 ms shows as 1.6.
            RaiseEvent UpdateTitle("All images were processed in " & Math.Round((sw.ElapsedMilliseconds / 60) / 1000, 1) & " minutes. ")

            MsgBox("All images were processed in " & Math.Round((sw.ElapsedMilliseconds / 60) / 1000, 1) & " minutes. ")
            System.Windows.Forms.Application.DoEvents()
            result = True
        End If
        Return result
    End Function


    ''' <summary>
    ''' Replaces lIPM with a fixed list of named processing presets in a fixed order. Properties a
    ''' preset does not assign keep the values a new ImageProcessingMethod starts with.
    ''' </summary>
    Public Sub CreateDefaultIPMs()
        lIPM = New List(Of ImageProcessingMethod)
        Dim D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.IPM_Name = "DAPI"
        D.IPM_Description = "New default DAPI channel." & vbNewLine & "(63x oil objective and camera AxioCam702 with scale factor approx. 0.093µm/pixel)"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 21
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 16
        D.Post_RemoveRegionsMax = 5000
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Lime
        D.IPM_Name = "FISH"
        D.IPM_Description = "New default FISH channel." & vbNewLine & "(63x oil objective and camera AxioCam702 with scale factor of approx. 0.093µm/pixel)"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 23
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 20
        D.Post_RemoveRegionsMax = 5000
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.IPM_Name = "DAPI_old"
        D.IPM_Description = "Old default DAPI channel." & vbNewLine & "(63x oil objective and camera AxioCamMRm with scale factor of approx. 0.102µm/pixel)"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 19
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 12
        D.Post_RemoveRegionsMax = 5000
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Lime
        D.IPM_Name = "FISH_old"
        D.IPM_Description = "Old default FISH channel." & vbNewLine & "(63x oil objective and camera AxioCamMRm with scale factor of approx. 0.102µm/pixel)"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 21
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 16
        D.Post_RemoveRegionsMax = 5000
        lIPM.Add(D)

        ' This preset segments by local maxima, with the dynamic and fixed thresholds and all
        ' post-processing steps switched off.
        D = New ImageProcessingMethod
        D.IPM_color = Color.Blue
        D.IPM_Name = "DAPI_FDC"
        D.IPM_Description = "Default channel for fraction of dividing cell calculations (FDC)" & vbNewLine & "on DAPI images via local maxima detection"
        D.Pre_Lowpass = False
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdDynamicKernelSize = 21
        D.Seg_ThersholdDynamicOffset = 11
        D.Seg_ThresholdFixed = False
        D.Seg_LocalMaxima = True
        D.Seg_ThresholdLocalMaxima = 50
        D.Seg_ToleranceLocalMaxima = 0
        D.Post_RemoveRegions = False
        D.Post_RemoveRegionsMin = 16
        D.Post_RemoveRegionsMax = 5000
        D.Post_FillHoles = False
        D.Post_Dilate = False
        D.Post_Open = False
        D.Post_Closing = False
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Pink
        D.Pre_Invert = True
        D.IPM_Name = "MAR"
        D.IPM_Description = "Default microautoradiography channel."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 23
        D.Seg_ThersholdDynamicOffset = 13
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 25
        D.Post_RemoveRegionsMax = 25000
        D.Post_Dilate = True
        D.Post_DilateIterations = 2
        lIPM.Add(D)
        D = New ImageProcessingMethod
        D.IPM_color = Color.HotPink
        D.Pre_Invert = False
        D.IPM_Name = "Flagellates"
        D.IPM_Description = "Object detection of flagellates (ca. 300-3000 px area)."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 9
        D.Pre_LowpassIterations = 3
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdFixed = False
        D.Seg_ThresholdFixedOffset = 100
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 60
        D.Seg_ThersholdDynamicOffset = 6
        D.Post_FillHoles = True
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 75
        D.Post_RemoveRegionsMax = 10000
        D.Post_Dilate = False
        lIPM.Add(D)


        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.IPM_Name = "SFD_Particles"
        D.IPM_Description = "Small, fuzzy, dimm particles on LSM images."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 3
        D.Pre_LowpassIterations = 3
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdDynamicKernelSize = 19
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 6
        D.Post_RemoveRegionsMax = 20000
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Purple
        D.Pre_Invert = True
        D.IPM_Name = "BF_Particles"
        D.IPM_Description = "Dark objects ond white background, fixed threshold"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdFixed = True
        D.Seg_ThresholdFixedOffset = 35
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdDynamicKernelSize = 41
        D.Seg_ThersholdDynamicOffset = 11
        D.Post_FillHoles = True
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 45
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        D.Post_Open = False
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Purple
        D.Pre_Invert = True
        D.IPM_Name = "BF_Particles2"
        D.IPM_Description = "Dark objects ond white background, dynamic threshold"
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 2
        D.Seg_ThresholdDyanmic = True
        D.Seg_ThresholdFixed = False
        D.Seg_ThresholdFixedOffset = 19
        D.Seg_ThresholdDynamicKernelSize = 33
        D.Seg_ThersholdDynamicOffset = 8
        D.Post_FillHoles = True
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 45
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        D.Post_Open = False
        lIPM.Add(D)


        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.Pre_Invert = False
        D.IPM_Name = "none"
        D.IPM_Description = "No objects are detected, image is just displayed."
        D.Pre_Lowpass = False
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdFixed = True
        D.Seg_ThresholdFixedOffset = 1000000
        D.Post_RemoveRegions = False
        D.Post_RemoveRegionsMin = 25
        D.Post_FillHoles = False
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.Pre_Invert = False
        D.IPM_Name = "Fix50"
        D.IPM_Description = "Defaut channel with a fixed threshold on 50."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdFixed = True
        D.Seg_ThresholdFixedOffset = 50
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 25
        D.Post_FillHoles = True
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.Pre_Invert = False
        D.IPM_Name = "Fix100"
        D.IPM_Description = "Defaut channel with a fixed threshold on 100."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdFixed = True
        D.Seg_ThresholdFixedOffset = 100
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 25
        D.Post_FillHoles = True
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        lIPM.Add(D)

        D = New ImageProcessingMethod
        D.IPM_color = Color.Cyan
        D.Pre_Invert = False
        D.IPM_Name = "Fix200"
        D.IPM_Description = "Defaut channel with a fixed threshold on 200."
        D.Pre_Lowpass = True
        D.Pre_LowpassKernelSize = 5
        D.Pre_LowpassIterations = 1
        D.Seg_ThresholdDyanmic = False
        D.Seg_ThresholdFixed = True
        D.Seg_ThresholdFixedOffset = 200
        D.Post_RemoveRegions = True
        D.Post_RemoveRegionsMin = 25
        D.Post_FillHoles = True
        D.Post_RemoveRegionsMax = 1000000
        D.Post_Dilate = False
        lIPM.Add(D)
    End Sub

    ''' <summary>
    ''' Builds an image file name in the pattern AnalyzeDirectory parses, using the channel's
    ''' FileName and the FOV's exposure and extension at the channel's reference slot. Sample 001,
    ''' FOV 002, channel A, sample name S1, exposure 35 and extension tif give 001_002_A_S1_35.tif.
    ''' </summary>
    Public Function GetImageFN(ByVal mySMP As SMP, ByVal myFOV As FOV, ByVal myCHN As CHN) As String
        Return mySMP.strSMPNr & "_" & myFOV.strFOVNr & "_" & myCHN.FileName & "_" & mySMP.Name & "_" & myFOV.ET(myCHN.ImgRefID) & "." & myFOV.Ext(myCHN.ImgRefID)
    End Function

    ''' <summary>
    ''' Works on a tree of sample nodes with FOV child nodes whose Name holds the ID. With doMove,
    ''' it asks for a subfolder, creates it under ImageDirectory and fills FromList and ToList with
    ''' source and target paths of every channel image of the matching FOVs; the files are not moved
    ''' here. Without doMove, it sets SelUSR and the check marks of FOVs, or of whole samples, to
    ''' doSelected and refreshes each sample node's text and color.
    ''' </summary>
    Public Sub SelectMoveSamples(ByVal TV As TreeView, ByVal doMove As Boolean, ByVal doEntireSamples As Boolean, ByVal doSelected As Boolean, ByVal ImageDirectory As String, ByVal QueryString As String, ByRef FromList As List(Of String), ByRef ToList As List(Of String))
        Dim sNode, sNodeFOV As TreeNode
        Dim curSMP As SMP
        Dim curFOV As FOV
        Dim curCHN As CHN

        Dim DirOUT As String
        If doMove Then
            Try
                Dim MoveDir As String = InputBox("Enter the name of a subdirectory to move files...", "moving files ...", "out")
                ' An empty answer, which is also what cancelling the input box returns, ends the
                ' method without changes.
                If MoveDir = "" Then Exit Sub
                DirOUT = Path.Combine(ImageDirectory, MoveDir)
                IO.Directory.CreateDirectory(DirOUT)
            Catch ex As Exception
                MsgBox("could not create " & DirOUT & " !")
                Exit Sub
            End Try
            FromList = New List(Of String)
            ToList = New List(Of String)
        End If

        Dim FN, FNfrom, FNto As String
        For J As Integer = 0 To TV.Nodes.Count - 1
            sNode = TV.Nodes(J)
            ' Node names hold IDs as text; comparing them with the Integer ID converts implicitly.
            curSMP = lSMP.Find(Function(o) o.ID = sNode.Name)
            For c As Integer = 0 To sNode.Nodes.Count - 1
                sNodeFOV = sNode.Nodes(c)
                If doMove Then
                    ' A FOV matches when, in whole-sample mode, its sample node's check state
                    ' equals doSelected, or otherwise when its own check state does. In
                    ' whole-sample mode every FOV of a matching sample is included.
                    If ((doEntireSamples And (sNode.Checked = doSelected)) Or ((Not doEntireSamples) And (sNodeFOV.Checked = doSelected))) Then
                        curFOV = _lFOV.Find(Function(o) o.ID = sNodeFOV.Name)
                        For I As Integer = 0 To lCHN.Count - 1
                            curCHN = lCHN(I)
                            Try
                                FN = GetImageFN(curSMP, curFOV, curCHN)
                                FNfrom = Path.Combine(ImageDirectory, FN)
                                FNto = Path.Combine(DirOUT, FN)
                                FromList.Add(FNfrom)
                                ToList.Add(FNto)
                            Catch ex As Exception
                                If (MsgBox("Was not able to move " & FNfrom & vbNewLine & " to " & vbNewLine & FNto & vbNewLine & vbNewLine & "Do you want to quit the program?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                                    Application.Exit()
                                End If
                            End Try
                        Next
                    End If
                Else
                    If Not doEntireSamples Then
                        curFOV = _lFOV.Find(Function(o) o.ID = sNodeFOV.Name)
                        curFOV.SelUSR = doSelected
                        sNodeFOV.Checked = doSelected
                    End If
                End If
            Next
            If Not doMove Then
                If doEntireSamples Then
                    ' An empty query selects every sample; otherwise only samples whose name
                    ' contains the query text change.
                    If QueryString = "" Then
                        curSMP.SelUSR = doSelected
                        sNode.Checked = doSelected
                    Else
                        If curSMP.Name.Contains(QueryString) Then
                            curSMP.SelUSR = doSelected
                            sNode.Checked = doSelected
                        End If
                    End If
                End If
                ' The node text shows selected and total FOVs, e.g. 001: S1 (8/10).
                curSMP.GetNrSelFOVs(_lFOV)
                sNode.Text = curSMP.strSMPNr & ": " & curSMP.Name & " (" & curSMP.NrSelFOVs & "/" & curSMP.NrFOVs & ")"
                sNode.BackColor = curSMP.TreeColor
            End If
        Next
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads a dataset folder in a fixed order: culture check, version check, metadata fields, FOV
    ''' and sample lists with renumbering, channels, the optional ROI, ROI settings, marker and mark
    ''' files, and finally each FOV's cell, overlap and polygon files. Channels are read before
    ''' cells because LoadListOfCells sizes each cell's overlap counters by lCHN.Count. Declining an
    ''' old file sets ForcedExit and closes the analysis form. An exception during list loading
    ''' shows a message and leaves the lists as far as they were filled.
    ''' </summary>
    Public Sub LoadDataSetFromFiles(ByVal FullMetaDataFileName As String)

        LoadAndCompareCulture(FullMetaDataFileName)

        ' The culture may have been switched just before, so the version date is parsed with the
        ' culture the file was written under.
        Dim VDate As DateTime = GetMetadataVersionDate(FullMetaDataFileName)
        If VDate < VersionCompatibilityDate Then
            If (MsgBox("The version of the metadata file is " & VDate.ToString("yyyy'-'MM'-'dd ") &
                       vbNewLine & "This version of ACMEtool expects files at least from version " & VersionCompatibilityDate.ToString("yyyy'-'MM'-'dd ") &
                       vbNewLine & vbNewLine & "It might also be that you created the file on a compatible version but on a different computer with different regional settings, e.g., date format: dd.mm.yyyy vrs. mm/dd/yyyy or decimal symbol: ',' vrs. '.' " &
                       vbNewLine & vbNewLine & "You might need to use an other (older) version, change the regional settings of your computer or just compute the metadata file again with this version of ACMEtool on this computer." &
                       vbNewLine & vbNewLine & "Shall we try to load the metadata file anyhow [YES] or abort file loading [NO]?", MsgBoxStyle.YesNo, "WARNING: The metadata file might be incompatible!") = MsgBoxResult.No) Then
                _ForcedExit = True
                frmAnalyzeIM.Close()
                Exit Sub
            End If
        End If
        LoadMyDataFromIMFile(FullMetaDataFileName)

        FNMetadata = Path.GetFileName(FullMetaDataFileName)
        DirMetadata = Path.GetDirectoryName(FullMetaDataFileName)
        Dim curFOV As FOV
        Try
            _lFOV = New List(Of FOV)
            LoadListOfFOV(_lFOV, Path.Combine(DirMetadata, "_FOV.DAT"))
            _lSMP = New List(Of SMP)
            LoadListOfSMP(_lSMP, Path.Combine(DirMetadata, "_SMP.DAT"))
            ' Samples and FOVs keep the IDs of the creation window, with gaps where some were not
            ' processed. The analysis indexes lSMP and lFOV by ID, so IDs become positions here.
            For Each fv As FOV In _lFOV
                ' A FOV's old sample ID is looked up among the samples' old IDs, so this must run
                ' before the samples are renumbered below. An ID with no match gives -1.
                fv.SMPID_fk = _lSMP.FindIndex(Function(o) o.ID = fv.SMPID_fk)
                fv.ID = _lFOV.IndexOf(fv)
            Next
            For Each sm As SMP In _lSMP
                sm.ID = _lSMP.IndexOf(sm)
            Next
            _lCHN = New List(Of CHN)
            LoadListOfCHN(_lCHN, Path.Combine(DirMetadata, "_CHN.DAT"))
            ' The ROI, ROI settings, marker and mark files are optional; a missing file leaves the
            ' new empty object in place.
            lROI = New List(Of ROI)
            If IO.File.Exists(Path.Combine(DirMetadata, "_ROI.DAT")) Then
                LoadListOfROI(lROI, Path.Combine(DirMetadata, "_ROI.DAT"))
            End If
            RoiInfo = New ROIinfo
            If IO.File.Exists(Path.Combine(DirMetadata, "_RoiInfo.DAT")) Then
                LoadROIinfo(RoiInfo, Path.Combine(DirMetadata, "_RoiInfo.DAT"))
            End If
            lMarker = New List(Of Marker)
            If IO.File.Exists(Path.Combine(DirMetadata, "_Marker.DAT")) Then
                LoadListOfMarker(lMarker, Path.Combine(DirMetadata, "_Marker.DAT"))
            End If
            lMark = New List(Of Mark)
            If IO.File.Exists(Path.Combine(DirMetadata, "_Mark.DAT")) Then
                LoadListOfMark(lMark, Path.Combine(DirMetadata, "_Mark.DAT"))
            End If
            _lCELL = New List(Of CELL)
            _lOVL = New List(Of OVL)
            _lPOLY = New List(Of POLY)

            frmStart.ProgressBar.Visible = True
            frmStart.ProgressBar.Minimum = 0
            frmStart.ProgressBar.Maximum = lFOV.Count - 1

            ' Files are appended in FOV order, so the cells of FOV 0 come first. Each cell's ID,
            ' counted across FOVs during processing, then equals its position in lCELL.
            For nID = 0 To lFOV.Count - 1
                curFOV = _lFOV(nID)
                LoadListOfCells(_lCELL, curFOV.ID, curFOV.SMPID_fk, Path.Combine(DirMetadata, _lFOV(nID).ID & "_CELL.DAT"), True)
                LoadListOfOVLs(_lOVL, Path.Combine(DirMetadata, _lFOV(nID).ID & "_OVL.DAT"), True)
                LoadListOfPoly(_lPOLY, curFOV.ID, Path.Combine(DirMetadata, _lFOV(nID).ID & "_POLY.DAT"), True)
                frmStart.ProgressBar.Value = nID
                System.Windows.Forms.Application.DoEvents()
            Next
            lOVLDEF = New List(Of OVLDefinition)

            ' Overlap definitions store channel IDs only. Their display names are looked up here
            ' by ID, and the definitions are collected into lOVLDEF.
            For cChn = 0 To lCHN.Count - 1
                For cOvl = 0 To lCHN(cChn).DefOvl.Count - 1
                    lCHN(cChn).DefOvl(cOvl).CHN_A_Name = lCHN.Find(Function(o) o.ID = lCHN(cChn).DefOvl(cOvl).CHN_A_ID).UsrName
                    lCHN(cChn).DefOvl(cOvl).CHN_B_Name = lCHN.Find(Function(o) o.ID = lCHN(cChn).DefOvl(cOvl).CHN_B_ID).UsrName

                    lOVLDEF.Add(lCHN(cChn).DefOvl(cOvl))
                Next
            Next
            ' InitializeContext runs once per channel, after the overlap definitions have their
            ' channel names.
            For Each CHN In lCHN
                CHN.InitializeContext()
            Next
        Catch ex As Exception
            MsgBox("could not load dataset: " & vbNewLine & ex.Message.ToString)
        End Try



        System.GC.Collect()
        System.GC.Collect()
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Writes the metadata file and all list files into the folder of FullMetaDataFileName, using
    ''' SaveListOfCHNfinal so stored descriptions are kept. With ReSave True, the per-FOV cell,
    ''' overlap and polygon files are not rewritten, and those already in the folder stay. A failure
    ''' in the list files shows a message; the timing message follows either way.
    ''' </summary>
    Public Sub SaveDataSetToFiles(ByVal FullMetaDataFileName As String, ReSave As Boolean)
        Dim sw = New System.Diagnostics.Stopwatch()
        sw.Start()
        SaveMyDataToIMFile(FullMetaDataFileName)
        FNMetadata = Path.GetFileName(FullMetaDataFileName)
        DirMetadata = Path.GetDirectoryName(FullMetaDataFileName)
        Try
            SaveListOfFOV(_lFOV, Path.Combine(DirMetadata, "_FOV.DAT"))
            SaveListOfSMP(_lSMP, Path.Combine(DirMetadata, "_SMP.DAT"))
            SaveListOfCHNfinal(_lCHN, Path.Combine(DirMetadata, "_CHN.DAT"))
            SaveListOfROI(lROI, Path.Combine(DirMetadata, "_ROI.DAT"))
            SaveROIinfo(RoiInfo, Path.Combine(DirMetadata, "_RoiInfo.DAT"))
            SaveListOfMarker(lMarker, Path.Combine(DirMetadata, "_Marker.DAT"))
            SaveListOfMark(lMark, Path.Combine(DirMetadata, "_Mark.DAT"))
            If Not ReSave Then
                For nID = 0 To lFOV.Count - 1
                    Dim curFOV As FOV = _lFOV(nID)
                    ' Each FOV file holds only that FOV's cells and polygons, and the overlaps of its
                    ' cells; a cell's ID is its index in lCELL.
                    SaveListOfCells(_lCELL.Where(Function(o) o.FOVID_fk = curFOV.ID).ToList, Path.Combine(DirMetadata, _lFOV(nID).ID & "_CELL.DAT"))
                    ' An overlap is stored with the FOV of its A cell, found by using CELL_A_id as
                    ' an index into lCELL.
                    SaveListOfOVLs(_lOVL.Where(Function(o) _lCELL(o.CELL_A_id).FOVID_fk = curFOV.ID).ToList, Path.Combine(DirMetadata, _lFOV(nID).ID & "_OVL.DAT"))
                    SaveListOfPoly(_lPOLY.Where(Function(o) o.FOVID_FK = curFOV.ID).ToList, Path.Combine(DirMetadata, _lFOV(nID).ID & "_POLY.DAT"))
                Next
            End If
        Catch ex As Exception
            MsgBox("could not save dataset: " & vbNewLine & ex.Message.ToString)
        End Try
        sw.Stop()

        MsgBox("Data saved in " & sw.ElapsedMilliseconds & "ms." & vbNewLine & vbNewLine & "Samples: " & _lSMP.Count & vbNewLine & "FOVs: " & _lFOV.Count & vbNewLine & "Cells: " & _lCELL.Count)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fills the tree with one checked node per sample and one checked child per FOV, with node
    ''' Names holding IDs, and selects the first FOV. Any exception, such as Nodes(0) with no
    ''' samples, is caught and ignored.
    ''' </summary>
    Public Sub GetTreeAndCHNlb_IM_Analysis(ByRef TV As TreeViewScrolled)
        Try
            Dim SMPnode, FOVnode As TreeNode
            TV.Nodes.Clear()

            For Each SMP In _lSMP
                SMPnode = New TreeNode
                SMPnode.Name = SMP.ID
                SMPnode.Checked = True

                Dim qryFOVs = From O In _lFOV Where O.SMPID_fk = SMP.ID
                For Each FOV In qryFOVs
                    FOVnode = New TreeNode
                    FOVnode.Text = FOV.strFOVNr
                    FOVnode.Name = FOV.ID
                    FOVnode.Checked = True
                    SMPnode.Nodes.Add(FOVnode)
                Next
                SMPnode.Text = SMP.strSMPNr & ": " & SMP.Name & " (" & SMPnode.Nodes.Count & ")"
                TV.Nodes.Add(SMPnode)
            Next

            TV.SelectedNode = TV.Nodes(0).Nodes(0)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like the analysis tree, but also colors each sample node by its FOV count and fills
    ''' the list box with the distinct channel names of lstImage. With no samples or no images,
    ''' Nodes(0) or SelectedIndex 0 throws to the caller.
    ''' </summary>
    Public Sub GetTreeAndCHNlb_IM_Creation(ByRef TV As TreeView, ByRef LB As ListBox)
        TV.Nodes.Clear()
        Dim SMPnode, FOVnode As TreeNode

        For Each SMP In _lSMP
            SMPnode = New TreeNode
            SMPnode.Name = SMP.ID
            SMPnode.Checked = True

            Dim qryFOVs = From O In _lFOV Where O.SMPID_fk = SMP.ID
            For Each FOV In qryFOVs
                FOVnode = New TreeNode
                FOVnode.Text = FOV.strFOVNr
                FOVnode.Name = FOV.ID
                FOVnode.Checked = True
                SMPnode.Nodes.Add(FOVnode)
            Next
            ' Up to 10 FOVs is red, 11 to 15 orange and more than 15 lime, so 12 FOVs give orange.
            SMPnode.BackColor = Color.Red
            If SMPnode.Nodes.Count > 10 Then SMPnode.BackColor = Color.Orange
            If SMPnode.Nodes.Count > 15 Then SMPnode.BackColor = Color.Lime
            SMPnode.Text = SMP.strSMPNr & ": " & SMP.Name & " (" & SMPnode.Nodes.Count & "/" & SMPnode.Nodes.Count & ")"
            TV.Nodes.Add(SMPnode)
        Next

        LB.Items.Clear()
        Dim ChnNs As IEnumerable(Of String) = lstImage.Select(Function(p) p._strCHN_Name).Distinct
        For Each ChnN As String In ChnNs
            LB.Items.Add(ChnN)
        Next

        TV.SelectedNode = TV.Nodes(0).Nodes(0)
        LB.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Scans an image folder and keeps image files whose names parse into five parts. It builds one
    ''' channel per distinct channel name, one sample per distinct sample number and one FOV per
    ''' distinct FOV number within a sample, all with consecutive IDs. It then checks that every FOV
    ''' has the same number of images and writes a report to DirectoryStatus. Any exception during
    ''' the scan replaces the report with the file-name error text.
    ''' </summary>
    Public Sub AnalyzeDirectory(ByVal StartDirectory As String, Optional ByVal AskForDirectory As Boolean = True)

        _DirectoryStatus = ""
        Dim parts As List(Of String)
        Dim TDirectory As String = StartDirectory
        Dim FO As New FolderBrowserDialog
        FO.SelectedPath = TDirectory
        Try
            If AskForDirectory = True Then
                FO.Description = "Please select your image directory from a local hard disk:"
                If FO.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    ' Cancelling the folder dialog closes the creation form once its Load has ended.
                    frmCreateIM.BeginInvoke(New MethodInvoker(AddressOf frmCreateIM.Close))
                    Exit Sub
                End If
            End If

            Dim di As New IO.DirectoryInfo(FO.SelectedPath)
            _DirImages = FO.SelectedPath
            ' Files are sorted by name, ignoring case. This order decides the channel order,
            ' through first appearance in Distinct, and the order of each FOV's exposure slots.
            Dim diar1 As IO.FileInfo() = di.GetFiles().OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase).ToArray()
            Dim aFile As IO.FileInfo
            Dim ExFn As String
            Dim ext As String
            Dim strPartsExt As List(Of String)
            _lstImage = New List(Of ImageFile)
            For Each aFile In diar1
                ExFn = aFile.Name
                ' A name must split into exactly five parts on underscores, and its last part into
                ' exactly two on dots, such as 35.tif. Other files are skipped, including those
                ' whose sample name contains an underscore.
                parts = ExFn.Split("_").ToList()
                ext = aFile.Extension.ToLower.ToString
                ' Only these four extensions, compared in lower case, are considered.
                If ext = ".jpg" Or ext = ".bmp" Or ext = ".tif" Or ext = ".tiff" Then
                    If parts.Count = 5 Then
                        strPartsExt = parts.Item(4).Split(".").ToList()
                        If strPartsExt.Count = 2 Then
                            _lstImage.Add(New ImageFile(parts.Item(0), parts.Item(1), parts.Item(2), parts.Item(3), strPartsExt.Item(0), strPartsExt.Item(1), ExFn))
                        End If
                    End If
                End If

            Next

            Dim ChnNs As IEnumerable(Of String) = lstImage.Select(Function(p) p._strCHN_Name).Distinct
            Dim SMPName = From p In lstImage
                               Select p._strSmp_Name Distinct
            Dim SMname = From _strSmp_Name In SMPName
                                    Order By _strSmp_Name

            ' Sample numbers are sorted as strings, so they sort numerically only when padded to
            ' the same width, such as 001 and 010.
            Dim SMPNr = lstImage.Select(Function(p) p._strSMP_Nr).Distinct
            Dim SMNr = From _strSMP_Nr In SMPNr
                                    Order By _strSMP_Nr

            Dim tmpGruppen = From e In lstImage
                             Group e By e._strSMPFOV Into mycount = Count()

            _lFOV = New List(Of FOV)
            _lSMP = New List(Of SMP)
            _lCHN = New List(Of CHN)
            _lFOVip = New List(Of FOV)
            _lSMPip = New List(Of SMP)
            _lCHNip = New List(Of CHN)
            Dim cSMP, cFOV, cCHN As Integer
            cSMP = 0
            cFOV = 0
            cCHN = 0
            Dim _SMP_Auswahl As SMP
            Dim tmp_CHN As CHN
            For Each sChN In ChnNs
                tmp_CHN = New CHN
                tmp_CHN.ID = cCHN
                tmp_CHN.ImgRefID = cCHN
                tmp_CHN.FileName = sChN
                tmp_CHN.UsrName = ""
                cCHN += 1
                _lCHN.Add(tmp_CHN)
            Next


            ' Histogram of FOVs by image count, indexed by a FOV's number of images, with two
            ' slots more than there are channels.
            Dim nStdCH() As Integer = New Integer(ChnNs.Count + 1) {}
            Dim curFOV As FOV
            For Each SmpNN In SMNr
                _SMP_Auswahl = New SMP
                ' The first image with this sample number supplies the sample name.
                Dim CurSMP = lstImage.First(Function(o) o._strSMP_Nr = SmpNN)
                _SMP_Auswahl.ID = cSMP
                _SMP_Auswahl.SMPNr = CInt(CurSMP._strSMP_Nr)
                _SMP_Auswahl.Name = CurSMP._strSmp_Name
                _SMP_Auswahl.strSMPNr = CurSMP._strSMP_Nr
                _lSMP.Add(_SMP_Auswahl)
                cSMP += 1
                ' FOVs are grouped by the integer sample and FOV numbers, and NrCHNimgs is the
                ' number of images in the group.
                For Each FovNN In (From o In _lstImage Where o._intSMP_Nr = _SMP_Auswahl.SMPNr Group By o._intFOV_Nr Into Gruppe = Count())
                    Dim CurFOV1 = lstImage.First(Function(o) (o._intSMP_Nr = _SMP_Auswahl.SMPNr) And (o._intFOV_Nr = FovNN._intFOV_Nr))
                    curFOV = New FOV
                    curFOV.ID = cFOV
                    curFOV.FOVNr = CurFOV1._intFOV_Nr
                    curFOV.NrCHNimgs = FovNN.Gruppe
                    curFOV.SMPNr_fk = _SMP_Auswahl.SMPNr
                    curFOV.SMPID_fk = _SMP_Auswahl.ID
                    curFOV.strFOVNr = CurFOV1._strFOV_Nr

                    ' ET and Ext are filled by position from this FOV's images in name order,
                    ' not matched by channel name. Slot k belongs to the channel with ID k only if
                    ' every FOV has its images in the same channel order as ChnNs.
                    Dim ETis = From s In _lstImage Where (s._intSMP_Nr = curFOV.SMPNr_fk And s._intFOV_Nr = curFOV.FOVNr) Select s._strExp_Time
                    Dim Eis = From s In _lstImage Where (s._intSMP_Nr = curFOV.SMPNr_fk And s._intFOV_Nr = curFOV.FOVNr) Select s._strSuffix
                    curFOV.ET = New Integer(_lCHN.Count - 1) {}
                    curFOV.Ext = New String(_lCHN.Count - 1) {}
                    ' Indexing a query result in Visual Basic calls ElementAtOrDefault. When a FOV
                    ' has fewer images than channels, the missing slots get Nothing: CInt turns
                    ' that into exposure 0, and the next lines turn the extension into an empty
                    ' string.
                    For cET As Integer = 0 To (curFOV.ET.Count - 1)
                        curFOV.ET(cET) = CInt(ETis(cET))
                        curFOV.Ext(cET) = Eis(cET)
                        If IsNothing(curFOV.Ext(cET)) Then curFOV.Ext(cET) = ""
                    Next
                    _lFOV.Add(curFOV)
                    cFOV += 1
                Next
            Next

            For Each curFOV In _lFOV
                nStdCH(curFOV.NrCHNimgs) += 1
            Next

            Dim maxCHNnumbers = nStdCH.Max()
            Dim myReportString As New System.Text.StringBuilder
            ' The dataset is consistent when one image count covers all FOVs. For example, 10 FOVs
            ' with 3 images and 2 with 2 give a maximum tally of 10 out of 12 FOVs. The report
            ' then lists the tallies and, for each image count whose tally differs from 10, the
            ' keys of the FOVs with that many images.
            If _lFOV.Count = maxCHNnumbers Then
                DirectoryIsOk = True
                myReportString.AppendLine("Directory analyzed - dataset is consistent.")
            Else
                DirectoryIsOk = False
                myReportString.AppendLine("Directory analyzed - DATASET IS NOT CONSISTENT!")
                For nfi As Integer = 0 To nStdCH.Count - 1
                    If nStdCH(nfi) > 0 Then
                        myReportString.AppendLine("FOVs with " & nfi & " channel(s): " & nStdCH(nfi) & ". ")
                    End If
                    If Not nStdCH(nfi) = maxCHNnumbers Then
                        For Each TMPG In tmpGruppen
                            If TMPG.mycount = nfi Then
                                myReportString.AppendLine("            SMP/FOV: " & TMPG._strSMPFOV)
                            End If
                        Next
                    End If
                Next
            End If
            myReportString.AppendLine()
            myReportString.AppendLine("Number of sample NRs: " & SMNr.Count.ToString)
            myReportString.AppendLine("Number of sample names: " & SMname.Count.ToString)
            myReportString.AppendLine("Number of FOVs: " & tmpGruppen.Count.ToString)
            myReportString.AppendLine("Number of Images: " & lstImage.Count.ToString)
            myReportString.AppendLine()
            myReportString.AppendLine("--- channels ---")
            For Each chn As String In ChnNs
                myReportString.AppendLine(chn.ToString)
            Next

            myReportString.AppendLine()
            myReportString.AppendLine("--- names ---")
            For Each sn In SMname
                myReportString.AppendLine(sn.ToString)
            Next
            _DirectoryStatus = myReportString.ToString
            Application.DoEvents()
        Catch Error_named_is_not_a_member_of_class As Exception
            Dim ERRORReportString As New System.Text.StringBuilder
            ERRORReportString.AppendLine("ERROR - The dataset at the given directory contains images with invalid file names.")
            ERRORReportString.AppendLine()
            ERRORReportString.AppendLine("Make sure that all image file names follow the data structure: number_number_string_string_number")
            ERRORReportString.AppendLine("Representing: SAMPLEnumber_FOVnumber_CHANNELname_SAMPLEname_EXPOSUREtime")
            ERRORReportString.AppendLine("Example: 001_002_DAPI35ms_Experiment123_35.tif")
            ERRORReportString.AppendLine()
            ERRORReportString.AppendLine("______________________________________________________________________________")
            ERRORReportString.AppendLine("System error message: " & Error_named_is_not_a_member_of_class.Message)
            _DirectoryStatus = ERRORReportString.ToString
        End Try
    End Sub


    ''' <summary>
    ''' Computes QC parameters for all FOVs of one channel, at most once per channel. The first call
    ''' sizes AIQCdone to the channel count and gives every FOV one fresh QC parameter object per
    ''' channel. Later calls for a channel already done return without work.
    ''' </summary>
    Public Sub AIQC_image_analysis(CHNid As Integer)
        'Only an array of QC parameters is filled for each FOV.
        Dim PicC As String
        Dim cSMP As SMP
        Dim IP As ImageProcessing

        If IsNothing(AIQCdone) Then 'no analysis was done so far
            Dim NFOV As Integer = lFOV.Count
            Dim NCHN As Integer = lCHN.Count

            ReDim AIQCdone(NCHN - 1)
            For cCHN = 0 To NCHN - 1
                AIQCdone(cCHN) = False
            Next
            'Make sure that QC parameters are defined
            For Each FOV In lFOV
                ReDim FOV.QCpara(NCHN - 1)
                For cCHN = 0 To NCHN - 1
                    FOV.QCpara(cCHN) = New clsQCpara
                Next
            Next

        End If

        cSMP = New SMP
        IP = New ImageProcessing
        If Not AIQCdone(CHNid) Then 'function is called first time for this channel
            For Each FOV In lFOV
                cSMP = lSMP.Find(Function(o) o.ID = FOV.SMPID_fk)
                ' The image path follows the same pattern as GetImageFN.
                PicC = Path.Combine(DirImages, cSMP.strSMPNr & "_" & FOV.strFOVNr & "_" & lCHN(CHNid).FileName & "_" & cSMP.Name & "_" & FOV.ET(lCHN(CHNid).ImgRefID) & "." & FOV.Ext(lCHN(CHNid).ImgRefID))
                IP.CalculateAIQCparameter(PicC, FOV.QCpara(CHNid))
            Next
            AIQCdone(CHNid) = True
        End If
        IP = Nothing
        cSMP = Nothing
    End Sub

End Class
