''' <summary>
''' Produces three tab-delimited text reports and leaves them in strCellReport, strRoiReport and
''' strSampleReport: one row per cell, one row per active ROI, or one row per selected sample or
''' FOV. CreateListsOfControlsSMP and CreateListsOfControlsROI must run before the matching report,
''' because the reports read those option controls back by channel index and by composed names such
''' as "0Area" or "0_1MGVadd". CreateCELLReport likewise reads list boxes filled by
''' CreateListsOfControlsCELL. Each aggregate report turns the control settings into one RepCHN per
''' channel and fills its value arrays through GetStats. It then writes two header lines with
''' RepHeaderAdd and data rows in the same column order, with CreateTopHeader's lines in front.
''' </summary>
Public Class Report

    ''' <summary>
    ''' Per-channel option controls for the sample/FOV report, in lCHN order; CreateSMPReport reads
    ''' element a for channel a, so this list only fits the channel list it was built from.
    ''' </summary>
    Private lCtrlSMP_C As List(Of RCtrlSMP_CHN)
    ''' <summary>
    ''' Feature option controls for the sample/FOV report, six per channel, found later by Name,
    ''' which is the channel index followed by the feature, e.g. "2MGVb" for channel 2.
    ''' </summary>
    Private lCtrlSMP_CF As List(Of RCtrlSMP_Feat)
    ''' <summary>
    ''' One control per additional image per channel, named "&lt;channel&gt;_&lt;image&gt;MGVadd",
    ''' e.g. "0_1MGVadd" for the second additional image of channel 0.
    ''' </summary>
    Private lCtrlSMP_CFA As List(Of RCtrlSMP_FeatAdd)
    ''' <summary>
    ''' Per-channel flags and value arrays of the last sample/FOV report; replaced at the start of
    ''' every CreateSMPReport call, and its index equals the channel index.
    ''' </summary>
    Private lRepSMP As List(Of RepCHN)
    ''' <summary>
    ''' Marker counts shared between the stats pass and the row-writing pass of one report call;
    ''' CreateROIReport and CreateSMPReport each replace it, so counts never carry over from an
    ''' earlier report.
    ''' </summary>
    Private GenFeat As RepGenFeat

    ''' <summary>
    ''' ROI-report counterparts of the three sample-report control lists, built by
    ''' CreateListsOfControlsROI with the same naming and order.
    ''' </summary>
    Private lCtrlROI_C As List(Of RCtrlSMP_CHN)
    Private lCtrlROI_CF As List(Of RCtrlSMP_Feat)
    Private lCtrlROI_CFA As List(Of RCtrlSMP_FeatAdd)
    ''' <summary>
    ''' Per-channel flags and value arrays of the last ROI report, with rows indexed by position in
    ''' lROI.
    ''' </summary>
    Private lRepROI As List(Of RepCHN)

    ''' <summary>
    ''' Finished report texts, each overwritten whole by its report method; callers read them after
    ''' the call returns.
    ''' </summary>
    Public strSampleReport As String = ""
    Public strRoiReport As String = ""
    Public strCellReport As String = ""
    ''' <summary>
    ''' When True, the ROI report counts marks inside each ROI polygon, and both the ROI and
    ''' sample/FOV reports add one column per marker; the header and every row test this same flag
    ''' so columns stay aligned.
    ''' </summary>
    Public flgReportShowMarks As Boolean = True
    ''' <summary>
    ''' Adds counting-frame width and height columns, but only when the sample report runs in FOV
    ''' mode.
    ''' </summary>
    Public flgShowCF As Boolean = False
    ''' <summary>
    ''' Adds one ET column per channel: in the ROI report right after the FOV number, in the FOV
    ''' report at the end of the row; the sample-only report ignores it.
    ''' </summary>
    Public flgReportShowET As Boolean = False
    ''' <summary>
    ''' Column separator used by every report and passed to RepHeaderAdd; each value and header name
    ''' is followed by one tab.
    ''' </summary>
    Private DL As String = vbTab

    ''' <summary>
    ''' Builds the lines placed above every report: for each channel its set, subset and overlap
    ''' definitions, then image and counting-frame size. Only the first FOV's size is used, so lfov
    ''' must hold at least one FOV. Frame width is image width minus left and right offsets, e.g.
    ''' 1024 - 32 - 32 = 960 px, and height likewise with top and bottom. res starts as Nothing,
    ''' which VB string concatenation treats as an empty string.
    ''' </summary>
    Private Function CreateTopHeader(ByRef IMD As Data, ByVal lfov As List(Of FOV), ByVal lchn As List(Of CHN)) As String
        Dim res As String
        Dim chn As Integer
        Dim ovl As Integer
        ' Each channel gives two lines plus one per overlap entry, so two channels with one
        ' overlap each yield six definition lines before the size lines.
        For chn = 0 To lchn.Count - 1
            res += "Def.   S:" & DL & lchn(chn).UsrName & DL & lchn(chn).DefSet & vbCrLf
            res += "Def.  SS: " & DL & lchn(chn).UsrName & DL & lchn(chn).DefSubSet & vbCrLf
            For ovl = 0 To lchn(chn).DefOvl.Count - 1
                res += "Def. OVL:" & DL & lchn(chn).DefOvl(ovl).CHN_A_Name & "-" & lchn(chn).DefOvl(ovl).CHN_B_Name & DL & lchn(chn).DefOvl(ovl).Definition & vbCrLf
            Next
        Next

        res += "Img width (px):" & DL & lfov(0).ImgWidth & DL & "Counting frame widht  (px):" & DL & (lfov(0).ImgWidth - IMD.CF_offset_Left - IMD.CF_offset_Right) & vbCrLf
        res += "Img height (px):" & DL & lfov(0).ImgHeight & DL & "Counting frame height (px):" & DL & (lfov(0).ImgHeight - IMD.CF_offset_Top - IMD.CF_offset_Bottom) & vbCrLf
        Return res
    End Function

    ''' <summary>
    ''' Writes one row per cell that matches the channel, samples and set mode chosen in the cell
    ''' tab's list boxes, with only the chosen columns. The four list boxes are looked up by name
    ''' among the tab page's direct children, and First throws if one is missing. Rows collect in a
    ''' StringBuilder; the title with the row count and the CreateTopHeader lines are put in front
    ''' at the end, and the result lands in strCellReport.
    ''' </summary>
    Sub CreateCELLReport(ByRef IMD As Data, ByVal lCELL As List(Of CELL), ByVal lSMP As List(Of SMP), ByVal lCHN As List(Of CHN), ByVal TabCell As TabPage)
        Dim lbRepCellSet As ListBox = TabCell.Controls.Find("lbCellRepSet", False).First
        Dim lbRepCellSMP As ListBox = TabCell.Controls.Find("lbCellRepSMP", False).First
        Dim lbRepCellParam As ListBox = TabCell.Controls.Find("lbCellRepFEAT", False).First
        Dim lbRepCellCHN As ListBox = TabCell.Controls.Find("lbCellRepCHN", False).First

        Dim a As Integer
        ' Selected positions of the sample list box; they are compared with each cell's SMPID_fk,
        ' which works because CreateListsOfControlsCELL adds samples in lSMP order and the
        ' sample-name column indexes lSMP by the same value.
        Dim lSMPSelID As New List(Of Integer)
        For a = 0 To lbRepCellSMP.SelectedIndices.Count - 1
            lSMPSelID.Add(lbRepCellSMP.SelectedIndices(a))
        Next
        ' The Select passes the list position straight through: 0 Set, 1 SubSet, 2 Set without
        ' SubSet, 3 all objects. With nothing selected (index -1) no case matches and the default
        ' 0, Set, stays.
        Dim CellSelection_Set As Integer = 0
        Select Case lbRepCellSet.SelectedIndex
            Case 0 'SET
                CellSelection_Set = 0
            Case 1 ' SUBSET
                CellSelection_Set = 1
            Case 2 ' only SET but not SubSet
                CellSelection_Set = 2
            Case 3 'All rows
                CellSelection_Set = 3
        End Select

        ' Compared with CHNID_fk, so the channel list box must list channels in lCHN order, as
        ' CreateListsOfControlsCELL fills it.
        Dim CellSelection_CHNID As Integer = lbRepCellCHN.SelectedIndex
        Dim MyReport As New Text.StringBuilder
        ' Bounds 0 to 22 give 23 slots; only 0 to 21 are used, one per item of the parameter list
        ' box, in the same order.
        Dim lstParamSel(22) As Boolean
        For a = 0 To 21
            lstParamSel(a) = False
        Next

        ' Columns appear in list-box order, not in the order the user clicked, since each selected
        ' index only sets its own flag.
        For a = 0 To lbRepCellParam.SelectedIndices.Count - 1
            lstParamSel(lbRepCellParam.SelectedIndices(a)) = True
        Next

        ' Header names follow the flag indices, and the value appends for each row use the same
        ' indices and order, so adding a column means changing the list box items, this header
        ' block and the row block together.
        If lstParamSel(0) = True Then MyReport.Append("ID" & DL)
        If lstParamSel(1) = True Then MyReport.Append("Sample" & DL)
        If lstParamSel(2) = True Then MyReport.Append("FOV" & DL)
        If lstParamSel(3) = True Then MyReport.Append("Set" & DL)
        If lstParamSel(4) = True Then MyReport.Append("SubSet" & DL)
        If lstParamSel(5) = True Then MyReport.Append("Area" & DL)
        If lstParamSel(6) = True Then MyReport.Append("Perimeter" & DL)
        If lstParamSel(7) = True Then MyReport.Append("Circularity" & DL)
        If lstParamSel(8) = True Then MyReport.Append("MGV" & DL)
        If lstParamSel(9) = True Then MyReport.Append("MGVp90" & DL)
        If lstParamSel(10) = True Then MyReport.Append("MGVbg" & DL)
        If lstParamSel(11) = True Then MyReport.Append("SBR" & DL)
        If lstParamSel(12) = True Then MyReport.Append("MGVp10" & DL)
        If lstParamSel(13) = True Then MyReport.Append("Elongation" & DL)
        If lstParamSel(14) = True Then MyReport.Append("Length" & DL)
        If lstParamSel(15) = True Then MyReport.Append("Width" & DL)
        If lstParamSel(16) = True Then MyReport.Append("BoundBoxTop" & DL)
        If lstParamSel(17) = True Then MyReport.Append("BoundBoxLeft" & DL)
        If lstParamSel(18) = True Then MyReport.Append("BoundBoxRight" & DL)
        If lstParamSel(19) = True Then MyReport.Append("BoundBoxBottom" & DL)
        If lstParamSel(20) = True Then MyReport.Append("CenterX" & DL)
        If lstParamSel(21) = True Then MyReport.Append("CenterY" & DL)
        ' Every name already ends with DL, so the header row ends with two tabs before the line
        ' break while data rows end with one.
        MyReport.Append(DL & vbCrLf)
        Dim LastRows As Integer = 0
        ' Maximum is the cell count plus 10 percent, e.g. 500 cells give 550 while Value only runs
        ' to 499, so Value never exceeds Maximum.
        frmAnalyzeIM.progressBarRepCreation.Maximum = lCELL.Count + CInt(lCELL.Count * 0.1)
        For a = 0 To lCELL.Count - 1
            frmAnalyzeIM.progressBarRepCreation.Value = a
            ' Lets the form repaint and handle input while a long cell list is processed; other UI
            ' events can therefore run in the middle of building the report.
            System.Windows.Forms.Application.DoEvents()
            With lCELL(a)
                ' A cell must match the chosen channel and one of the selected samples before the
                ' set mode is checked.
                If .CHNID_fk = CellSelection_CHNID AndAlso lSMPSelID.Contains(.SMPID_fk) Then
                    ' Non-short-circuit And/Or evaluates every term, which only reads fields here.
                    ' A cell with ValSet True and ValSubSet True passes modes 0, 1 and 3 but not
                    ' 2; a cell with neither flag passes only mode 3.
                    If (CellSelection_Set = 0 And .ValSet = True) Or (CellSelection_Set = 1 And .ValSubSet = True) _
                    Or CellSelection_Set = 3 Or (CellSelection_Set = 2 And .ValSet = True And .ValSubSet = False) Then
                        If lstParamSel(0) = True Then MyReport.Append(.ID & DL)
                        ' The sample name comes from lSMP at position SMPID_fk.
                        If lstParamSel(1) = True Then MyReport.Append(lSMP(.SMPID_fk).Name & DL)
                        If lstParamSel(2) = True Then MyReport.Append(.FOVID_fk & DL)
                        If lstParamSel(3) = True Then MyReport.Append(.ValSet & DL)
                        If lstParamSel(4) = True Then MyReport.Append(.ValSubSet & DL)
                        If lstParamSel(5) = True Then MyReport.Append(.AreaOC & DL)
                        If lstParamSel(6) = True Then MyReport.Append(.PerimeterOC & DL)
                        If lstParamSel(7) = True Then MyReport.Append(.Circularity & DL)
                        If lstParamSel(8) = True Then MyReport.Append(.MGV & DL)
                        ' The MGVp90 column prints MGV10max and the MGVp10 column prints MGV10min,
                        ' so header names and field names differ here.
                        If lstParamSel(9) = True Then MyReport.Append(.MGV10max & DL)
                        If lstParamSel(10) = True Then MyReport.Append(.MGVbg & DL)
                        If lstParamSel(11) = True Then MyReport.Append(.SBR & DL)
                        If lstParamSel(12) = True Then MyReport.Append(.MGV10min & DL)
                        If lstParamSel(13) = True Then MyReport.Append(.Elongation & DL)
                        If lstParamSel(14) = True Then MyReport.Append(.Length & DL)
                        If lstParamSel(15) = True Then MyReport.Append(.Width & DL)
                        If lstParamSel(16) = True Then MyReport.Append(.pTop & DL)
                        If lstParamSel(17) = True Then MyReport.Append(.pLeft & DL)
                        If lstParamSel(18) = True Then MyReport.Append(.pRight & DL)
                        If lstParamSel(19) = True Then MyReport.Append(.pBottom & DL)
                        If lstParamSel(20) = True Then MyReport.Append(.pCX & DL)
                        If lstParamSel(21) = True Then MyReport.Append(.pCY & DL)
                        MyReport.Append(vbCrLf)
                        ' Counts only written rows, for the title line.
                        LastRows += 1
                    End If
                End If
            End With
        Next

        ' Title line: channel name from the list box, number of written rows, then the set-mode
        ' label.
        strCellReport = "Cell Report for CHN: " & lbRepCellCHN.SelectedItem.ToString & "; Cells: " & LastRows & "; Selection: "

        If CellSelection_Set = 0 Then strCellReport += "Set"
        If CellSelection_Set = 1 Then strCellReport += "SubSet"
        If CellSelection_Set = 2 Then strCellReport += "Set without SubSet"
        If CellSelection_Set = 3 Then strCellReport += "All detected objects"
        strCellReport += vbCrLf & MyReport.ToString
        ' CreateTopHeader gets IMD.lFOV here rather than a list passed in, and needs it non-empty;
        ' a blank line separates it from the title.
        strCellReport = CreateTopHeader(IMD, IMD.lFOV, lCHN) & vbCrLf & strCellReport
        MyReport = Nothing
    End Sub

    ''' <summary>
    ''' Builds the ROI report: one row for each active ROI, meaning not deleted, Valid, and on a
    ''' selected FOV of a selected sample. A first pass turns the ROI tab controls into one RepCHN
    ''' per channel. A second pass counts, for each active ROI, the marks inside its polygon and
    ''' computes per-channel stats over the ROI's own cells. A third pass writes two header lines
    ''' and the rows in matching column order. Needs CreateListsOfControlsROI to have run for the
    ''' same lCHN, and at least one ROI.
    ''' </summary>
    Sub CreateROIReport(ByRef IMD As Data, ByVal lCHN As List(Of CHN), ByVal lCell As List(Of CELL), ByVal lSMP As List(Of SMP), ByVal lFOV As List(Of FOV), ByVal lROI As List(Of ROI), ByVal lMark As List(Of Mark), ByVal lMarker As List(Of Marker))
        Dim RepCHN As RepCHN
        Dim CtrlSMP_CHN As RCtrlSMP_CHN
        Dim CtrlSMP_Feat As RCtrlSMP_Feat
        Dim CtrlSMP_FeatAdd As RCtrlSMP_FeatAdd
        ' Row dimension of the value arrays; ReDim takes an upper bound, so arrays get lROI.Count
        ' + 1 rows indexed by ROI position, and inactive ROIs keep zeros that are never written
        ' out.
        Dim SMPnums As Integer = lROI.Count
        Dim a, z As Integer
        Dim m_CHN As Integer = 0
        lRepROI = New List(Of RepCHN)
        ' m_CHN is the largest number of additional images of any channel, so the third dimension
        ' of vMGVadd fits every channel; e.g. channels with 0, 2 and 1 images give 2.
        For a = 0 To lCHN.Count - 1
            If lCHN(a).ImgAddName.Count > m_CHN Then m_CHN = lCHN(a).ImgAddName.Count
        Next

        ' A fresh marker table for this report, so counts from any earlier report call are
        ' dropped.
        GenFeat = New RepGenFeat

        ' Arrays get one slot more than there are markers because of the upper-bound rule;
        ' position i holds marker i's ID and name, so marker columns follow lMarker order.
        Dim MarkersID(lMarker.Count) As Integer
        Dim MarkersName(lMarker.Count) As String
        For a = 0 To lMarker.Count - 1
            MarkersID(a) = lMarker(a).ID
            MarkersName(a) = lMarker(a).Name
        Next

        ' In the ROI report vMarkersSMP serves as a table of ROI position by marker position.
        ReDim GenFeat.vMarkersSMP(lROI.Count - 1, lMarker.Count - 1)

        ' Channel a takes lCtrlROI_C(a) and the controls named with a, so the control lists must
        ' have been built from this same lCHN.
        For a = 0 To lCHN.Count - 1
            RepCHN = New RepCHN

            With RepCHN
                CtrlSMP_CHN = lCtrlROI_C(a)
                ' Called on the channel control before its flags are read; CreateSMPReport makes
                ' no such call.
                CtrlSMP_CHN.UpdateUIfromVar()
                ' Each flag is ANDed with the control's doShow, so a control with doShow False
                ' adds no column for that channel.
                .NrSet = CtrlSMP_CHN.NrSet And CtrlSMP_CHN.doShow
                ReDim .vNrSet(SMPnums)
                .NrSubSet = CtrlSMP_CHN.NrSubSet And CtrlSMP_CHN.doShow
                ReDim .vNrSubSet(SMPnums)
                .Percentage = CtrlSMP_CHN.Perc And CtrlSMP_CHN.doShow
                ReDim .vPercentage(SMPnums)

                ' Finds the control named channel index plus feature, e.g. "0Area"; Find returns
                ' Nothing when no name matches and reading its flags then fails, so these names
                ' must equal those made in CreateListsOfControlsROI.
                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "Area")
                ' Second index 0 to 5: set mean, SD and sum, then subset mean, SD and sum, in the
                ' order GetStats fills them further down.
                ReDim .vArea(SMPnums, 5)
                .AreaS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .AreaS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .AreaS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .AreaSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .AreaSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .AreaSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "VolF")
                ReDim .vVolF(SMPnums, 5)
                .VolFS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .VolFS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .VolFS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .VolFSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .VolFSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .VolFSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "VolZ")
                ReDim .vVolZ(SMPnums, 5)
                .VolZS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .VolZS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .VolZS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .VolZSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .VolZSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .VolZSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "MGV")
                ReDim .vMGV(SMPnums, 5)
                .MGVS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "MGVb")
                ReDim .vMGVb(SMPnums, 5)
                .MGVbS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVbS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVbS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVbSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVbSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVbSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlROI_CF.Find(Function(o) o.Name = a & "MGVp90")
                ReDim .vMGVp90(SMPnums, 5)
                .MGVp90S_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVp90S_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVp90S_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVp90SS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVp90SS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVp90SS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                '-----------------
                ReDim .vMGVadd(SMPnums, 5, m_CHN)
                ' Both additional-image arrays use m_CHN as third upper bound for every channel,
                ' so a channel with fewer images leaves its trailing slots at zero.
                ReDim .vMGVaddp90(SMPnums, 5, m_CHN)
                ' Flag arrays are sized to this channel's own image count; with no additional
                ' images the upper bound is -1, giving empty arrays, and the loops over images
                ' then do nothing.
                ReDim .MGVaddS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddS_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90S_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90S_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddSS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddSS_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90SS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90SS_SD(lCHN(a).ImgAddName.Count - 1)

                For z = 0 To lCHN(a).ImgAddName.Count - 1
                    ' Name format "<channel>_<image>MGVadd", e.g. "1_0MGVadd"; Find runs at once,
                    ' so the lambda sees the current a and z.
                    CtrlSMP_FeatAdd = lCtrlROI_CFA.Find(Function(o) o.Name = a & "_" & z & "MGVadd")
                    ' Additional images only have mean and SD flags, for both the plain values and
                    ' the p90 values; no sum column is offered.
                    .MGVaddS_AV(z) = CtrlSMP_FeatAdd.S_MGVAV And CtrlSMP_FeatAdd.doShow
                    .MGVaddS_SD(z) = CtrlSMP_FeatAdd.S_MGVSD And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90S_AV(z) = CtrlSMP_FeatAdd.S_p90AV And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90S_SD(z) = CtrlSMP_FeatAdd.S_p90SD And CtrlSMP_FeatAdd.doShow
                    .MGVaddSS_AV(z) = CtrlSMP_FeatAdd.SS_MGVAV And CtrlSMP_FeatAdd.doShow
                    .MGVaddSS_SD(z) = CtrlSMP_FeatAdd.SS_MGVSD And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90SS_AV(z) = CtrlSMP_FeatAdd.SS_p90AV And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90SS_SD(z) = CtrlSMP_FeatAdd.SS_p90SD And CtrlSMP_FeatAdd.doShow
                Next
            End With
            ' Added in channel order, so lRepROI(i) belongs to lCHN(i); every later loop relies on
            ' this.
            lRepROI.Add(RepCHN)
        Next

        Dim gp As System.Drawing.Drawing2D.GraphicsPath
        ' Counts active ROIs for the closing note of the report.
        Dim MarkersCount As Integer = 0
        Dim iROI, iCHN, iSMP, iMark, iMarker, IndCell As Integer

        ' go thru all ROIs
        For iROI = 0 To lROI.Count - 1
            'get acitve ROI  --> active only!
            If lROI(iROI).deleted = False And lROI(iROI).Valid = True And lFOV((lROI(iROI).FOVID_fk)).SelUSR = True And lSMP(lFOV((lROI(iROI).FOVID_fk)).SMPID_fk).SelUSR = True Then
                ' Only reached for an active ROI; the same four-part test guards the row loop, so
                ' stats exist for exactly the ROIs that get rows. The FOV is taken from lFOV at
                ' position FOVID_fk, and the sample from lSMP at that FOV's SMPID_fk.
                MarkersCount += 1

                If flgReportShowMarks = True Then
                    'Get the markers
                    gp = New System.Drawing.Drawing2D.GraphicsPath
                    ' The ROI outline becomes a filled path, and IsVisible tells whether a mark's
                    ' X, Y falls inside it.
                    gp.AddPolygon(lROI(iROI).P)
                    For iMark = 0 To lMark.Count - 1
                        ' Marks on other FOVs are skipped, since their coordinates refer to
                        ' another image.
                        If lMark(iMark).FOVID_fk = lROI(iROI).FOVID_fk Then
                            If gp.IsVisible(lMark(iMark).X, lMark(iMark).Y) = True Then
                                For iMarker = 0 To lMarker.Count - 1
                                    If lMark(iMark).MarkerID_fk = MarkersID(iMarker) Then
                                        ' One count per mark whose MarkerID_fk equals the marker's
                                        ' ID; a mark matching no marker is not counted anywhere.
                                        GenFeat.vMarkersSMP(iROI, iMarker) += 1
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If


                ' For each channel the ROI's cells are split into LTT, the cells with ValSet, and
                ' FZT, the cells with ValSubSet; a cell with both flags lands in both lists.
                For iCHN = 0 To lRepROI.Count - 1
                    With lRepROI(iCHN)
                        Dim LTT As New List(Of CELL)
                        Dim FZT As New List(Of CELL)
                        Dim NSet, NSubset As Integer

                        For IndCell = 0 To lROI(iROI).CellsID_fk.Count - 1
                            ' CellsID_fk values are used directly as positions in lCell.
                            If lCell(lROI(iROI).CellsID_fk(IndCell)).CHNID_fk = iCHN Then
                                If lCell(lROI(iROI).CellsID_fk(IndCell)).ValSet = True Then LTT.Add(lCell(lROI(iROI).CellsID_fk(IndCell)))
                                If lCell(lROI(iROI).CellsID_fk(IndCell)).ValSubSet = True Then FZT.Add(lCell(lROI(iROI).CellsID_fk(IndCell)))
                            End If
                        Next

                        NSet = LTT.Count
                        NSubset = FZT.Count
                        .vNrSet(iROI) = NSet
                        .vNrSubSet(iROI) = NSubset
                        ' The / operator gives a Double, e.g. 12 subset cells of 40 set cells give
                        ' 30. With no set cells the division yields NaN, or Infinity when subset
                        ' cells exist, and that value is what the report prints.
                        .vPercentage(iROI) = NSubset / NSet * 100


                        ' One value list per feature for the set cells and one for the subset
                        ' cells, each feeding one GetStats call.
                        Dim AreaLTT As New List(Of Single)
                        AreaLTT.Clear()
                        Dim AreaFZT As New List(Of Single)
                        AreaFZT.Clear()

                        Dim VZLTT As New List(Of Single)
                        VZLTT.Clear()
                        Dim VZFZT As New List(Of Single)
                        VZFZT.Clear()

                        Dim VFLTT As New List(Of Single)
                        VFLTT.Clear()
                        Dim VFFZT As New List(Of Single)
                        VFFZT.Clear()

                        Dim MGVLTT As New List(Of Single)
                        MGVLTT.Clear()
                        Dim MGVFZT As New List(Of Single)
                        MGVFZT.Clear()

                        Dim MGVbgLTT As New List(Of Single)
                        MGVbgLTT.Clear()
                        Dim MGVbgFZT As New List(Of Single)
                        MGVbgFZT.Clear()

                        Dim MGV90LTT As New List(Of Single)
                        MGV90LTT.Clear()
                        Dim MGV90FZT As New List(Of Single)
                        MGV90FZT.Clear()

                        ' One list per additional image of this channel; each is created in the
                        ' loop that follows before it is used.
                        Dim MGVaddLTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                        Dim MGVaddFZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                        Dim MGVaddp90LTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                        Dim MGVaddp90FZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)


                        ' iSMP counts additional images here. Each cell's lAddMGV and lAddMGV10max
                        ' must hold at least one entry per additional image of its channel.
                        For iSMP = 0 To lCHN(iCHN).ImgAddName.Count - 1
                            MGVaddLTT(iSMP) = New List(Of Single)
                            MGVaddFZT(iSMP) = New List(Of Single)
                            MGVaddp90LTT(iSMP) = New List(Of Single)
                            MGVaddp90FZT(iSMP) = New List(Of Single)
                            For iMark = 0 To LTT.Count - 1
                                MGVaddLTT(iSMP).Add(LTT(iMark).lAddMGV(iSMP))
                                MGVaddp90LTT(iSMP).Add(LTT(iMark).lAddMGV10max(iSMP))
                            Next
                            For iMark = 0 To FZT.Count - 1
                                MGVaddFZT(iSMP).Add(FZT(iMark).lAddMGV(iSMP))
                                MGVaddp90FZT(iSMP).Add(FZT(iMark).lAddMGV10max(iSMP))
                            Next
                        Next

                        ' iSMP counts cells here; each set cell adds one value to each of the six
                        ' feature lists, so all six lists have equal length.
                        For iSMP = 0 To LTT.Count - 1
                            AreaLTT.Add(LTT(iSMP).AreaOC)
                            VFLTT.Add(LTT(iSMP).VolFpx)
                            VZLTT.Add(LTT(iSMP).VolZpx)
                            MGVLTT.Add(LTT(iSMP).MGV)
                            MGVbgLTT.Add(LTT(iSMP).MGVbg)
                            MGV90LTT.Add(LTT(iSMP).MGV10max)
                        Next


                        For iSMP = 0 To FZT.Count - 1
                            AreaFZT.Add(FZT(iSMP).AreaOC)
                            VFFZT.Add(FZT(iSMP).VolFpx)
                            VZFZT.Add(FZT(iSMP).VolZpx)
                            MGVFZT.Add(FZT(iSMP).MGV)
                            MGVbgFZT.Add(FZT(iSMP).MGVbg)
                            MGV90FZT.Add(FZT(iSMP).MGV10max)
                        Next


                        ' Set statistics go to slots 0 to 2 of the ROI's row, subset statistics to
                        ' slots 3 to 5; an empty list yields zeros.
                        GetStats(AreaLTT, .vArea(iROI, 0), .vArea(iROI, 1), .vArea(iROI, 2))
                        GetStats(VFLTT, .vVolF(iROI, 0), .vVolF(iROI, 1), .vVolF(iROI, 2))
                        GetStats(VZLTT, .vVolZ(iROI, 0), .vVolZ(iROI, 1), .vVolZ(iROI, 2))
                        GetStats(MGVLTT, .vMGV(iROI, 0), .vMGV(iROI, 1), .vMGV(iROI, 2))
                        GetStats(MGVbgLTT, .vMGVb(iROI, 0), .vMGVb(iROI, 1), .vMGVb(iROI, 2))
                        GetStats(MGV90LTT, .vMGVp90(iROI, 0), .vMGVp90(iROI, 1), .vMGVp90(iROI, 2))

                        GetStats(AreaFZT, .vArea(iROI, 3), .vArea(iROI, 4), .vArea(iROI, 5))
                        GetStats(VFFZT, .vVolF(iROI, 3), .vVolF(iROI, 4), .vVolF(iROI, 5))
                        GetStats(VZFZT, .vVolZ(iROI, 3), .vVolZ(iROI, 4), .vVolZ(iROI, 5))
                        GetStats(MGVFZT, .vMGV(iROI, 3), .vMGV(iROI, 4), .vMGV(iROI, 5))
                        GetStats(MGVbgFZT, .vMGVb(iROI, 3), .vMGVb(iROI, 4), .vMGVb(iROI, 5))
                        GetStats(MGV90FZT, .vMGVp90(iROI, 3), .vMGVp90(iROI, 4), .vMGVp90(iROI, 5))

                        For iSMP = 0 To lCHN(iCHN).ImgAddName.Count - 1
                            ' Additional-image statistics use the same six slots, with the image
                            ' position as third index.
                            GetStats(MGVaddLTT(iSMP), .vMGVadd(iROI, 0, iSMP), .vMGVadd(iROI, 1, iSMP), .vMGVadd(iROI, 2, iSMP))
                            GetStats(MGVaddFZT(iSMP), .vMGVadd(iROI, 3, iSMP), .vMGVadd(iROI, 4, iSMP), .vMGVadd(iROI, 5, iSMP))
                            GetStats(MGVaddp90LTT(iSMP), .vMGVaddp90(iROI, 0, iSMP), .vMGVaddp90(iROI, 1, iSMP), .vMGVaddp90(iROI, 2, iSMP))
                            GetStats(MGVaddp90FZT(iSMP), .vMGVaddp90(iROI, 3, iSMP), .vMGVaddp90(iROI, 4, iSMP), .vMGVaddp90(iROI, 5, iSMP))
                        Next

                    End With
                Next

            End If
        Next

        ' RepL1 collects channel or group names and RepL2 feature names; the row loop appends
        ' values in the same order as these headers.
        Dim MyReport As New Text.StringBuilder
        Dim RepL1 As String = ""
        Dim RepL2 As String = ""

        ' Five fixed leading columns for every ROI row.
        RepHeaderAdd(RepL1, RepL2, "ROI", "NAME", DL)
        RepHeaderAdd(RepL1, RepL2, "ROI", "Category", DL)
        RepHeaderAdd(RepL1, RepL2, "Sample", "Name", DL)
        RepHeaderAdd(RepL1, RepL2, "Sample", "NR", DL)
        RepHeaderAdd(RepL1, RepL2, "FOV", "NR", DL)
        If flgReportShowET = True Then
            For a = 0 To lCHN.Count - 1
                RepHeaderAdd(RepL1, RepL2, "ET", lCHN(a).UsrName, DL)
            Next
        End If
        RepHeaderAdd(RepL1, RepL2, "ROI", "Area", DL)
        RepHeaderAdd(RepL1, RepL2, "ROI", "Perimeter", DL)
        ' The number of ROI intensity columns comes from the first ROI's MGV list, and each column
        ' is named after lCHN(z), so every ROI's MGV list must have that length and be no longer
        ' than lCHN.
        For z = 0 To lROI(0).MGV.Count - 1
            RepHeaderAdd(RepL1, RepL2, lCHN(z).UsrName, "ROI_MGV", DL)
            RepHeaderAdd(RepL1, RepL2, lCHN(z).UsrName, "ROI_GVp90", DL)
        Next

        ' Column groups go feature by feature, each group across all channels: counts, Area, VolF,
        ' VolZ, MGV, MGVb, MGVp90, additional images, then markers.
        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).NrSet = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Nr_Set", DL)
            If lRepROI(a).NrSubSet = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Nr_SubSet", DL)
            If lRepROI(a).Percentage = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Percentage", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).AreaS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_AV", DL)
            If lRepROI(a).AreaS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_SD", DL)
            If lRepROI(a).AreaS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_SUM", DL)
            If lRepROI(a).AreaSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_AV", DL)
            If lRepROI(a).AreaSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_SD", DL)
            If lRepROI(a).AreaSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_SUM", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).VolFS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_AV", DL)
            If lRepROI(a).VolFS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_SD", DL)
            If lRepROI(a).VolFS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_SUM", DL)
            If lRepROI(a).VolFSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_AV", DL)
            If lRepROI(a).VolFSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_SD", DL)
            If lRepROI(a).VolFSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_SUM", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).VolZS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_AV", DL)
            If lRepROI(a).VolZS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_SD", DL)
            If lRepROI(a).VolZS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_SUM", DL)
            If lRepROI(a).VolZSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_AV", DL)
            If lRepROI(a).VolZSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_SD", DL)
            If lRepROI(a).VolZSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_SUM", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).MGVS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_AV", DL)
            If lRepROI(a).MGVS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_SD", DL)
            If lRepROI(a).MGVS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_SUM", DL)
            If lRepROI(a).MGVSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_AV", DL)
            If lRepROI(a).MGVSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_SD", DL)
            If lRepROI(a).MGVSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_SUM", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).MGVbS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_AV", DL)
            If lRepROI(a).MGVbS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_SD", DL)
            If lRepROI(a).MGVbS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_SUM", DL)
            If lRepROI(a).MGVbSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_AV", DL)
            If lRepROI(a).MGVbSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_SD", DL)
            If lRepROI(a).MGVbSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_SUM", DL)
        Next

        For a = 0 To lRepROI.Count - 1
            If lRepROI(a).MGVp90S_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_AV", DL)
            If lRepROI(a).MGVp90S_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_SD", DL)
            If lRepROI(a).MGVp90S_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_SUM", DL)
            If lRepROI(a).MGVp90SS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_AV", DL)
            If lRepROI(a).MGVp90SS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_SD", DL)
            If lRepROI(a).MGVp90SS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_SUM", DL)
        Next

        ' Per channel and image: MGV mean and SD for set and subset, then p90 mean and SD; the
        ' sums computed into slots 2 and 5 are not written.
        For a = 0 To lRepROI.Count - 1
            For z = 0 To lCHN(a).ImgAddName.Count - 1
                If lRepROI(a).MGVaddS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_AV_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SD_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddSS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_AV_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddSS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SD_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)

                If lRepROI(a).MGVaddp90S_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_AV_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddp90S_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_SD_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddp90SS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_AV_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepROI(a).MGVaddp90SS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_SD_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
            Next
        Next


        ' Marker columns in lMarker order, matching the positions used in vMarkersSMP.
        If flgReportShowMarks = True Then
            For a = 0 To lMarker.Count - 1
                RepHeaderAdd(RepL1, RepL2, "Marker", MarkersName(a), DL)
            Next
        End If

        ' The same active test as in the stats pass, so every row written has its stats filled.
        For iROI = 0 To lROI.Count - 1
            If lROI(iROI).Valid = True And lROI(iROI).deleted = False And lFOV(lROI(iROI).FOVID_fk).SelUSR = True And lSMP(lFOV((lROI(iROI).FOVID_fk)).SMPID_fk).SelUSR = True Then
                MyReport.Append(lROI(iROI).Name & DL)
                MyReport.Append(lROI(iROI).Category & DL)
                MyReport.Append(lROI(iROI).SampleName & DL)
                MyReport.Append(lSMP(lFOV((lROI(iROI).FOVID_fk)).SMPID_fk).strSMPNr & DL)
                MyReport.Append(lFOV((lROI(iROI).FOVID_fk)).strFOVNr & DL)

                If flgReportShowET = True Then
                    For iCHN = 0 To lCHN.Count - 1
                        ' ET is indexed by each channel's ImgRefID, in channel order, matching the
                        ' ET headers.
                        MyReport.Append(lFOV(lROI(iROI).FOVID_fk).ET(lCHN(iCHN).ImgRefID) & DL)
                    Next
                End If


                MyReport.Append(lROI(iROI).Area & DL)
                MyReport.Append(lROI(iROI).Perimeter & DL)
                ' Two values per entry of this ROI's MGV list, matching the pairs of ROI_MGV and
                ' ROI_GVp90 headers.
                For iSMP = 0 To lROI(iROI).MGV.Count - 1
                    MyReport.Append(lROI(iROI).MGV(iSMP) & DL)
                    MyReport.Append(lROI(iROI).MGV10max(iSMP) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).NrSet = True Then MyReport.Append(lRepROI(iCHN).vNrSet(iROI) & DL)
                    If lRepROI(iCHN).NrSubSet = True Then MyReport.Append(lRepROI(iCHN).vNrSubSet(iROI) & DL)
                    If lRepROI(iCHN).Percentage = True Then MyReport.Append(lRepROI(iCHN).vPercentage(iROI) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).AreaS_AV = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 0) & DL)
                    If lRepROI(iCHN).AreaS_SD = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 1) & DL)
                    If lRepROI(iCHN).AreaS_SUM = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 2) & DL)
                    If lRepROI(iCHN).AreaSS_AV = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 3) & DL)
                    If lRepROI(iCHN).AreaSS_SD = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 4) & DL)
                    If lRepROI(iCHN).AreaSS_SUM = True Then MyReport.Append(lRepROI(iCHN).vArea(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).VolFS_AV = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 0) & DL)
                    If lRepROI(iCHN).VolFS_SD = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 1) & DL)
                    If lRepROI(iCHN).VolFS_SUM = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 2) & DL)
                    If lRepROI(iCHN).VolFSS_AV = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 3) & DL)
                    If lRepROI(iCHN).VolFSS_SD = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 4) & DL)
                    If lRepROI(iCHN).VolFSS_SUM = True Then MyReport.Append(lRepROI(iCHN).vVolF(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).VolZS_AV = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 0) & DL)
                    If lRepROI(iCHN).VolZS_SD = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 1) & DL)
                    If lRepROI(iCHN).VolZS_SUM = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 2) & DL)
                    If lRepROI(iCHN).VolZSS_AV = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 3) & DL)
                    If lRepROI(iCHN).VolZSS_SD = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 4) & DL)
                    If lRepROI(iCHN).VolZSS_SUM = True Then MyReport.Append(lRepROI(iCHN).vVolZ(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).MGVS_AV = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 0) & DL)
                    If lRepROI(iCHN).MGVS_SD = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 1) & DL)
                    If lRepROI(iCHN).MGVS_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 2) & DL)
                    If lRepROI(iCHN).MGVSS_AV = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 3) & DL)
                    If lRepROI(iCHN).MGVSS_SD = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 4) & DL)
                    If lRepROI(iCHN).MGVSS_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGV(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).MGVbS_AV = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 0) & DL)
                    If lRepROI(iCHN).MGVbS_SD = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 1) & DL)
                    If lRepROI(iCHN).MGVbS_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 2) & DL)
                    If lRepROI(iCHN).MGVbSS_AV = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 3) & DL)
                    If lRepROI(iCHN).MGVbSS_SD = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 4) & DL)
                    If lRepROI(iCHN).MGVbSS_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGVb(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    If lRepROI(iCHN).MGVp90S_AV = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 0) & DL)
                    If lRepROI(iCHN).MGVp90S_SD = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 1) & DL)
                    If lRepROI(iCHN).MGVp90S_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 2) & DL)
                    If lRepROI(iCHN).MGVp90SS_AV = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 3) & DL)
                    If lRepROI(iCHN).MGVp90SS_SD = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 4) & DL)
                    If lRepROI(iCHN).MGVp90SS_SUM = True Then MyReport.Append(lRepROI(iCHN).vMGVp90(iROI, 5) & DL)
                Next

                For iCHN = 0 To lRepROI.Count - 1
                    For z = 0 To lCHN(iCHN).ImgAddName.Count - 1
                        If lRepROI(iCHN).MGVaddS_AV(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVadd(iROI, 0, z) & DL)
                        If lRepROI(iCHN).MGVaddS_SD(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVadd(iROI, 1, z) & DL)
                        ' Subset values come from slots 3 and 4; the sums in slots 2 and 5 are
                        ' skipped, in step with the header block.
                        If lRepROI(iCHN).MGVaddSS_AV(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVadd(iROI, 3, z) & DL)
                        If lRepROI(iCHN).MGVaddSS_SD(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVadd(iROI, 4, z) & DL)

                        If lRepROI(iCHN).MGVaddp90S_AV(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVaddp90(iROI, 0, z) & DL)
                        If lRepROI(iCHN).MGVaddp90S_SD(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVaddp90(iROI, 1, z) & DL)
                        If lRepROI(iCHN).MGVaddp90SS_AV(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVaddp90(iROI, 3, z) & DL)
                        If lRepROI(iCHN).MGVaddp90SS_SD(z) = True Then MyReport.Append(lRepROI(iCHN).vMGVaddp90(iROI, 4, z) & DL)
                    Next
                Next

                If flgReportShowMarks = True Then
                    For iMarker = 0 To lMarker.Count - 1
                        ' Counts filled in the marker pass; with flgReportShowMarks False neither
                        ' header nor values are added.
                        MyReport.Append(GenFeat.vMarkersSMP(iROI, iMarker) & DL)
                    Next
                End If

                MyReport.Append(vbCrLf)
            End If
        Next

        ' Layout: top header, blank line, channel header line, feature header line, the rows, then
        ' a note with the total number of ROIs and how many were active.
        strRoiReport = RepL1 & vbCrLf & RepL2 & vbCrLf & MyReport.ToString
        strRoiReport = CreateTopHeader(IMD, lFOV, lCHN) & vbCrLf & strRoiReport
        strRoiReport += vbCrLf & "Note: You have drawn " & lROI.Count & " ROIs. " & MarkersCount & " of them are active. Only active ROIs are shown at this report!"
    End Sub

    ''' <summary>
    ''' Builds either the FOV report, one row per selected FOV of a selected sample, or the sample
    ''' report, one row per selected sample with its cells pooled over the sample's selected FOVs.
    ''' Create_FOV_Report picks the mode, and with it whether the first index of the value arrays is
    ''' a FOV position or a sample position. Control flags come from the lists built by
    ''' CreateListsOfControlsSMP and statistics from GetStats. Headers and rows follow the same
    ''' column order, and CreateTopHeader's lines go in front.
    ''' </summary>
    Sub CreateSMPReport(ByRef imd As Data, ByVal lCHN As List(Of CHN), ByVal lCell As List(Of CELL), ByVal lSMP As List(Of SMP), ByVal lFOV As List(Of FOV), ByVal lMark As List(Of Mark), ByVal lMarker As List(Of Marker), ByVal Create_FOV_Report As Boolean)
        Dim RepCHN As RepCHN
        Dim CtrlSMP_CHN As RCtrlSMP_CHN
        Dim CtrlSMP_Feat As RCtrlSMP_Feat
        Dim CtrlSMP_FeatAdd As RCtrlSMP_FeatAdd
        Dim SMPnums As Integer
        Dim a, z As Integer
        Dim m_CHN As Integer = 0
        lRepSMP = New List(Of RepCHN)
        If Create_FOV_Report = True Then
            ' SMPnums sets the row dimension: FOV count in FOV mode, sample count otherwise.
            SMPnums = lFOV.Count
        Else
            SMPnums = lSMP.Count
        End If

        For a = 0 To lCHN.Count - 1
            If lCHN(a).ImgAddName.Count > m_CHN Then m_CHN = lCHN(a).ImgAddName.Count
        Next

        For a = 0 To lCHN.Count - 1
            RepCHN = New RepCHN

            With RepCHN
                CtrlSMP_CHN = lCtrlSMP_C(a)
                ' Count flags are taken without doShow here, and UpdateUIfromVar isn't called,
                ' unlike in CreateROIReport.
                .NrSet = CtrlSMP_CHN.NrSet
                ReDim .vNrSet(SMPnums)
                .NrSubSet = CtrlSMP_CHN.NrSubSet
                ReDim .vNrSubSet(SMPnums)
                .Percentage = CtrlSMP_CHN.Perc
                ReDim .vPercentage(SMPnums)

                ' Feature flags are ANDed with doShow as in the ROI report; lookups by names such
                ' as "0Area" need the controls made by CreateListsOfControlsSMP.
                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "Area")
                ReDim .vArea(SMPnums, 5)
                .AreaS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .AreaS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .AreaS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .AreaSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .AreaSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .AreaSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "VolF")
                ReDim .vVolF(SMPnums, 5)
                .VolFS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .VolFS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .VolFS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .VolFSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .VolFSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .VolFSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "VolZ")
                ReDim .vVolZ(SMPnums, 5)
                .VolZS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .VolZS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .VolZS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .VolZSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .VolZSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .VolZSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "MGV")
                ReDim .vMGV(SMPnums, 5)
                .MGVS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "MGVb")
                ReDim .vMGVb(SMPnums, 5)
                .MGVbS_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVbS_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVbS_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVbSS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVbSS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVbSS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                CtrlSMP_Feat = lCtrlSMP_CF.Find(Function(o) o.Name = a & "MGVp90")
                ReDim .vMGVp90(SMPnums, 5)
                .MGVp90S_AV = CtrlSMP_Feat.S_AV And CtrlSMP_Feat.doShow
                .MGVp90S_SD = CtrlSMP_Feat.S_SD And CtrlSMP_Feat.doShow
                .MGVp90S_SUM = CtrlSMP_Feat.S_SUM And CtrlSMP_Feat.doShow
                .MGVp90SS_AV = CtrlSMP_Feat.SS_AV And CtrlSMP_Feat.doShow
                .MGVp90SS_SD = CtrlSMP_Feat.SS_SD And CtrlSMP_Feat.doShow
                .MGVp90SS_SUM = CtrlSMP_Feat.SS_SUM And CtrlSMP_Feat.doShow

                '-----------------
                ReDim .vMGVadd(SMPnums, 5, m_CHN)
                ' Third dimension sized to the largest image count of any channel, as in the ROI
                ' report.
                ReDim .vMGVaddp90(SMPnums, 5, m_CHN)
                ReDim .MGVaddS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddS_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90S_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90S_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddSS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddSS_SD(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90SS_AV(lCHN(a).ImgAddName.Count - 1)
                ReDim .MGVaddp90SS_SD(lCHN(a).ImgAddName.Count - 1)

                For z = 0 To lCHN(a).ImgAddName.Count - 1
                    ' Same "<channel>_<image>MGVadd" naming as the ROI controls, searched in the
                    ' sample control list.
                    CtrlSMP_FeatAdd = lCtrlSMP_CFA.Find(Function(o) o.Name = a & "_" & z & "MGVadd")
                    .MGVaddS_AV(z) = CtrlSMP_FeatAdd.S_MGVAV And CtrlSMP_FeatAdd.doShow
                    .MGVaddS_SD(z) = CtrlSMP_FeatAdd.S_MGVSD And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90S_AV(z) = CtrlSMP_FeatAdd.S_p90AV And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90S_SD(z) = CtrlSMP_FeatAdd.S_p90SD And CtrlSMP_FeatAdd.doShow
                    .MGVaddSS_AV(z) = CtrlSMP_FeatAdd.SS_MGVAV And CtrlSMP_FeatAdd.doShow
                    .MGVaddSS_SD(z) = CtrlSMP_FeatAdd.SS_MGVSD And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90SS_AV(z) = CtrlSMP_FeatAdd.SS_p90AV And CtrlSMP_FeatAdd.doShow
                    .MGVaddp90SS_SD(z) = CtrlSMP_FeatAdd.SS_p90SD And CtrlSMP_FeatAdd.doShow
                Next
            End With
            ' Added in channel order, so lRepSMP(i) belongs to lCHN(i).
            lRepSMP.Add(RepCHN)
        Next

        Dim iFOV, iCHN, iSMP, iMark, iMarker As Integer
        Dim CellSelectionSet_cell, CellSelectionSubSet_cell As List(Of CELL)

        ' New marker tables: vMarkersSMP by sample and marker for sample mode, vMarkersFOV by FOV
        ' and marker for FOV mode.
        GenFeat = New RepGenFeat
        Dim MarkersID(lMarker.Count) As Integer
        Dim MarkersName(lMarker.Count) As String
        For a = 0 To lMarker.Count - 1
            MarkersID(a) = lMarker(a).ID
            MarkersName(a) = lMarker(a).Name
        Next

        ReDim GenFeat.vMarkersSMP(lSMP.Count - 1, lMarker.Count - 1)
        ReDim GenFeat.vMarkersFOV(lFOV.Count - 1, lMarker.Count - 1)

        'work on the extra FOV report

        If Create_FOV_Report = True Then
            ' Progress maximum is the FOV count plus 5 percent, e.g. 200 FOVs give 210 while Value
            ' stops at 199.
            frmAnalyzeIM.progressBarRepCreation.Maximum = lFOV.Count + CInt(lFOV.Count * 0.05)


            For iFOV = 0 To lFOV.Count - 1
                frmAnalyzeIM.progressBarRepCreation.Value = iFOV
                System.Windows.Forms.Application.DoEvents()
                ' Only FOVs that are selected and belong to a selected sample get marker counts
                ' and stats; the row loop applies the same test.
                If lFOV(iFOV).SelUSR = True And lSMP(lFOV(iFOV).SMPID_fk).SelUSR = True Then
                    'Get the markers for this ROI
                    For iMarker = 0 To lMarker.Count - 1
                        ' Counts start at zero for each FOV before its marks are tallied.
                        GenFeat.vMarkersFOV(iFOV, iMarker) = 0
                    Next

                    'Get the markers
                    For iMark = 0 To lMark.Count - 1
                        ' Marks are matched by the FOV's ID field while cells are matched by FOV
                        ' position; the two agree when each FOV's ID equals its position in lFOV.
                        If lMark(iMark).FOVID_fk = lFOV(iFOV).ID Then
                            For iMarker = 0 To lMarker.Count - 1
                                If MarkersID(iMarker) = lMark(iMark).MarkerID_fk Then
                                    GenFeat.vMarkersFOV(iFOV, iMarker) += 1
                                End If
                            Next
                        End If
                    Next

                    For iCHN = 0 To lRepSMP.Count - 1
                        With lRepSMP(iCHN)
                            'the smp_fov_chn combination is given
                            'get the cells according to the chn
                            'create CellSelectionSet_cell and CellSelectionSubSet_cell

                            CellSelectionSet_cell = New List(Of CELL)
                            ' Set cells of this channel on this FOV; the New List made just before
                            ' is replaced by the ToList result.
                            CellSelectionSet_cell = lCell.Where(Function(o) o.ValSet = True And o.CHNID_fk = iCHN And o.FOVID_fk = iFOV).ToList
                            CellSelectionSubSet_cell = New List(Of CELL)
                            ' Subset cells are selected independently of set cells, so a cell with
                            ' both flags counts in both.
                            CellSelectionSubSet_cell = lCell.Where(Function(o) o.ValSubSet And o.CHNID_fk = iCHN And o.FOVID_fk = iFOV).ToList

                            'Calculation
                            Dim Nset, Nsubset As Integer
                            Nset = CellSelectionSet_cell.Count
                            Nsubset = CellSelectionSubSet_cell.Count
                            .vNrSet(iFOV) = Nset
                            .vNrSubSet(iFOV) = Nsubset
                            ' E.g. 8 subset cells of 32 set cells give 25; with no set cells the
                            ' Double division yields NaN or Infinity.
                            .vPercentage(iFOV) = Nsubset / Nset * 100

                            Dim AreaLTT As New List(Of Single)
                            AreaLTT.Clear()
                            Dim AreaFZT As New List(Of Single)
                            AreaFZT.Clear()

                            Dim VZLTT As New List(Of Single)
                            VZLTT.Clear()
                            Dim VZFZT As New List(Of Single)
                            VZFZT.Clear()

                            Dim VFLTT As New List(Of Single)
                            VFLTT.Clear()
                            Dim VFFZT As New List(Of Single)
                            VFFZT.Clear()

                            Dim MGVLTT As New List(Of Single)
                            MGVLTT.Clear()
                            Dim MGVFZT As New List(Of Single)
                            MGVFZT.Clear()

                            Dim MGVbgLTT As New List(Of Single)
                            MGVbgLTT.Clear()
                            Dim MGVbgFZT As New List(Of Single)
                            MGVbgFZT.Clear()

                            Dim MGV90LTT As New List(Of Single)
                            MGV90LTT.Clear()
                            Dim MGV90FZT As New List(Of Single)
                            MGV90FZT.Clear()

                            Dim MGVaddLTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddFZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddp90LTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddp90FZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)


                            ' In this FOV branch iSMP counts additional images and iMark counts
                            ' cells.
                            For iSMP = 0 To lCHN(iCHN).ImgAddName.Count - 1
                                MGVaddLTT(iSMP) = New List(Of Single)
                                MGVaddFZT(iSMP) = New List(Of Single)
                                MGVaddp90LTT(iSMP) = New List(Of Single)
                                MGVaddp90FZT(iSMP) = New List(Of Single)
                                For iMark = 0 To CellSelectionSet_cell.Count - 1
                                    MGVaddLTT(iSMP).Add(CellSelectionSet_cell(iMark).lAddMGV(iSMP))
                                    MGVaddp90LTT(iSMP).Add(CellSelectionSet_cell(iMark).lAddMGV10max(iSMP))
                                Next
                                For iMark = 0 To CellSelectionSubSet_cell.Count - 1
                                    MGVaddFZT(iSMP).Add(CellSelectionSubSet_cell(iMark).lAddMGV(iSMP))
                                    MGVaddp90FZT(iSMP).Add(CellSelectionSubSet_cell(iMark).lAddMGV10max(iSMP))
                                Next
                            Next

                            ' Each set cell adds one value to each of the six feature lists.
                            For iSMP = 0 To CellSelectionSet_cell.Count - 1
                                AreaLTT.Add(CellSelectionSet_cell(iSMP).AreaOC)
                                VFLTT.Add(CellSelectionSet_cell(iSMP).VolFpx)
                                VZLTT.Add(CellSelectionSet_cell(iSMP).VolZpx)
                                MGVLTT.Add(CellSelectionSet_cell(iSMP).MGV)
                                MGVbgLTT.Add(CellSelectionSet_cell(iSMP).MGVbg)
                                MGV90LTT.Add(CellSelectionSet_cell(iSMP).MGV10max)
                            Next


                            For iSMP = 0 To CellSelectionSubSet_cell.Count - 1
                                AreaFZT.Add(CellSelectionSubSet_cell(iSMP).AreaOC)
                                VFFZT.Add(CellSelectionSubSet_cell(iSMP).VolFpx)
                                VZFZT.Add(CellSelectionSubSet_cell(iSMP).VolZpx)
                                MGVFZT.Add(CellSelectionSubSet_cell(iSMP).MGV)
                                MGVbgFZT.Add(CellSelectionSubSet_cell(iSMP).MGVbg)
                                MGV90FZT.Add(CellSelectionSubSet_cell(iSMP).MGV10max)
                            Next


                            ' Row index is the FOV position; slots 0 to 2 hold set mean, SD and
                            ' sum, 3 to 5 the same for subset cells.
                            GetStats(AreaLTT, .vArea(iFOV, 0), .vArea(iFOV, 1), .vArea(iFOV, 2))
                            GetStats(VFLTT, .vVolF(iFOV, 0), .vVolF(iFOV, 1), .vVolF(iFOV, 2))
                            GetStats(VZLTT, .vVolZ(iFOV, 0), .vVolZ(iFOV, 1), .vVolZ(iFOV, 2))
                            GetStats(MGVLTT, .vMGV(iFOV, 0), .vMGV(iFOV, 1), .vMGV(iFOV, 2))
                            GetStats(MGVbgLTT, .vMGVb(iFOV, 0), .vMGVb(iFOV, 1), .vMGVb(iFOV, 2))
                            GetStats(MGV90LTT, .vMGVp90(iFOV, 0), .vMGVp90(iFOV, 1), .vMGVp90(iFOV, 2))

                            GetStats(AreaFZT, .vArea(iFOV, 3), .vArea(iFOV, 4), .vArea(iFOV, 5))
                            GetStats(VFFZT, .vVolF(iFOV, 3), .vVolF(iFOV, 4), .vVolF(iFOV, 5))
                            GetStats(VZFZT, .vVolZ(iFOV, 3), .vVolZ(iFOV, 4), .vVolZ(iFOV, 5))
                            GetStats(MGVFZT, .vMGV(iFOV, 3), .vMGV(iFOV, 4), .vMGV(iFOV, 5))
                            GetStats(MGVbgFZT, .vMGVb(iFOV, 3), .vMGVb(iFOV, 4), .vMGVb(iFOV, 5))
                            GetStats(MGV90FZT, .vMGVp90(iFOV, 3), .vMGVp90(iFOV, 4), .vMGVp90(iFOV, 5))

                            For iSMP = 0 To lCHN(iCHN).ImgAddName.Count - 1
                                ' Additional-image statistics per image, with the image position
                                ' as third index.
                                GetStats(MGVaddLTT(iSMP), .vMGVadd(iFOV, 0, iSMP), .vMGVadd(iFOV, 1, iSMP), .vMGVadd(iFOV, 2, iSMP))
                                GetStats(MGVaddFZT(iSMP), .vMGVadd(iFOV, 3, iSMP), .vMGVadd(iFOV, 4, iSMP), .vMGVadd(iFOV, 5, iSMP))
                                GetStats(MGVaddp90LTT(iSMP), .vMGVaddp90(iFOV, 0, iSMP), .vMGVaddp90(iFOV, 1, iSMP), .vMGVaddp90(iFOV, 2, iSMP))
                                GetStats(MGVaddp90FZT(iSMP), .vMGVaddp90(iFOV, 3, iSMP), .vMGVaddp90(iFOV, 4, iSMP), .vMGVaddp90(iFOV, 5, iSMP))
                            Next


                        End With
                    Next
                End If
            Next

        Else ' .. create SMP Report

            ' Progress maximum is the sample count; the bar is made visible only for more than 20
            ' samples, and Value runs from 1 up to the count.
            frmAnalyzeIM.progressBarRepCreation.Maximum = lSMP.Count
            If frmAnalyzeIM.progressBarRepCreation.Maximum > 20 Then
                frmAnalyzeIM.progressBarRepCreation.Visible = True
            End If

            For iSMP = 0 To lSMP.Count - 1
                frmAnalyzeIM.progressBarRepCreation.Value = iSMP + 1
                System.Windows.Forms.Application.DoEvents()

                ' Unselected samples keep zero rows and are not written.
                If lSMP(iSMP).SelUSR = True Then

                    ' Counts start at zero for each selected sample.
                    For iMarker = 0 To lMarker.Count - 1
                        GenFeat.vMarkersSMP(iSMP, iMarker) = 0
                    Next


                    'go thru all mark
                    For iMark = 0 To lMark.Count - 1
                        ' Counts marks whose SMPID_fk equals the sample's ID and which sit on a
                        ' selected FOV, so marks on deselected FOVs are left out.
                        If lMark(iMark).SMPID_fk = lSMP(iSMP).ID And lFOV(lMark(iMark).FOVID_fk).SelUSR = True Then
                            For iMarker = 0 To lMarker.Count - 1
                                If MarkersID(iMarker) = lMark(iMark).MarkerID_fk Then
                                    GenFeat.vMarkersSMP(iSMP, iMarker) += 1
                                End If
                            Next
                        End If
                    Next


                    For iCHN = 0 To lRepSMP.Count - 1
                        With lRepSMP(iCHN)
                            'the smp_fov_chn combination is given
                            'get the cells according to the chn
                            'create CellSelectionSet_cell and CellSelectionSubSet_cell

                            CellSelectionSet_cell = New List(Of CELL)

                            ' Cells are matched by sample position iSMP, not by ID, and limited to
                            ' selected FOVs through lFOV at the cell's FOVID_fk.
                            CellSelectionSet_cell = lCell.Where(Function(o) o.ValSet And o.CHNID_fk = iCHN And o.SMPID_fk = iSMP And lFOV(o.FOVID_fk).SelUSR = True).ToList
                            CellSelectionSubSet_cell = New List(Of CELL)
                            CellSelectionSubSet_cell = lCell.Where(Function(o) o.ValSubSet And o.CHNID_fk = iCHN And o.SMPID_fk = iSMP And lFOV(o.FOVID_fk).SelUSR = True).ToList


                            Dim NSet, NSubset As Integer
                            NSet = CellSelectionSet_cell.Count
                            NSubset = CellSelectionSubSet_cell.Count
                            .vNrSet(iSMP) = NSet
                            .vNrSubSet(iSMP) = NSubset
                            ' Subset cells as a percentage of set cells, e.g. 3 of 12 gives 25.
                            .vPercentage(iSMP) = NSubset / NSet * 100

                            Dim AreaLTT As New List(Of Single)
                            AreaLTT.Clear()
                            Dim AreaFZT As New List(Of Single)
                            AreaFZT.Clear()

                            Dim VZLTT As New List(Of Single)
                            VZLTT.Clear()
                            Dim VZFZT As New List(Of Single)
                            VZFZT.Clear()

                            Dim VFLTT As New List(Of Single)
                            VFLTT.Clear()
                            Dim VFFZT As New List(Of Single)
                            VFFZT.Clear()

                            Dim MGVLTT As New List(Of Single)
                            MGVLTT.Clear()
                            Dim MGVFZT As New List(Of Single)
                            MGVFZT.Clear()

                            Dim MGVbgLTT As New List(Of Single)
                            MGVbgLTT.Clear()
                            Dim MGVbgFZT As New List(Of Single)
                            MGVbgFZT.Clear()

                            Dim MGV90LTT As New List(Of Single)
                            MGV90LTT.Clear()
                            Dim MGV90FZT As New List(Of Single)
                            MGV90FZT.Clear()


                            Dim MGVaddLTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddFZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddp90LTT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)
                            Dim MGVaddp90FZT(lCHN(iCHN).ImgAddName.Count - 1) As List(Of Single)

                            ' iFOV counts additional images here, not FOVs.
                            For iFOV = 0 To lCHN(iCHN).ImgAddName.Count - 1
                                MGVaddLTT(iFOV) = New List(Of Single)
                                MGVaddFZT(iFOV) = New List(Of Single)
                                MGVaddp90LTT(iFOV) = New List(Of Single)
                                MGVaddp90FZT(iFOV) = New List(Of Single)
                                For iMark = 0 To CellSelectionSet_cell.Count - 1
                                    MGVaddLTT(iFOV).Add(CellSelectionSet_cell(iMark).lAddMGV(iFOV))
                                    MGVaddp90LTT(iFOV).Add(CellSelectionSet_cell(iMark).lAddMGV10max(iFOV))
                                Next
                                For iMark = 0 To CellSelectionSubSet_cell.Count - 1
                                    MGVaddFZT(iFOV).Add(CellSelectionSubSet_cell(iMark).lAddMGV(iFOV))
                                    MGVaddp90FZT(iFOV).Add(CellSelectionSubSet_cell(iMark).lAddMGV10max(iFOV))
                                Next
                            Next

                            ' iFOV counts cells here; each set cell feeds all six feature lists.
                            For iFOV = 0 To CellSelectionSet_cell.Count - 1
                                AreaLTT.Add(CellSelectionSet_cell(iFOV).AreaOC)
                                VFLTT.Add(CellSelectionSet_cell(iFOV).VolFpx)
                                VZLTT.Add(CellSelectionSet_cell(iFOV).VolZpx)
                                MGVLTT.Add(CellSelectionSet_cell(iFOV).MGV)
                                MGVbgLTT.Add(CellSelectionSet_cell(iFOV).MGVbg)
                                MGV90LTT.Add(CellSelectionSet_cell(iFOV).MGV10max)
                            Next

                            For iFOV = 0 To CellSelectionSubSet_cell.Count - 1
                                AreaFZT.Add(CellSelectionSubSet_cell(iFOV).AreaOC)
                                VFFZT.Add(CellSelectionSubSet_cell(iFOV).VolFpx)
                                VZFZT.Add(CellSelectionSubSet_cell(iFOV).VolZpx)
                                MGVFZT.Add(CellSelectionSubSet_cell(iFOV).MGV)
                                MGVbgFZT.Add(CellSelectionSubSet_cell(iFOV).MGVbg)
                                MGV90FZT.Add(CellSelectionSubSet_cell(iFOV).MGV10max)
                            Next

                            ' Row index is the sample position; slots as in the FOV branch.
                            GetStats(AreaLTT, .vArea(iSMP, 0), .vArea(iSMP, 1), .vArea(iSMP, 2))
                            GetStats(VFLTT, .vVolF(iSMP, 0), .vVolF(iSMP, 1), .vVolF(iSMP, 2))
                            GetStats(VZLTT, .vVolZ(iSMP, 0), .vVolZ(iSMP, 1), .vVolZ(iSMP, 2))
                            GetStats(MGVLTT, .vMGV(iSMP, 0), .vMGV(iSMP, 1), .vMGV(iSMP, 2))
                            GetStats(MGVbgLTT, .vMGVb(iSMP, 0), .vMGVb(iSMP, 1), .vMGVb(iSMP, 2))
                            GetStats(MGV90LTT, .vMGVp90(iSMP, 0), .vMGVp90(iSMP, 1), .vMGVp90(iSMP, 2))

                            GetStats(AreaFZT, .vArea(iSMP, 3), .vArea(iSMP, 4), .vArea(iSMP, 5))
                            GetStats(VFFZT, .vVolF(iSMP, 3), .vVolF(iSMP, 4), .vVolF(iSMP, 5))
                            GetStats(VZFZT, .vVolZ(iSMP, 3), .vVolZ(iSMP, 4), .vVolZ(iSMP, 5))
                            GetStats(MGVFZT, .vMGV(iSMP, 3), .vMGV(iSMP, 4), .vMGV(iSMP, 5))
                            GetStats(MGVbgFZT, .vMGVb(iSMP, 3), .vMGVb(iSMP, 4), .vMGVb(iSMP, 5))
                            GetStats(MGV90FZT, .vMGVp90(iSMP, 3), .vMGVp90(iSMP, 4), .vMGVp90(iSMP, 5))

                            For iFOV = 0 To lCHN(iCHN).ImgAddName.Count - 1
                                GetStats(MGVaddLTT(iFOV), .vMGVadd(iSMP, 0, iFOV), .vMGVadd(iSMP, 1, iFOV), .vMGVadd(iSMP, 2, iFOV))
                                GetStats(MGVaddFZT(iFOV), .vMGVadd(iSMP, 3, iFOV), .vMGVadd(iSMP, 4, iFOV), .vMGVadd(iSMP, 5, iFOV))
                                GetStats(MGVaddp90LTT(iFOV), .vMGVaddp90(iSMP, 0, iFOV), .vMGVaddp90(iSMP, 1, iFOV), .vMGVaddp90(iSMP, 2, iFOV))
                                GetStats(MGVaddp90FZT(iFOV), .vMGVaddp90(iSMP, 3, iFOV), .vMGVaddp90(iSMP, 4, iFOV), .vMGVaddp90(iSMP, 5, iFOV))
                            Next

                        End With
                    Next
                End If
            Next

        End If

        Dim MyReport As New Text.StringBuilder
        Dim RepL1 As String = ""
        Dim RepL2 As String = ""

        ' The first column holds the sample name in both modes; FOV mode adds sample and FOV
        ' numbers, sample mode a count of FOVs.
        RepHeaderAdd(RepL1, RepL2, "SAMPLE", "NAME", DL)
        If Create_FOV_Report = True Then
            RepHeaderAdd(RepL1, RepL2, "SMP", "Nr", DL)
            RepHeaderAdd(RepL1, RepL2, "FOV", "Nr", DL)
        Else
            RepHeaderAdd(RepL1, RepL2, "Nr of", "FOV", DL)
        End If
        ' Channel count columns come first, then the feature groups across channels, in the same
        ' order as the row loops.
        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).NrSet = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Nr_Set", DL)
            If lRepSMP(a).NrSubSet = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Nr_SubSet", DL)
            If lRepSMP(a).Percentage = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Percentage", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).AreaS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_AV", DL)
            If lRepSMP(a).AreaS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_SD", DL)
            If lRepSMP(a).AreaS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_S_SUM", DL)
            If lRepSMP(a).AreaSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_AV", DL)
            If lRepSMP(a).AreaSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_SD", DL)
            If lRepSMP(a).AreaSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "Area_SS_SUM", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).VolFS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_AV", DL)
            If lRepSMP(a).VolFS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_SD", DL)
            If lRepSMP(a).VolFS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_S_SUM", DL)
            If lRepSMP(a).VolFSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_AV", DL)
            If lRepSMP(a).VolFSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_SD", DL)
            If lRepSMP(a).VolFSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolF_SS_SUM", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).VolZS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_AV", DL)
            If lRepSMP(a).VolZS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_SD", DL)
            If lRepSMP(a).VolZS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_S_SUM", DL)
            If lRepSMP(a).VolZSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_AV", DL)
            If lRepSMP(a).VolZSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_SD", DL)
            If lRepSMP(a).VolZSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "VolZ_SS_SUM", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).MGVS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_AV", DL)
            If lRepSMP(a).MGVS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_SD", DL)
            If lRepSMP(a).MGVS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_S_SUM", DL)
            If lRepSMP(a).MGVSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_AV", DL)
            If lRepSMP(a).MGVSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_SD", DL)
            If lRepSMP(a).MGVSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SS_SUM", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).MGVbS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_AV", DL)
            If lRepSMP(a).MGVbS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_SD", DL)
            If lRepSMP(a).MGVbS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_S_SUM", DL)
            If lRepSMP(a).MGVbSS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_AV", DL)
            If lRepSMP(a).MGVbSS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_SD", DL)
            If lRepSMP(a).MGVbSS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVb_SS_SUM", DL)
        Next

        For a = 0 To lRepSMP.Count - 1
            If lRepSMP(a).MGVp90S_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_AV", DL)
            If lRepSMP(a).MGVp90S_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_SD", DL)
            If lRepSMP(a).MGVp90S_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_S_SUM", DL)
            If lRepSMP(a).MGVp90SS_AV = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_AV", DL)
            If lRepSMP(a).MGVp90SS_SD = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_SD", DL)
            If lRepSMP(a).MGVp90SS_SUM = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGVp90_SS_SUM", DL)
        Next

        ' Additional-image columns: mean and SD only, for set and subset, plain values first, then
        ' p90.
        For a = 0 To lRepSMP.Count - 1
            For z = 0 To lCHN(a).ImgAddName.Count - 1
                If lRepSMP(a).MGVaddS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_AV_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SD_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddSS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_AV_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddSS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "MGV_SD_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)

                If lRepSMP(a).MGVaddp90S_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_AV_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddp90S_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_SD_S_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddp90SS_AV(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_AV_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
                If lRepSMP(a).MGVaddp90SS_SD(z) = True Then RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "GVp90_SD_SS_on_" & lCHN(a).ImgAddName(z).ToString, DL)
            Next

        Next

        If flgReportShowMarks = True Then
            For a = 0 To lMarker.Count - 1
                RepHeaderAdd(RepL1, RepL2, "Marker", MarkersName(a), DL)
            Next
        End If

        ' Counting-frame and ET columns exist only in FOV mode and come after the markers; the row
        ' loop appends them in that order.
        If flgShowCF = True And Create_FOV_Report = True Then
            RepHeaderAdd(RepL1, RepL2, "Counting Frame", "Width (px)", DL)
            RepHeaderAdd(RepL1, RepL2, "Counting Frame", "Height (px)", DL)
        End If


        If flgReportShowET = True And Create_FOV_Report = True Then
            For a = 0 To lRepSMP.Count - 1
                RepHeaderAdd(RepL1, RepL2, lCHN(a).UsrName, "ET (ms)", DL)
            Next
        End If

        'create actual rows
        If Create_FOV_Report = True Then
            For iFOV = 0 To lFOV.Count - 1
                ' Same selection test as the stats pass; values are read at row iFOV.
                If lSMP(lFOV(iFOV).SMPID_fk).SelUSR = True And lFOV(iFOV).SelUSR = True Then
                    ' Sample name and number come from lSMP at the FOV's SMPID_fk position.
                    MyReport.Append(lSMP(lFOV(iFOV).SMPID_fk).Name & DL)
                    MyReport.Append(lSMP(lFOV(iFOV).SMPID_fk).strSMPNr & DL)
                    MyReport.Append(lFOV(iFOV).strFOVNr & DL)
                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).NrSet = True Then MyReport.Append(lRepSMP(a).vNrSet(iFOV) & DL)
                        If lRepSMP(a).NrSubSet = True Then MyReport.Append(lRepSMP(a).vNrSubSet(iFOV) & DL)
                        If lRepSMP(a).Percentage = True Then MyReport.Append(lRepSMP(a).vPercentage(iFOV) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).AreaS_AV = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 0) & DL)
                        If lRepSMP(a).AreaS_SD = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 1) & DL)
                        If lRepSMP(a).AreaS_SUM = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 2) & DL)
                        If lRepSMP(a).AreaSS_AV = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 3) & DL)
                        If lRepSMP(a).AreaSS_SD = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 4) & DL)
                        If lRepSMP(a).AreaSS_SUM = True Then MyReport.Append(lRepSMP(a).vArea(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).VolFS_AV = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 0) & DL)
                        If lRepSMP(a).VolFS_SD = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 1) & DL)
                        If lRepSMP(a).VolFS_SUM = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 2) & DL)
                        If lRepSMP(a).VolFSS_AV = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 3) & DL)
                        If lRepSMP(a).VolFSS_SD = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 4) & DL)
                        If lRepSMP(a).VolFSS_SUM = True Then MyReport.Append(lRepSMP(a).vVolF(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).VolZS_AV = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 0) & DL)
                        If lRepSMP(a).VolZS_SD = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 1) & DL)
                        If lRepSMP(a).VolZS_SUM = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 2) & DL)
                        If lRepSMP(a).VolZSS_AV = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 3) & DL)
                        If lRepSMP(a).VolZSS_SD = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 4) & DL)
                        If lRepSMP(a).VolZSS_SUM = True Then MyReport.Append(lRepSMP(a).vVolZ(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVS_AV = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 0) & DL)
                        If lRepSMP(a).MGVS_SD = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 1) & DL)
                        If lRepSMP(a).MGVS_SUM = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 2) & DL)
                        If lRepSMP(a).MGVSS_AV = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 3) & DL)
                        If lRepSMP(a).MGVSS_SD = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 4) & DL)
                        If lRepSMP(a).MGVSS_SUM = True Then MyReport.Append(lRepSMP(a).vMGV(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVbS_AV = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 0) & DL)
                        If lRepSMP(a).MGVbS_SD = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 1) & DL)
                        If lRepSMP(a).MGVbS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 2) & DL)
                        If lRepSMP(a).MGVbSS_AV = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 3) & DL)
                        If lRepSMP(a).MGVbSS_SD = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 4) & DL)
                        If lRepSMP(a).MGVbSS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVb(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVp90S_AV = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 0) & DL)
                        If lRepSMP(a).MGVp90S_SD = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 1) & DL)
                        If lRepSMP(a).MGVp90S_SUM = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 2) & DL)
                        If lRepSMP(a).MGVp90SS_AV = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 3) & DL)
                        If lRepSMP(a).MGVp90SS_SD = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 4) & DL)
                        If lRepSMP(a).MGVp90SS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVp90(iFOV, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        For z = 0 To lCHN(a).ImgAddName.Count - 1
                            If lRepSMP(a).MGVaddS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iFOV, 0, z) & DL)
                            If lRepSMP(a).MGVaddS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iFOV, 1, z) & DL)
                            ' Subset mean and SD come from slots 3 and 4; sums are skipped, in
                            ' step with the header.
                            If lRepSMP(a).MGVaddSS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iFOV, 3, z) & DL)
                            If lRepSMP(a).MGVaddSS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iFOV, 4, z) & DL)

                            If lRepSMP(a).MGVaddp90S_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iFOV, 0, z) & DL)
                            If lRepSMP(a).MGVaddp90S_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iFOV, 1, z) & DL)
                            If lRepSMP(a).MGVaddp90SS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iFOV, 3, z) & DL)
                            If lRepSMP(a).MGVaddp90SS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iFOV, 4, z) & DL)
                        Next

                    Next

                    If flgReportShowMarks = True Then
                        For iMarker = 0 To lMarker.Count - 1
                            ' Counts from vMarkersFOV for this FOV, in lMarker order.
                            MyReport.Append(GenFeat.vMarkersFOV(iFOV, iMarker) & DL)
                        Next
                    End If

                    If flgShowCF = True Then
                        ' Counting frame from this FOV's own size minus the offsets, e.g. 1200 -
                        ' 50 - 50 = 1100, whereas the top header uses only the first FOV.
                        MyReport.Append((lFOV(iFOV).ImgWidth - imd.CF_offset_Left - imd.CF_offset_Right) & DL)
                        MyReport.Append((lFOV(iFOV).ImgHeight - imd.CF_offset_Top - imd.CF_offset_Bottom) & DL)
                    End If

                    If flgReportShowET = True Then
                        For a = 0 To lRepSMP.Count - 1
                            ' One ET value per channel via the channel's ImgRefID, matching the ET
                            ' headers.
                            MyReport.Append(lFOV(iFOV).ET(lCHN(a).ImgRefID) & DL)
                        Next
                    End If


                    MyReport.Append(vbCrLf)
                End If
            Next

        Else
            'Sample Report .. ignore FOV .. just loop thru SMP
            For iSMP = 0 To lSMP.Count - 1
                ' Rows only for selected samples, in lSMP order.
                If lSMP(iSMP).SelUSR = True Then
                    MyReport.Append(lSMP(iSMP).Name & DL)
                    ' Counts FOVs whose SMPID_fk equals the sample's position and whose SelUSR is
                    ' True.
                    MyReport.Append(lFOV.Where(Function(o) o.SMPID_fk = iSMP And o.SelUSR = True).Count & DL)

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).NrSet = True Then MyReport.Append(lRepSMP(a).vNrSet(iSMP) & DL)
                        If lRepSMP(a).NrSubSet = True Then MyReport.Append(lRepSMP(a).vNrSubSet(iSMP) & DL)
                        If lRepSMP(a).Percentage = True Then MyReport.Append(lRepSMP(a).vPercentage(iSMP) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).AreaS_AV = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 0) & DL)
                        If lRepSMP(a).AreaS_SD = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 1) & DL)
                        If lRepSMP(a).AreaS_SUM = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 2) & DL)
                        If lRepSMP(a).AreaSS_AV = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 3) & DL)
                        If lRepSMP(a).AreaSS_SD = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 4) & DL)
                        If lRepSMP(a).AreaSS_SUM = True Then MyReport.Append(lRepSMP(a).vArea(iSMP, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).VolFS_AV = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 0) & DL)
                        If lRepSMP(a).VolFS_SD = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 1) & DL)
                        If lRepSMP(a).VolFS_SUM = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 2) & DL)
                        If lRepSMP(a).VolFSS_AV = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 3) & DL)
                        If lRepSMP(a).VolFSS_SD = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 4) & DL)
                        If lRepSMP(a).VolFSS_SUM = True Then MyReport.Append(lRepSMP(a).vVolF(iSMP, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).VolZS_AV = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 0) & DL)
                        If lRepSMP(a).VolZS_SD = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 1) & DL)
                        If lRepSMP(a).VolZS_SUM = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 2) & DL)
                        If lRepSMP(a).VolZSS_AV = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 3) & DL)
                        If lRepSMP(a).VolZSS_SD = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 4) & DL)
                        If lRepSMP(a).VolZSS_SUM = True Then MyReport.Append(lRepSMP(a).vVolZ(iSMP, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVS_AV = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 0) & DL)
                        If lRepSMP(a).MGVS_SD = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 1) & DL)
                        If lRepSMP(a).MGVS_SUM = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 2) & DL)
                        If lRepSMP(a).MGVSS_AV = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 3) & DL)
                        If lRepSMP(a).MGVSS_SD = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 4) & DL)
                        If lRepSMP(a).MGVSS_SUM = True Then MyReport.Append(lRepSMP(a).vMGV(iSMP, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVbS_AV = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 0) & DL)
                        If lRepSMP(a).MGVbS_SD = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 1) & DL)
                        If lRepSMP(a).MGVbS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 2) & DL)
                        If lRepSMP(a).MGVbSS_AV = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 3) & DL)
                        If lRepSMP(a).MGVbSS_SD = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 4) & DL)
                        If lRepSMP(a).MGVbSS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVb(iSMP, 5) & DL)
                    Next

                    For a = 0 To lRepSMP.Count - 1
                        If lRepSMP(a).MGVp90S_AV = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 0) & DL)
                        If lRepSMP(a).MGVp90S_SD = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 1) & DL)
                        If lRepSMP(a).MGVp90S_SUM = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 2) & DL)
                        If lRepSMP(a).MGVp90SS_AV = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 3) & DL)
                        If lRepSMP(a).MGVp90SS_SD = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 4) & DL)
                        If lRepSMP(a).MGVp90SS_SUM = True Then MyReport.Append(lRepSMP(a).vMGVp90(iSMP, 5) & DL)
                    Next


                    For a = 0 To lRepSMP.Count - 1
                        For z = 0 To lCHN(a).ImgAddName.Count - 1
                            If lRepSMP(a).MGVaddS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iSMP, 0, z) & DL)
                            If lRepSMP(a).MGVaddS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iSMP, 1, z) & DL)
                            If lRepSMP(a).MGVaddSS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iSMP, 3, z) & DL)
                            If lRepSMP(a).MGVaddSS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVadd(iSMP, 4, z) & DL)

                            If lRepSMP(a).MGVaddp90S_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iSMP, 0, z) & DL)
                            If lRepSMP(a).MGVaddp90S_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iSMP, 1, z) & DL)
                            If lRepSMP(a).MGVaddp90SS_AV(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iSMP, 3, z) & DL)
                            If lRepSMP(a).MGVaddp90SS_SD(z) = True Then MyReport.Append(lRepSMP(a).vMGVaddp90(iSMP, 4, z) & DL)
                        Next
                    Next

                    If flgReportShowMarks = True Then
                        For iMarker = 0 To lMarker.Count - 1
                            ' Counts from vMarkersSMP, filled in the sample pass.
                            MyReport.Append(GenFeat.vMarkersSMP(iSMP, iMarker) & DL)
                        Next
                    End If

                    MyReport.Append(vbCrLf)
                End If
            Next

        End If


        ' Output: top header, blank line, two header lines, then the rows; unlike the ROI report,
        ' no closing note is added.
        strSampleReport = RepL1 & vbCrLf & RepL2 & vbCrLf & MyReport.ToString
        strSampleReport = CreateTopHeader(imd, lFOV, lCHN) & vbCrLf & strSampleReport

    End Sub


    ''' <summary>
    ''' Adds one column to both header lines, keeping them aligned: the group or channel name goes
    ''' on L1 and the feature name on L2, each followed by the delimiter. E.g. "CH1" and "Area_S_AV"
    ''' append CH1 and a tab to L1, and Area_S_AV and a tab to L2. The DL parameter hides the field
    ''' of the same name inside this method.
    ''' </summary>
    Private Sub RepHeaderAdd(ByRef L1 As String, ByRef L2 As String, ByVal ChnName As String, ByVal FeatName As String, ByVal DL As String)
        L1 += ChnName & DL
        L2 += FeatName & DL
    End Sub

    ''' <summary>
    ''' Returns the sum, mean and sample standard deviation (divisor N - 1) of L through the ByRef
    ''' arguments. E.g. for 2, 4, 6: sum 12, mean 4, sum of squares 56, (56 - 3 * 4 * 4) / 2 = 4, SD
    ''' 2. One value gives that value as sum and mean with SD 0. An empty list gives all zeros, so
    ''' empty set or subset lists print 0 rather than NaN.
    ''' </summary>
    Private Sub GetStats(ByVal L As List(Of Single), ByRef _Mean As Double, ByRef _SD As Double, ByRef _Sum As Double)
        Dim X As Double = 0
        Dim X2 As Double = 0
        Dim temp As Single = 0
        Dim N As Integer = L.Count
        ' Needs at least two values, since the variance divides by N - 1.
        If N > 1 Then
            For Each temp In L
                ' Each Single is widened to Double before it is added, so the sum is kept in
                ' double precision.
                X += temp
                ' The square is taken in double precision.
                X2 += CDbl(temp) * temp
            Next
            ' The sum is stored before X is divided down to the mean.
            _Sum = X
            X /= N
            ' One-pass variance: (sum of squares - N * mean * mean) / (N - 1), with X already
            ' turned into the mean. Rounding can make it slightly negative for equal values, so it
            ' is taken as at least 0.
            X2 = Math.Sqrt(Math.Max(0, (X2 - N * X * X) / (N - 1)))
            _Mean = X
            _SD = X2
        Else
            ' A single value has no spread, so SD is 0.
            If N = 1 Then
                _Sum = L(0)
                _Mean = _Sum
                _SD = 0
            Else
                _Sum = 0
                _Mean = 0
                _SD = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the four list boxes on the cell tab that CreateCELLReport reads back: samples, set
    ''' modes, columns and channels. The item order in each list gives the indexes in
    ''' CreateCELLReport their meaning, so the two methods must change together. Setting
    ''' SelectedIndex to 0 on the sample and channel lists needs at least one sample and one
    ''' channel.
    ''' </summary>
    Sub CreateListsOfControlsCELL(ByVal lCHN As List(Of CHN), ByVal lSMP As List(Of SMP), ByVal TabCell As TabPage)
        Dim lbRepCellSet As ListBox = TabCell.Controls.Find("lbCellRepSet", False).First
        Dim lbRepCellSMP As ListBox = TabCell.Controls.Find("lbCellRepSMP", False).First
        Dim lbRepCellParam As ListBox = TabCell.Controls.Find("lbCellRepFEAT", False).First
        Dim lbRepCellCHN As ListBox = TabCell.Controls.Find("lbCellRepCHN", False).First
        Dim a As Integer

        ' Samples in lSMP order, so a list position equals a sample position.
        lbRepCellSMP.Items.Clear()
        For a = 0 To lSMP.Count - 1
            lbRepCellSMP.Items.Add(lSMP(a).Name)
        Next
        lbRepCellSMP.SelectedIndex = 0
        'FEAT_CELL for CELL Report
        lbRepCellSet.Items.Clear()
        ' Positions 0 to 3 here are set modes 0 to 3 in CreateCELLReport.
        lbRepCellSet.Items.Add("Set")
        lbRepCellSet.Items.Add("SubSet")
        lbRepCellSet.Items.Add("Set without Subset")
        lbRepCellSet.Items.Add("Everything")
        lbRepCellSet.SelectedIndex = 0

        lbRepCellParam.Items.Clear()
        ' Items 0 to 21 must stay in this order, matching the lstParamSel indices and the header
        ' and value blocks in CreateCELLReport. SelectedIndex is set after each of the first
        ' eleven items, up to MGVbg; how many stay selected depends on the list box's
        ' SelectionMode.
        lbRepCellParam.Items.Add("ID")
        lbRepCellParam.SelectedIndex = 0
        lbRepCellParam.Items.Add("Sample")
        lbRepCellParam.SelectedIndex = 1
        lbRepCellParam.Items.Add("FOV")
        lbRepCellParam.SelectedIndex = 2
        lbRepCellParam.Items.Add("Set")
        lbRepCellParam.SelectedIndex = 3
        lbRepCellParam.Items.Add("SubSet")
        lbRepCellParam.SelectedIndex = 4
        lbRepCellParam.Items.Add("Area")
        lbRepCellParam.SelectedIndex = 5
        lbRepCellParam.Items.Add("Perimeter")
        lbRepCellParam.SelectedIndex = 6
        lbRepCellParam.Items.Add("Circularity")
        lbRepCellParam.SelectedIndex = 7
        lbRepCellParam.Items.Add("MGV")
        lbRepCellParam.SelectedIndex = 8
        lbRepCellParam.Items.Add("MGVp90")
        lbRepCellParam.SelectedIndex = 9
        lbRepCellParam.Items.Add("MGVbg")
        lbRepCellParam.SelectedIndex = 10
        lbRepCellParam.Items.Add("SBR")
        lbRepCellParam.Items.Add("MGVp10")
        lbRepCellParam.Items.Add("Elongation")
        lbRepCellParam.Items.Add("Length")
        lbRepCellParam.Items.Add("Width")
        lbRepCellParam.Items.Add("BoundBoxTop")
        lbRepCellParam.Items.Add("BoundBoxLeft")
        lbRepCellParam.Items.Add("BoundBoxRight")
        lbRepCellParam.Items.Add("BoundBoxBottom")
        lbRepCellParam.Items.Add("CenterX")
        lbRepCellParam.Items.Add("CenterY")

        ' Channels in lCHN order, so a list position equals CHNID_fk.
        lbRepCellCHN.Items.Clear()
        For a = 0 To lCHN.Count - 1
            lbRepCellCHN.Items.Add(lCHN(a).UsrName)
        Next
        lbRepCellCHN.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Builds the option controls the ROI report reads and places them on TabROI, stacked top to
    ''' bottom: per channel one channel control, six feature controls and one control per additional
    ''' image. Rows step 16 px, additional-image rows 26 px, with a 16 px gap after each channel.
    ''' E.g. channel 0 with two images puts its channel row at 0, features at 16 to 96 and images at
    ''' 112 and 138, and channel 1 starts at 180. The control lists are replaced on each call.
    ''' </summary>
    Sub CreateListsOfControlsROI(ByVal lCHN As List(Of CHN), ByRef TabROI As TabPage)
        lCtrlROI_C = New List(Of RCtrlSMP_CHN)
        lCtrlROI_CF = New List(Of RCtrlSMP_Feat)
        lCtrlROI_CFA = New List(Of RCtrlSMP_FeatAdd)
        Dim StartTop As Integer = 0
        Dim RowHeigt As Integer = 16
        Dim RowHeigthAdd As Integer = 26
        Dim schn As Integer
        Dim sint As Integer

        Dim RepCHNCtrl As RCtrlSMP_CHN
        Dim RepCHNFeatCtrl As RCtrlSMP_Feat
        Dim RepCHNFeatAddCtrl As RCtrlSMP_FeatAdd

        For schn = 0 To lCHN.Count - 1
            ' The channel control is named "CHN" plus the channel index; CreateROIReport finds it
            ' by list position, not by name.
            RepCHNCtrl = New RCtrlSMP_CHN("CHN" & schn)
            RepCHNCtrl.ChannelName = lCHN(schn).UsrName
            RepCHNCtrl.Top = StartTop
            RepCHNCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_C.Add(RepCHNCtrl)

            'Area
            RepCHNFeatCtrl = New RCtrlSMP_Feat
            ' Name is the key CreateROIReport searches for, channel index plus feature;
            ' FeatureName is the label text.
            RepCHNFeatCtrl.Name = schn & "Area"
            RepCHNFeatCtrl.FeatureName = "Area"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "VolZ"
            RepCHNFeatCtrl.FeatureName = "VolZ"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "VolF"
            RepCHNFeatCtrl.FeatureName = "VolF"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGV"
            RepCHNFeatCtrl.FeatureName = "MGV"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGVb"
            RepCHNFeatCtrl.FeatureName = "MGVb"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGVp90"
            RepCHNFeatCtrl.FeatureName = "MGVp90"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlROI_CF.Add(RepCHNFeatCtrl)

            'ADDIMG
            For sint = 0 To lCHN(schn).ImgAddName.Count - 1
                RepCHNFeatAddCtrl = New RCtrlSMP_FeatAdd
                ' Key "<channel>_<image>MGVadd" is searched for by CreateROIReport; the label
                ' names the additional image.
                RepCHNFeatAddCtrl.Name = schn & "_" & sint & "MGVadd"
                RepCHNFeatAddCtrl.FeatureName = "Intensity on " & lCHN(schn).ImgAddName(sint)
                RepCHNFeatAddCtrl.Top = StartTop
                RepCHNFeatAddCtrl.Left = 0
                StartTop += RowHeigthAdd
                lCtrlROI_CFA.Add(RepCHNFeatAddCtrl)
            Next
            ' Extra gap before the next channel's block.
            StartTop += RowHeigt
        Next

        ' Controls are added to the tab only after every position is set: channel controls first,
        ' then feature controls, then additional-image controls.
        For schn = 0 To lCtrlROI_C.Count - 1
            TabROI.Controls.Add(lCtrlROI_C(schn))
        Next
        For sint = 0 To lCtrlROI_CF.Count - 1
            TabROI.Controls.Add(lCtrlROI_CF(sint))
        Next
        For sint = 0 To lCtrlROI_CFA.Count - 1
            TabROI.Controls.Add(lCtrlROI_CFA(sint))
        Next

    End Sub

    ''' <summary>
    ''' Same layout and naming as CreateListsOfControlsROI, but for the sample tab and the lists
    ''' read by CreateSMPReport; both must keep the same feature names, since each report searches
    ''' its own list by those names.
    ''' </summary>
    Sub CreateListsOfControlsSMP(ByVal lCHN As List(Of CHN), ByRef TabSMP As TabPage)
        lCtrlSMP_C = New List(Of RCtrlSMP_CHN)
        lCtrlSMP_CF = New List(Of RCtrlSMP_Feat)
        lCtrlSMP_CFA = New List(Of RCtrlSMP_FeatAdd)
        Dim StartTop As Integer = 0
        Dim RowHeigt As Integer = 16
        Dim RowHeigthAdd As Integer = 26
        Dim schn As Integer
        Dim sint As Integer

        Dim RepCHNCtrl As RCtrlSMP_CHN
        Dim RepCHNFeatCtrl As RCtrlSMP_Feat
        Dim RepCHNFeatAddCtrl As RCtrlSMP_FeatAdd

        For schn = 0 To lCHN.Count - 1
            RepCHNCtrl = New RCtrlSMP_CHN("CHN" & schn)
            RepCHNCtrl.ChannelName = lCHN(schn).UsrName
            RepCHNCtrl.Top = StartTop
            RepCHNCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_C.Add(RepCHNCtrl)

            'Area
            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "Area"
            RepCHNFeatCtrl.FeatureName = "Area"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "VolZ"
            RepCHNFeatCtrl.FeatureName = "VolZ"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "VolF"
            RepCHNFeatCtrl.FeatureName = "VolF"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGV"
            RepCHNFeatCtrl.FeatureName = "MGV"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGVb"
            RepCHNFeatCtrl.FeatureName = "MGVb"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            RepCHNFeatCtrl = New RCtrlSMP_Feat
            RepCHNFeatCtrl.Name = schn & "MGVp90"
            RepCHNFeatCtrl.FeatureName = "MGVp90"
            RepCHNFeatCtrl.Top = StartTop
            RepCHNFeatCtrl.Left = 0
            StartTop += RowHeigt
            lCtrlSMP_CF.Add(RepCHNFeatCtrl)

            'ADDIMG
            For sint = 0 To lCHN(schn).ImgAddName.Count - 1
                RepCHNFeatAddCtrl = New RCtrlSMP_FeatAdd
                RepCHNFeatAddCtrl.Name = schn & "_" & sint & "MGVadd"
                RepCHNFeatAddCtrl.FeatureName = "Intensity on " & lCHN(schn).ImgAddName(sint)
                RepCHNFeatAddCtrl.Top = StartTop
                RepCHNFeatAddCtrl.Left = 0
                StartTop += RowHeigthAdd
                lCtrlSMP_CFA.Add(RepCHNFeatAddCtrl)
            Next
            StartTop += RowHeigt
        Next


        For schn = 0 To lCtrlSMP_C.Count - 1
            TabSMP.Controls.Add(lCtrlSMP_C(schn))
        Next
        For sint = 0 To lCtrlSMP_CF.Count - 1
            TabSMP.Controls.Add(lCtrlSMP_CF(sint))
        Next
        For sint = 0 To lCtrlSMP_CFA.Count - 1
            TabSMP.Controls.Add(lCtrlSMP_CFA(sint))
        Next

    End Sub


    ''' <summary>
    ''' Marker tallies filled during one report call and read back when that call writes its rows.
    ''' </summary>
    Private Class RepGenFeat
        'Width/Height of orig.img orig dimension
        Public ImgWidth() As Integer
        Public ImgHeight() As Integer
        ' Width/Height of counting frame (orig.img orig dimension - edge 
        Public CFWidth() As Integer
        Public CFHeight() As Integer

        'markers on marker/sample
        Public vMarkersSMP(,) As Integer
        ' markers on fov and marker 
        Public vMarkersFOV(,) As Integer
    End Class

    ''' <summary>
    ''' Report options and results for one channel. Each Boolean says whether a column is written,
    ''' and each v array holds the values. The first index is the row position (sample, FOV or ROI).
    ''' For the six-slot arrays the second index runs 0 to 5: set mean, SD and sum, then subset
    ''' mean, SD and sum.
    ''' </summary>
    Private Class RepCHN
        ''' <summary>
        ''' Also filled by CreateROIReport, with rows indexed by ROI position.
        ''' </summary>
        Public NrSet As Boolean = False ' during SMP Report
        Public vNrSet() As Double ' during SMP Report

        Public NrSubSet As Boolean = False ' during SMP Report
        Public vNrSubSet() As Double ' during SMP Report

        Public Percentage As Boolean = False ' during SMP Report
        Public vPercentage() As Double ' during SMP Report

        Public AreaS_AV As Boolean = False
        Public AreaS_SD As Boolean = False
        Public AreaS_SUM As Boolean = False
        Public AreaSS_AV As Boolean = False
        Public AreaSS_SD As Boolean = False
        Public AreaSS_SUM As Boolean = False
        Public vArea(,) As Double

        Public VolZS_AV As Boolean = False
        Public VolZS_SD As Boolean = False
        Public VolZS_SUM As Boolean = False
        Public VolZSS_AV As Boolean = False
        Public VolZSS_SD As Boolean = False
        Public VolZSS_SUM As Boolean = False
        Public vVolZ(,) As Double

        Public VolFS_AV As Boolean = False
        Public VolFS_SD As Boolean = False
        Public VolFS_SUM As Boolean = False
        Public VolFSS_AV As Boolean = False
        Public VolFSS_SD As Boolean = False
        Public VolFSS_SUM As Boolean = False
        Public vVolF(,) As Double

        Public MGVS_AV As Boolean = False
        Public MGVS_SD As Boolean = False
        Public MGVS_SUM As Boolean = False
        Public MGVSS_AV As Boolean = False
        Public MGVSS_SD As Boolean = False
        Public MGVSS_SUM As Boolean = False
        Public vMGV(,) As Double

        Public MGVbS_AV As Boolean = False
        Public MGVbS_SD As Boolean = False
        Public MGVbS_SUM As Boolean = False
        Public MGVbSS_AV As Boolean = False
        Public MGVbSS_SD As Boolean = False
        Public MGVbSS_SUM As Boolean = False
        Public vMGVb(,) As Double

        Public MGVp90S_AV As Boolean = False
        Public MGVp90S_SD As Boolean = False
        Public MGVp90S_SUM As Boolean = False
        Public MGVp90SS_AV As Boolean = False
        Public MGVp90SS_SD As Boolean = False
        Public MGVp90SS_SUM As Boolean = False
        Public vMGVp90(,) As Double

        ''' <summary>
        ''' Indexed by the channel's additional-image position; the report methods size these to
        ''' that channel's image count.
        ''' </summary>
        Public MGVaddS_AV() As Boolean 'set check for mean
        Public MGVaddS_SD() As Boolean 'set check for SD
        Public MGVaddSS_AV() As Boolean 'subset
        Public MGVaddSS_SD() As Boolean
        Public MGVaddp90S_AV() As Boolean 'set check for mean
        Public MGVaddp90S_SD() As Boolean 'set check for SD
        Public MGVaddp90SS_AV() As Boolean 'subset
        Public MGVaddp90SS_SD() As Boolean

        ''' <summary>
        ''' First index is the row, second the slot 0 to 5, third the additional-image position, up
        ''' to the largest image count of any channel.
        ''' </summary>
        Public vMGVadd(,,) As Double
        Public vMGVaddp90(,,) As Double
    End Class
End Class
