' Handles the analysis form's definition grids, its report commands and several menu items. A
' click on an info column of the set/subset grid or the overlap grid lists the names of definition
' variables in DlgDefinitionInfo. A double click on a definition column opens
' frmDlgPersonalDefinitons, and its strReturn decides whether the edited text goes back into one
' cell or into every row. The four report buttons follow one sequence: disable all report buttons,
' build the report through IMD.Report, add a header, show the text in txtReport, copy it to the
' clipboard, split it into dataGridReport with ReportToDataGrid, then re-enable the buttons and
' show the elapsed time. The ROI report first works out which cells overlap each ROI by Clipper
' polygon intersection. GetFOVInfo builds a per-channel summary of cell counts for the selected
' FOV.
Imports System.IO

Partial Public Class frmAnalyzeIM

    Private Sub myDGSetDef_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles myDGSetDef.CellContentClick
        ' The grid's row index is used directly as an index into IMD.lCHN, so the row order must
        ' match the order of the channel list.
        Dim myRowIndex As Integer = e.RowIndex

        'phen
        Dim strInfo As String = ""
        ' Column 1 lists only the keys of the channel's ContextSet variables, one per line; two
        ' variables give two lines, each ending in vbCrLf.
        If e.ColumnIndex = 1 Then
            For Each kvp As KeyValuePair(Of String, Object) In IMD.lCHN(myRowIndex).ContextSet.Variables
                strInfo = strInfo & kvp.Key & vbCrLf
            Next
            ' DoShow is set True before ShowInfo, the same order used for DlgFOVInfo below, where
            ' ShowInfo is only called again while DoShow is True.
            DlgDefinitionInfo.DoShow = True
            DlgDefinitionInfo.ShowInfo(strInfo)
        End If
        'subset
        If e.ColumnIndex = 3 Then
            For Each kvp As KeyValuePair(Of String, Object) In IMD.lCHN(myRowIndex).ContextSubSet.Variables
                strInfo = strInfo & kvp.Key & vbCrLf
            Next
            DlgDefinitionInfo.DoShow = True
            DlgDefinitionInfo.ShowInfo(strInfo)
        End If
    End Sub

    ' The cell's double click opens the dialog, since Mono raises no CellContentDoubleClick for
    ' text cells; it starts editing the cell, so that edit is ended first. The same holds for
    ' myDGovlDef below.
    Private Sub myDGSetDef_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles myDGSetDef.CellDoubleClick
        'phen
        If e.ColumnIndex = 2 Then
            myDGSetDef.EndEdit()
            ' CurrentCell, not e.RowIndex, picks the cell, which relies on the double click having
            ' made the clicked cell current.
            frmDlgPersonalDefinitons.strDefinition = myDGSetDef.CurrentCell.Value
            frmDlgPersonalDefinitons.strType = "Set"
            frmDlgPersonalDefinitons.ShowDialog()
            ' "Cancel" leaves the grid untouched, and any value other than "Ok" or "All" also
            ' changes nothing.
            If frmDlgPersonalDefinitons.strReturn = "Cancel" Then
            Else
                If frmDlgPersonalDefinitons.strReturn = "Ok" Then
                    myDGSetDef.CurrentCell.Value = frmDlgPersonalDefinitons.strDefinition
                End If

                ' "All" copies the one definition into column 2 of every row, so each channel gets
                ' the same set definition.
                If frmDlgPersonalDefinitons.strReturn = "All" Then
                    For i As Integer = 0 To myDGSetDef.RowCount - 1
                        myDGSetDef.Rows(i).Cells(2).Value = frmDlgPersonalDefinitons.strDefinition
                    Next
                End If
            End If
        End If

        'Subset
        If e.ColumnIndex = 4 Then
            myDGSetDef.EndEdit()
            frmDlgPersonalDefinitons.strDefinition = myDGSetDef.CurrentCell.Value
            frmDlgPersonalDefinitons.strType = "SubSet"
            frmDlgPersonalDefinitons.ShowDialog()
            If frmDlgPersonalDefinitons.strReturn = "Cancel" Then
            Else
                If frmDlgPersonalDefinitons.strReturn = "Ok" Then
                    myDGSetDef.CurrentCell.Value = frmDlgPersonalDefinitons.strDefinition
                End If

                If frmDlgPersonalDefinitons.strReturn = "All" Then
                    For i As Integer = 0 To myDGSetDef.RowCount - 1
                        myDGSetDef.Rows(i).Cells(4).Value = frmDlgPersonalDefinitons.strDefinition
                    Next
                End If
            End If

        End If
    End Sub

    Private Sub myDGovlDef_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles myDGovlDef.CellContentClick
        Dim strInfo As String = ""
        ' Every row shows the variables of the first overlap definition, IMD.lOVLDEF(0); the
        ' clicked row index is not used.
        If e.ColumnIndex = 2 Then
            For Each kvp As KeyValuePair(Of String, Object) In IMD.lOVLDEF(0).ContextOverlap.Variables
                strInfo = strInfo & kvp.Key & vbCrLf
            Next
            DlgDefinitionInfo.DoShow = True
            DlgDefinitionInfo.ShowInfo(strInfo)
        End If
    End Sub

    Private Sub myDGovlDef_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles myDGovlDef.CellDoubleClick
        ' Column 3 holds the overlay definition; the sequence matches the set grid, with strType
        ' "Overlay", and "All" fills column 3 of every row.
        If e.ColumnIndex = 3 Then
            myDGovlDef.EndEdit()
            frmDlgPersonalDefinitons.strDefinition = myDGovlDef.CurrentCell.Value
            frmDlgPersonalDefinitons.strType = "Overlay"
            frmDlgPersonalDefinitons.ShowDialog()
            If frmDlgPersonalDefinitons.strReturn = "Cancel" Then
            Else
                If frmDlgPersonalDefinitons.strReturn = "Ok" Then
                    myDGovlDef.CurrentCell.Value = frmDlgPersonalDefinitons.strDefinition
                End If

                If frmDlgPersonalDefinitons.strReturn = "All" Then
                    For i As Integer = 0 To myDGovlDef.RowCount - 1
                        myDGovlDef.Rows(i).Cells(3).Value = frmDlgPersonalDefinitons.strDefinition
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        ' Saves to the file named by IMD.FNMetadata inside IMD.DirMetadata.
        IMD.SaveDataSetToFiles(Path.Combine(IMD.DirMetadata, IMD.FNMetadata), True)
    End Sub

    Private Sub ResetZoomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetZoomToolStripMenuItem.Click
        ' The offsets go back to zero and the zoom to DefaultZoomFactor before DrawImg, so the
        ' redraw uses the reset view.
        IMGdx = 0
        IMGdy = 0
        IMGzoom = DefaultZoomFactor
        DrawImg()
    End Sub

    Private Sub CellInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CellInfoToolStripMenuItem.Click
        DlgCellInfo.DoShow = True
        DlgCellInfo.Show()
    End Sub

    Private Sub Panel5_Paint(sender As Object, e As PaintEventArgs)


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Menu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles myMenu.ItemClicked

    End Sub


    Private Sub SetReportTabs()

    End Sub

    ''' <summary>
    ''' Shares CreateSMPReport and strSampleReport with the FOV report handler; the two differ only
    ''' in the last argument (False here, True there) and in the header text.
    ''' </summary>
    Private Sub cmdRepGenSMPREP_Click(sender As Object, e As EventArgs) Handles cmdRepGenSMPREP.Click
        Dim mySW = New Stopwatch
        mySW.Start()
        ' All four report buttons are disabled while any report runs, because ReportToDataGrid
        ' calls Application.DoEvents, which would otherwise let a second click start another
        ' report partway through.
        cmdRepGenCELLREP.Enabled = False
        cmdRepGenROIREP.Enabled = False
        cmdRepGenSMPREP.Enabled = False
        cmdRepGenFOVREP.Enabled = False
        lblRepInProgress.Visible = True
        ' Refresh repaints now, so the disabled buttons and the progress label appear before the
        ' blocking report creation starts.
        Me.Refresh()

        IMD.Report.CreateSMPReport(IMD, IMD.lCHN, IMD.lCELL, IMD.lSMP, IMD.lFOV, IMD.lMark, IMD.lMarker, False)
        ' The header is a rule line, a title with Val_strVersion and the current time, and another
        ' rule line, followed by the report body.
        Dim myRep As String = "'============================================================='" & vbCrLf &
                              "SAMPLE REPORT - ACMEtool3 (" & Val_strVersion & ") - " & DateTime.Now.ToString & vbCrLf &
                              "'============================================================='" & vbCrLf &
                              IMD.Report.strSampleReport

        'display report in text area
        txtReport.Text = myRep
        Me.TabControlReport.SelectTab(0)
        SetReportTabs()

        'to clipboard
        Clipboard.SetText(myRep)

        ' The same text shown in txtReport is split into grid columns at each tab.
        ReportToDataGrid(myRep)

        mySW.Stop()
        lblRepInProgress.Visible = False
        cmdRepGenCELLREP.Enabled = True
        cmdRepGenROIREP.Enabled = True
        cmdRepGenSMPREP.Enabled = True
        cmdRepGenFOVREP.Enabled = True
        progressBarRepCreation.Visible = False

        ' Elapsed milliseconds are shown as seconds with two decimals; for example, 1234 ms gives
        ' 1.23.
        Dim msgTime As String = "Report created in " & Math.Round(mySW.ElapsedMilliseconds / 1000, 2) & " seconds."
        frmMsgBox.message = msgTime
        frmMsgBox.Show()
    End Sub

    ''' <summary>
    ''' Splits the report into lines and each line at tab characters, giving one grid row per line
    ''' and one cell per field.
    ''' </summary>
    Private Sub ReportToDataGrid(ByVal myRep As String)
        Dim maxCols As Integer = 0

        Dim stringReader As New StringReader(myRep)
        Dim tmpArray As String()

        ' The grid is hidden while it fills so it is not redrawn for every added row; its earlier
        ' visibility is restored afterwards.
        Dim tmpisVisible As Boolean = dataGridReport.Visible
        dataGridReport.Visible = False
        dataGridReport.Columns.Clear()

        ' The loop runs 0 To dgColCount, so 301 columns with indices 0 to 300 are created before
        ' any row is added.
        Dim dgColCount As Integer = 300 'max number of datagrid columns
        ' define empty datagrid columns
        For i = 0 To dgColCount
            ' initialize text box column and define it's properties
            Dim txtBox = New System.Windows.Forms.DataGridViewTextBoxColumn
            txtBox.DataPropertyName = "PropertyName"
            txtBox.HeaderText = "" 'will be empty
            ' Column names are the index as text, "0" to "300", through implicit conversion.
            txtBox.Name = i
            dataGridReport.Columns.Add(txtBox)
        Next


        ' read through every line of the report, and write it to datagrid
        While stringReader.Peek() >= 0
            ' Split always returns at least one element, so a blank line becomes a row with one
            ' empty cell.
            tmpArray = stringReader.ReadLine().Split(vbTab)
            dataGridReport.Rows.Add(tmpArray)
            ' maxCols keeps the largest upper bound over all lines; for example, a line with 4
            ' fields gives UBound 3.
            If UBound(tmpArray) > maxCols Then maxCols = UBound(tmpArray)
            ' DoEvents keeps the window responsive while long reports are loaded row by row.
            Application.DoEvents()
        End While

        ' remove empty columns
        For i = dgColCount To maxCols Step -1
            ' Columns are removed from index 300 downward, down to and including index maxCols;
            ' removing from the end keeps the lower indices unchanged during the loop.
            dataGridReport.Columns.RemoveAt(i)
        Next

        dataGridReport.Visible = tmpisVisible

        ' Dark mode colours from frmStart are applied to the background and the default cell style
        ' after the grid is filled.
        If frmStart.DarkMode Then
            dataGridReport.BackgroundColor = frmStart.DarkModeBackColorWindow
            dataGridReport.DefaultCellStyle.BackColor = frmStart.DarkModeBackColorBoxes
            dataGridReport.DefaultCellStyle.ForeColor = frmStart.DarkModeForeColorBoxes
        End If
    End Sub

    Private Sub txtInfo_TextChanged(sender As Object, e As EventArgs) Handles txtInfo.TextChanged

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub cmdRepGenROIREP_Click(sender As Object, e As EventArgs) Handles cmdRepGenROIREP.Click
        ' The IsNothing test must come first, because ElseIf reads Count only after the list is
        ' known to exist.
        If IsNothing(IMD.lROI) Then
            MsgBox("There are no ROIs!")
            Exit Sub
        ElseIf IMD.lROI.Count = 0 Then
            MsgBox("Can not find any ROIs!")
            Exit Sub
        End If

        Dim mySW = New Stopwatch
        mySW.Start()
        cmdRepGenCELLREP.Enabled = False
        cmdRepGenROIREP.Enabled = False
        cmdRepGenSMPREP.Enabled = False
        cmdRepGenFOVREP.Enabled = False
        lblRepInProgress.Visible = True
        Me.Refresh()

        'CalcCellsinROI for every ROI
        Dim myClip As ClipperLib.Clipper
        ' Each ROI's cell membership is rebuilt from scratch on every run, so the counts do not
        ' add up over repeated reports.
        For Each cy As ROI In IMD.lROI
            cy.CellsID_fk = New List(Of Integer)
            cy.CellsID_fk.Clear()
            ' NrCellsS and NrCellsSS get one zero per channel and are indexed by a cell's CHNID_fk
            ' below, so CHNID_fk must lie between 0 and lCHN.Count - 1.
            cy.NrCellsS = New List(Of Integer)
            cy.NrCellsSS = New List(Of Integer)
            For i = 0 To IMD.lCHN.Count - 1
                cy.NrCellsS.Add(0)
                cy.NrCellsSS.Add(0)
            Next
            ' Only cells in the ROI's own FOV are tested against its polygon.
            For Each cc As CELL In IMD.lCELL.Where(Function(C)
                                                       Return C.FOVID_fk = cy.FOVID_fk
                                                   End Function)
                myClip = New ClipperLib.Clipper
                ' Every cell's ID must exist in lPOLY. First throws InvalidOperationException
                ' otherwise.
                Dim curPoly As POLY = IMD.lPOLY.First(Function(Pl)
                                                          Return Pl.ID = cc.ID
                                                      End Function)

                ' pathsub receives the cell outline as the subject, pathclip the ROI outline as
                ' the clip, and solution the intersection polygons.
                Dim pathsub As New List(Of ClipperLib.IntPoint), pathclip As New List(Of ClipperLib.IntPoint), solution As New List(Of List(Of ClipperLib.IntPoint))

                For ip As Integer = 0 To curPoly.P.Count - 1
                    ' Clipper works on integer points, so coordinates are scaled by 10 and
                    ' converted to Int64, keeping one decimal place; CType rounds, so X = 12.37
                    ' gives 123.7, stored as 124.
                    pathsub.Add(New ClipperLib.IntPoint(CType(curPoly.P(ip).X * 10.0F, Int64), CType(curPoly.P(ip).Y * 10.0F, Int64)))
                Next
                For ip As Integer = 0 To cy.P.Count - 1
                    ' The ROI outline is scaled by the same factor of 10 for each cell, so both
                    ' paths share one coordinate grid.
                    pathclip.Add(New ClipperLib.IntPoint(CType(cy.P(ip).X * 10.0F, Int64), CType(cy.P(ip).Y * 10.0F, Int64)))
                Next

                myClip.Clear()
                myClip.AddPolygon(pathsub, ClipperLib.PolyType.ptSubject)
                myClip.AddPolygon(pathclip, ClipperLib.PolyType.ptClip)
                ' Both polygons use even-odd fill; a non-empty solution counts the cell as
                ' belonging to the ROI, even when only part of the cell overlaps it.
                myClip.Execute(ClipperLib.ClipType.ctIntersection, solution, ClipperLib.PolyFillType.pftEvenOdd, ClipperLib.PolyFillType.pftEvenOdd)
                If solution.Count > 0 Then
                    'add cell to ROI data
                    cy.CellsID_fk.Add(cc.ID)
                    'Add cell to NrCells for CHN
                    cy.NrCellsS(cc.CHNID_fk) += 1
                    'and SubSet
                    If cc.ValSubSet Then
                        ' The subset count only rises for a cell already counted in the set count,
                        ' so for each channel NrCellsSS never exceeds NrCellsS.
                        cy.NrCellsSS(cc.CHNID_fk) += 1
                    End If
                End If
            Next
        Next

        IMD.Report.CreateROIReport(IMD, IMD.lCHN, IMD.lCELL, IMD.lSMP, IMD.lFOV, IMD.lROI, IMD.lMark, IMD.lMarker)
        Dim myRep As String = "'=========================================================='" & vbCrLf &
                              "ROI REPORT - ACMEtool3 (" & Val_strVersion & ") - " & DateTime.Now.ToString & vbCrLf &
                              "'=========================================================='" & vbCrLf
        myRep = myRep & IMD.Report.strRoiReport

        'display report in text area
        txtReport.Text = myRep
        Me.TabControlReport.SelectTab(0)
        SetReportTabs()

        'to clipboard
        Clipboard.SetText(myRep)

        ReportToDataGrid(myRep)

        mySW.Stop()
        lblRepInProgress.Visible = False
        cmdRepGenCELLREP.Enabled = True
        cmdRepGenROIREP.Enabled = True
        cmdRepGenSMPREP.Enabled = True
        cmdRepGenFOVREP.Enabled = True
        Dim msgTime As String = "Report created in " & Math.Round(mySW.ElapsedMilliseconds / 1000, 2) & " seconds."

        frmMsgBox.message = msgTime
        frmMsgBox.Show()
    End Sub

    ''' <summary>
    ''' For each ROI, one image file name is built per channel in lCHN order; the loop below reads
    ''' MGV, MGV10max and MGV10min with the same channel index i.
    ''' </summary>
    Private Sub cmdCalcROIGrayValues_Click_1(sender As Object, e As EventArgs) Handles cmdCalcROIGrayValues.Click
        Dim myFNs As New List(Of String)
        Application.DoEvents()
        ' MsgBox offers only OK, so it just pauses before the calculation begins.
        MsgBox("Click OK to start, this may take some time ...")
        Dim i As Integer
        Dim myStopwatch As New Stopwatch
        myStopwatch.Start()
        For Each cy As ROI In IMD.lROI
            myFNs.Clear()
            For i = 0 To IMD.lCHN.Count - 1
                ' lFOV is indexed by cy.FOVID_fk and lSMP by the FOV's SMPID_fk, so these IDs must
                ' equal list positions.
                myFNs.Add(Path.Combine(IMD.DirImages, IMD.GetImageFN(IMD.lSMP(IMD.lFOV(cy.FOVID_fk).SMPID_fk), IMD.lFOV(cy.FOVID_fk), IMD.lCHN(i))))
            Next
            cy.GetGrayValues(myFNs)
            cy.Pinside = Nothing
            cy.MGVs = ""
            cy.Max10PercMGVs = ""
            cy.Min10PercMGVs = ""
            For i = 0 To IMD.lCHN.Count - 1
                ' Each value is rounded to one decimal and followed by a semicolon; for example,
                ' MGV values 12.34 and 56.78 give "12.3;56.8;".
                cy.MGVs = cy.MGVs & Math.Round(cy.MGV(i), 1) & ";"
                cy.Max10PercMGVs = cy.Max10PercMGVs & Math.Round(cy.MGV10max(i), 1) & ";"
                cy.Min10PercMGVs = cy.Min10PercMGVs & Math.Round(cy.MGV10min(i), 1) & ";"
            Next
            ' The grid is invalidated after each ROI, so it repaints as results come in.
            dgReportA.Invalidate()
        Next

        ' Unlike the report handlers, this message shows raw milliseconds.
        MsgBox("Calculation completed in " & myStopwatch.ElapsedMilliseconds & " ms.")
        myStopwatch = Nothing
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Follows the same sequence as the other reports, but also shows the progress bar and passes
    ''' TReportCell to CreateCELLReport.
    ''' </summary>
    Private Sub cmdRepGenCELLREP_Click(sender As Object, e As EventArgs) Handles cmdRepGenCELLREP.Click
        Dim mySW = New Stopwatch
        mySW.Start()
        progressBarRepCreation.Visible = True
        cmdRepGenCELLREP.Enabled = False
        cmdRepGenROIREP.Enabled = False
        cmdRepGenSMPREP.Enabled = False
        cmdRepGenFOVREP.Enabled = False
        lblRepInProgress.Visible = True
        Me.Refresh()
        IMD.Report.CreateCELLReport(IMD, IMD.lCELL, IMD.lSMP, IMD.lCHN, TReportCell)

        Dim myRep As String = "'==========================================================='" & vbCrLf &
                              "CELL REPORT - ACMEtool3 (" & Val_strVersion & ") - " & DateTime.Now.ToString & vbCrLf &
                              "'==========================================================='" & vbCrLf &
                              IMD.Report.strCellReport
        Me.TabControlReport.SelectTab(0)
        txtReport.Text = myRep

        SetReportTabs()
        'to clipboard
        Clipboard.SetText(myRep)

        ReportToDataGrid(myRep)

        ' The bar is filled to its maximum before it is hidden.
        progressBarRepCreation.Value = progressBarRepCreation.Maximum
        mySW.Stop()
        progressBarRepCreation.Visible = False
        lblRepInProgress.Visible = False
        cmdRepGenCELLREP.Enabled = True
        cmdRepGenROIREP.Enabled = True
        cmdRepGenSMPREP.Enabled = True
        cmdRepGenFOVREP.Enabled = True
        Dim msgTime As String = "Report created in " & Math.Round(mySW.ElapsedMilliseconds / 1000, 2) & " seconds."
        frmMsgBox.message = msgTime
        frmMsgBox.Show()
    End Sub

    Private Sub MenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MenuToolStripMenuItem.Click
        Debug.WriteLine("menu clicked ...")
    End Sub

    Private Sub myPB_MouseEnter(sender As Object, e As EventArgs) Handles myPB.MouseEnter
        ' myTV.MouseOnPB tracks whether the pointer is over myPB, and it is only updated once IMD
        ' data is loaded.
        If IMDloaded Then
            myTV.MouseOnPB = True
        End If
    End Sub

    Private Sub myPB_MouseLeave(sender As Object, e As EventArgs) Handles myPB.MouseLeave
        If IMDloaded Then
            myTV.MouseOnPB = False
        End If

    End Sub


    ''' <summary>
    ''' Builds a fixed-width text summary of the selected FOV and, for each channel, its set and
    ''' subset cell counts.
    ''' </summary>
    Public Function GetFOVInfo() As String
        Dim outStr As New System.Text.StringBuilder
        Dim mySW As New Stopwatch
        mySW.Start()

        If Not IsNothing(selFOV) Then
            ' {0,11} right-aligns the label in 11 characters and {1,-7} left-aligns the value in
            ' 7, so the colons line up in a monospaced font.
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Sample", IMD.lSMP(selFOV.SMPID_fk).Name)
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "FOV #", selFOV.strFOVNr)
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "width", selFOV.ImgWidth)
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "heigth", selFOV.ImgHeight)
            ' The CF size is the image size minus the offsets; for example, a width of 1000 with
            ' left 10 and right 20 gives 970.
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "CF width", selFOV.ImgWidth - IMD.CF_offset_Left - IMD.CF_offset_Right)
            outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf & vbCrLf, "CF height", selFOV.ImgHeight - IMD.CF_offset_Top - IMD.CF_offset_Bottom)

            Dim NrSet, NrSubSet As Double
            ' Here cells are matched by the channel's ID, not by list index as in the ROI report.
            For iCHN = 0 To IMD.lCHN.Count - 1
                ' The counts are held in Doubles, so the percentage below uses floating-point
                ' division.
                NrSet = IMD.lCELL.Where(Function(C)
                                            Return C.FOVID_fk = selFOV.ID AndAlso
                                                C.CHNID_fk = IMD.lCHN(iCHN).ID AndAlso
                                                C.ValSet
                                        End Function).Count
                NrSubSet = IMD.lCELL.Where(Function(C)
                                               Return C.FOVID_fk = selFOV.ID AndAlso
                                                   C.CHNID_fk = IMD.lCHN(iCHN).ID AndAlso
                                                   C.ValSubSet
                                           End Function).Count
                outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Channel", IMD.lCHN(iCHN).UsrName)
                outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Set", NrSet)
                outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "SubSet", NrSubSet)
                ' For example, 25 subset cells out of 200 set cells gives 12.5; with no set cells,
                ' the Double division gives NaN or Infinity rather than an error.
                outStr.AppendFormat("{0,11}: {1,-7}" & vbCrLf, "Perc.", Math.Round(NrSubSet / NrSet * 100, 1))
            Next

        Else
            outStr.AppendLine("No FOV selected")
        End If
        ' The stopwatch only feeds this debug timing line.
        Debug.WriteLine("Calculated FOVinfo  in " & mySW.ElapsedMilliseconds & " ms. ")

        Return outStr.ToString
    End Function

    Private Sub tabFOVs_Click(sender As Object, e As EventArgs) Handles tabFOVs.Click
        ' The FOV info is refreshed only while the dialog is active; the menu item below turns it
        ' on.
        If DlgFOVInfo.DoShow Then
            DlgFOVInfo.ShowInfo(GetFOVInfo)
        End If
    End Sub

    Private Sub FOVInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FOVInfoToolStripMenuItem.Click
        DlgFOVInfo.DoShow = True
        DlgFOVInfo.ShowInfo(GetFOVInfo)
    End Sub

    Private Sub MinimizeTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimizeTreeToolStripMenuItem.Click
        myTV.CollapseAll()
    End Sub

    Private Sub ExpandTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandTreeToolStripMenuItem.Click
        myTV.ExpandAll()
    End Sub


    Private Sub cmdCalcEFDandVol_Click(sender As Object, e As EventArgs) Handles cmdCalcEFDandVol.Click
        IMD.DoEFDreconstructionAndCellVolCalcualtion()
    End Sub

    Private Sub SelectAllSamplesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectAllSamplesToolStripMenuItem.Click
        IMD.SelectMoveSamples(myTV, False, True, True, IMD.DirImages, "", MoveFromList, MoveToList)
    End Sub


    Private Sub MarkerInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkerInfoToolStripMenuItem.Click
        frmMarkers.Show()
        ' The window is placed 80 pixels below this form's top edge and 20 pixels in from its
        ' right edge.
        frmMarkers.Top = Me.Top + 80
        frmMarkers.Left = Me.Left + Me.Width - frmMarkers.Width - 20
    End Sub

    Private Sub ROIInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ROIInfoToolStripMenuItem.Click
        frmRoiInfo.Show()
        frmRoiInfo.Top = Me.Top + 80
        frmRoiInfo.Left = Me.Left + Me.Width - frmRoiInfo.Width - 20
    End Sub

    Private Sub chkReportShowMarks_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportShowMarks.CheckedChanged
        If IMDloaded Then
            ' The report flag follows the check box only while data is loaded; a change made
            ' before loading is not copied.
            IMD.Report.flgReportShowMarks = chkReportShowMarks.Checked
        End If
    End Sub

    Private Sub chkReportShowET_CheckedChanged(sender As Object, e As EventArgs) Handles chkReportShowET.CheckedChanged
        If IMDloaded Then
            ' The ET flag follows the same rule and is only copied once data is loaded.
            IMD.Report.flgReportShowET = chkReportShowET.Checked
        End If
    End Sub

    Private Sub Panel5_Paint_1(sender As Object, e As PaintEventArgs) Handles Panel5.Paint

    End Sub

    ''' <summary>
    ''' Identical to the SMP report except that CreateSMPReport is called with True, the progress
    ''' bar is shown and the header reads FOV REPORT.
    ''' </summary>
    Private Sub cmdRepGenFOVREP_Click(sender As Object, e As EventArgs) Handles cmdRepGenFOVREP.Click

        Dim mySW = New Stopwatch
        mySW.Start()
        progressBarRepCreation.Visible = True
        cmdRepGenCELLREP.Enabled = False
        cmdRepGenROIREP.Enabled = False
        cmdRepGenSMPREP.Enabled = False
        cmdRepGenFOVREP.Enabled = False
        lblRepInProgress.Visible = True
        Me.Refresh()

        IMD.Report.CreateSMPReport(IMD, IMD.lCHN, IMD.lCELL, IMD.lSMP, IMD.lFOV, IMD.lMark, IMD.lMarker, True)
        ' The body is read from strSampleReport, the same field the SMP report uses.
        Dim myRep As String = "'=========================================================='" & vbCrLf &
                              "FOV REPORT - ACMEtool3 (" & Val_strVersion & ") - " & DateTime.Now.ToString & vbCrLf &
                              "'=========================================================='" & vbCrLf &
                              IMD.Report.strSampleReport

        'display report in text area
        txtReport.Text = myRep
        Me.TabControlReport.SelectTab(0)
        SetReportTabs()

        'to clipboard
        Clipboard.SetText(myRep)

        ReportToDataGrid(myRep)

        progressBarRepCreation.Value = progressBarRepCreation.Maximum
        mySW.Stop()
        lblRepInProgress.Visible = False
        cmdRepGenCELLREP.Enabled = True
        cmdRepGenROIREP.Enabled = True
        cmdRepGenSMPREP.Enabled = True
        cmdRepGenFOVREP.Enabled = True
        progressBarRepCreation.Visible = False
        Dim msgTime As String = "Report created in " & Math.Round(mySW.ElapsedMilliseconds / 1000, 2) & " seconds."
        frmMsgBox.message = msgTime
        frmMsgBox.Show()


    End Sub

End Class
