''' <summary>
''' Checks the report generators of the analysis window on a fresh data set of two samples, each
''' with two FOVs, and channels A and B. Each test picks the feature columns to show through the
''' report-tab controls, then calls a generate handler. It finds report lines by their leading
''' fields and compares counts with the generated spot numbers. Means are compared with averages
''' computed from IMD.lCELL. Every generated report is also expected on the clipboard.
''' </summary>
Public Class ReportTests

    ''' <summary>Selects the Set mean of a feature row in a report tab, as clicking its labels does.</summary>
    Private Sub ShowSetMean(tab As TabPage, feature As String)
        ' Find searches all nested controls by name, and First throws when the feature row is
        ' absent.
        Dim c = CType(tab.Controls.Find(feature, True).First(), RCtrlSMP_Feat)
        c.doShow = True
        c.S_AV = True
    End Sub

    ''' <summary>The tab-separated fields of the report line that starts with the given fields.</summary>
    Private Function ReportRow(f As frmAnalyzeIM, ParamArray start As String()) As String()
        ' The trailing tab makes the match cover whole fields, so S1 cannot match a line that
        ' starts with S10. First throws when no line matches.
        Dim head As String = String.Join(vbTab, start) & vbTab
        Return f.txtReport.Lines.First(Function(l) l.StartsWith(head)).Split(CChar(vbTab))
    End Function

    Private Function MeanMgvOfA(f As frmAnalyzeIM, where As Func(Of CELL, Boolean)) As Double
        ' Averages the MGV of set cells of channel ID 0 that pass the filter. Average throws on an
        ' empty selection, so the filter must keep at least one cell.
        Return f.IMD.lCELL.Where(Function(c) c.CHNID_fk = 0 And c.ValSet And where(c)).Average(Function(c) c.MGV)
    End Function

    <Fact>
    Public Sub SampleReportCountsAndAveragesPerSample()
        InAnalysis(Sub(f, answer)
            ShowSetMean(f.TReportSMP, "0MGV")
            CallPrivate(f, "cmdRepGenSMPREP_Click", f, EventArgs.Empty)
            Dim row = ReportRow(f, "S1")
            ' Sample S1 has FOVNr 1 and 2, so channel A holds 3 + 4 = 7 cells and channel B holds
            ' 2 + 2 = 4, all of them set.
            Assert.Equal({"S1", "2", "7", "7", "4", "4"}, row.Take(6).ToArray())
            ' The parsed mean must match the average over S1's set A cells to three decimal
            ' places.
            Assert.Equal(MeanMgvOfA(f, Function(c) c.SMPID_fk = 0), Double.Parse(row(6)), 3)
            Assert.Equal(f.txtReport.Text, Clipboard.GetText())
            Assert.Contains(f.dataGridReport.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(0).Value) = "S1" And CStr(r.Cells(2).Value) = "7")
        End Sub)
    End Sub

    <Fact>
    Public Sub FovReportCountsAndAveragesPerFovWithCountingFrameAndExposureTimes()
        InAnalysis(Sub(f, answer)
            ShowSetMean(f.TReportSMP, "0MGV")
            f.chkReportShowCF.Checked = True
            f.chkReportShowET.Checked = True
            CallPrivate(f, "cmdRepGenFOVREP_Click", f, EventArgs.Empty)
            ' FOVNr 2 of sample 1 is FOV ID 1, with four A spots and two B spots. The last two
            ' checked fields are the exposure times 10 and 20 taken from the file names.
            Dim row = ReportRow(f, "S1", "001", "002")
            Assert.Equal({"4", "4", "2", "2"}, row.Skip(3).Take(4).ToArray())
            Assert.Equal(MeanMgvOfA(f, Function(c) c.FOVID_fk = 1), Double.Parse(row(7)), 3)
            Assert.Equal({"120", "80", "10", "20"}, row.Skip(8).Take(4).ToArray())
            Assert.Equal(f.txtReport.Text, Clipboard.GetText())
        End Sub)
    End Sub

    <Fact>
    Public Sub RoiReportCountsTheCellsThatTouchEachRoiOfItsOwnFov()
        InAnalysis(Sub(f, answer)
            ' R0 holds spots 1 and 2 of FOV 0 and cuts spot 3; FOV 1 has cells at the same
            ' place. R1 lies in an empty corner of FOV 1.
            AddRoi(f, 0, 20, 15, 128, 45)
            ' R1 spans x 140 to 155 and y 100 to 115, beyond every spot, since the lower spot row
            ' ends at y 95. All its counts are therefore zero.
            AddRoi(f, 1, 140, 100, 155, 115)
            ShowSetMean(f.TReportRoi, "0MGV")
            CallPrivate(f, "cmdRepGenROIREP_Click", f, EventArgs.Empty)
            Dim r0 = ReportRow(f, "R0", "cat")
            ' Spot 3 sits at x 130 with radius 5, so it reaches x 125 to 135 and touches R0,
            ' giving 3 A cells. The B spots of radius 4 lie on spots 1 and 2, giving 2.
            Assert.Equal({"3", "3", "2", "2"}, r0.Skip(7).Take(4).ToArray())
            ' All three set A cells of FOV 0 touch R0, so the ROI mean equals their full average.
            Assert.Equal(MeanMgvOfA(f, Function(c) c.FOVID_fk = 0), Double.Parse(r0(11)), 3)
            Assert.Equal({"0", "0", "0", "0"}, ReportRow(f, "R1", "cat").Skip(7).Take(4).ToArray())
            Assert.Equal(f.txtReport.Text, Clipboard.GetText())
        End Sub)
    End Sub

    <Fact>
    Public Sub CellReportListsTheSetCellsOfTheChosenSampleAndChannel()
        InAnalysis(Sub(f, answer)
            CallPrivate(f, "cmdRepGenCELLREP_Click", f, EventArgs.Empty)
            Assert.Contains("Cell Report for CHN: A; Cells: 7; Selection: Set", f.txtReport.Text)
            Dim listed = f.IMD.lCELL.Where(Function(c) c.CHNID_fk = 0 And c.SMPID_fk = 0).ToList()
            ' Each listed cell's report line starts with its ID and sample name. Field 8 holds the
            ' MGV, which is compared with the stored value at three decimals.
            Dim mgvs = listed.Select(Function(c) Single.Parse(ReportRow(f, c.ID.ToString(), "S1")(8))).ToList()
            Assert.Equal(listed.Select(Function(c) Math.Round(c.MGV, 3)), mgvs.Select(Function(v) Math.Round(v, 3)))
            Assert.Equal(MeanMgvOfA(f, Function(c) c.SMPID_fk = 0), mgvs.Average(), 3)
            Assert.Equal(f.txtReport.Text, Clipboard.GetText())
        End Sub)
    End Sub

    <Fact>
    Public Sub SampleSummaryGraphHasASeriesPerChannelWithEachSampleSetCount()
        InAnalysis(Sub(f, answer)
            CallPrivate(f, "SampleInfoToolStripMenuItem_Click", f, EventArgs.Empty)
            Dim g As frmSampleSummary = Global.nspace_obderen.My.MyProject.Forms.frmSampleSummary
            Assert.Equal({"A", "B"}, g.SMPchart.Series.Select(Function(s) s.Name).ToArray())
            For c As Integer = 0 To 1
                Dim chn = c
                ' chn captures this pass's channel for the lazily evaluated count query.
                Dim counts = f.IMD.lSMP.Select(Function(s) f.IMD.lCELL.Where(Function(x) x.ValSet And x.SMPID_fk = s.ID And x.CHNID_fk = chn).Count())
                ' Points run per sample with X values 1 and 2. Y is the number of set cells for
                ' that sample and channel.
                Assert.Equal({1.0, 2.0}, g.SMPchart.Series(c).Points.Select(Function(p) p.XValue).ToArray())
                Assert.Equal(counts.Select(Function(n) CDbl(n)).ToArray(), g.SMPchart.Series(c).Points.Select(Function(p) p.YValue).ToArray())
            Next
            ' Sample S1 on channel A gives 3 + 4 = 7 set cells.
            Assert.Equal(7.0, g.SMPchart.Series(0).Points(0).YValue)
            g.Close()
        End Sub)
    End Sub

End Class
