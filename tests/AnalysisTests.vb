''' <summary>
''' Exercises the analysis window frmAnalyzeIM through InAnalysis, which hands each test the window
''' f and an answer object. Tests set answer.MessageAnswer or answer.PersonalDefinition before an
''' action and look for texts in answer.Messages afterwards. Private handlers are run by name
''' through CallPrivate, and private fields are read or written through PrivateField. Renaming any
''' of these members in the form breaks the tests only at run time. The counts asserted (2 samples,
''' 4 FOVs, 22 cells, 8 overlaps) come from the data set InAnalysis loads, and the definition tests
''' rely on its cell areas.
''' </summary>
Public Class AnalysisTests

    ''' <summary>A private field of the analysis window, to read or set as its own code does.</summary>
    Private Function PrivateField(name As String) As Reflection.FieldInfo
        ' GetField returns Nothing when the form has no private instance field of that name, so a
        ' misspelt name only fails later, with a NullReferenceException at GetValue or SetValue.
        Return GetType(frmAnalyzeIM).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub LoadingADataSetGivesItsSamplesFovsChannelsAndCells()
        InAnalysis(Sub(f, answer)
            Assert.Equal(2, f.IMD.lSMP.Count)
            Assert.Equal(4, f.IMD.lFOV.Count)
            Assert.Equal({"A", "B"}, f.IMD.lCHN.Select(Function(c) c.UsrName).ToArray())
            Assert.Equal(22, f.IMD.lCELL.Count)
            Assert.Equal(22, f.IMD.lPOLY.Count)
            ' Each spot of channel B lies inside one of channel A.
            Assert.Equal(8, f.IMD.lOVL.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub CalculateValidCellsAppliesSetSubSetAndOverlapDefinitions()
        InAnalysis(Sub(f, answer)
            ' The Where query is lazy, so every count below reads the ValSet and ValSubSet flags
            ' as they are after the latest recalculation.
            Dim cellsOf = Function(chn As Integer) f.IMD.lCELL.Where(Function(c) c.CHNID_fk = chn)
            f.IMD.lCHN(0).DefSet = "Area>50"
            f.IMD.lCHN(0).DefSubSet = "Nr_B_Signals>0"
            f.IMD.lCHN(1).DefSet = "Area>70"
            CallPrivate(f, "cmdCalculateValidCells_Click", f, EventArgs.Empty)
            Assert.Equal(14, cellsOf(0).Count(Function(c) c.ValSet))
            ' No cell of B is in its set, so no cell of A has a B signal.
            Assert.Equal(0, cellsOf(0).Count(Function(c) c.ValSubSet))

            ' With the lower limit, 8 cells of B enter their set and the 8 cells of A they overlap
            ' then pass Nr_B_Signals>0, so both channels count 8 below.
            f.IMD.lCHN(1).DefSet = "Area>60"
            CallPrivate(f, "cmdCalculateValidCells_Click", f, EventArgs.Empty)
            Assert.Equal(8, cellsOf(1).Count(Function(c) c.ValSubSet))
            Assert.Equal(8, cellsOf(0).Count(Function(c) c.ValSubSet))
            Assert.All(cellsOf(0).Where(Function(c) c.ValSubSet), Sub(c) Assert.Equal(30.0F, c.pCY, 0))

            ' An expression Flee cannot compile is reported and nothing is recalculated.
            f.IMD.lCHN(0).DefSet = "Area>>"
            ' Calling CalculateValidCells directly, not through the click handler, lets the test
            ' see its False result; the later assert shows the flags of the last good run are left
            ' at 8.
            Assert.False(f.IMD.CalculateValidCells())
            Assert.Contains(answer.Messages, Function(m) m.StartsWith("Could not evaluate definiton for A"))
            Assert.Equal(8, cellsOf(0).Count(Function(c) c.ValSubSet))
        End Sub)
    End Sub

    <Fact>
    Public Sub EnteringTheFovTabRecalculatesChangedDefinitions()
        InAnalysis(Sub(f, answer)
            f.DlgFOVInfo.Hide()
            f.TabControl.SelectedIndex = 2
            f.IMD.lCHN(0).DefSet = "Area>1000"
            ' The yellow back colour marks the definitions as changed; leaving tab 2 for tab 0
            ' with it set shows the message and recalculates, so with Area>1000 no cell of A stays
            ' in its set.
            f.cmdCalculateValidCells.BackColor = Color.Yellow
            f.TabControl.SelectedIndex = 0
            Assert.Contains(answer.Messages, Function(m) m.StartsWith("Parameters at 'Set Definitions' changed"))
            Assert.DoesNotContain(f.IMD.lCELL, Function(c) c.CHNID_fk = 0 And c.ValSet)
        End Sub)
    End Sub

    <Fact>
    Public Sub RoiSummaryCountsTheCellsOfTheRoiOwnFov()
        InAnalysis(Sub(f, answer)
            ' Spots 1 and 2 of FOV 0; FOV 1 has cells at the same place.
            Dim inside = AddRoi(f, 0, 20, 15, 95, 45)
            Dim empty = AddRoi(f, 1, 140, 100, 155, 115)
            CallPrivate(f, "cmdRoiReport_Click", f, EventArgs.Empty)
            ' There is one count per channel, giving two entries each.
            Assert.Equal({2, 2}, inside.NrCellsS.ToArray())
            Assert.Equal({2, 2}, inside.NrCellsSS.ToArray())
            Assert.All(inside.CellsID_fk, Sub(id) Assert.Equal(0, f.IMD.lCELL(id).FOVID_fk))
            Assert.Equal({0, 0}, empty.NrCellsS.ToArray())
        End Sub)
    End Sub

    <Fact>
    Public Sub RoiInfoAfterGrayValueStatisticsListsTopBeforeLeft()
        InAnalysis(Sub(f, answer)
            Dim r = AddRoi(f, 0, 20, 15, 95, 45)
            CallPrivate(f, "cmdCalcROIGrayValues_Click_1", f, EventArgs.Empty)
            ' Gray values are kept per channel, so the two channels give two entries.
            Assert.Equal(2, r.MGV.Count)
            CallPrivate(f, "cmdShowROIInfo_Click", f, EventArgs.Empty)
            Dim n As Integer = r.Pinside.Count
            ' The box from 20 to 95 by 15 to 45 spans 75 x 30 pixels, or 76 x 31 if both edges
            ' count, which gives these bounds.
            Assert.InRange(n, 75 * 30, 76 * 31)
            ' A second Info click must rebuild Pinside rather than append to it, so its count
            ' stays the same.
            CallPrivate(f, "cmdShowROIInfo_Click", f, EventArgs.Empty)
            Assert.Equal(n, r.Pinside.Count)
            Dim lines = f.txtInfo.Lines
            Dim head = Array.FindIndex(lines, Function(l As String) l.Contains("ROI_Top"))
            Dim values = lines(head + 1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Skip(2) drops the two columns ahead of ROI_Top; AddRoi got left 20 and top 15, so
            ' the row reads top 15, then left 20, then 95 and 45.
            Assert.Equal({"15", "20", "95", "45"}, values.Skip(2).ToArray())
        End Sub)
    End Sub

    <Fact>
    Public Sub EscapeInTheRoiDialogKeepsTheRoi()
        InAnalysis(Sub(f, answer)
            Dim r = AddRoi(f, 0, 20, 15, 95, 45)
            ' Selecting the ROI makes the dialog work on it; Escape must close without deleting it
            ' or marking it invalid.
            f.selROIIndex = r.ID
            Dim d As frmDlgRoi = Global.nspace_obderen.My.MyProject.Forms.frmDlgRoi
            d.Show()
            CallPrivate(d, "ProcessDialogKey", Keys.Escape)
            Assert.False(r.deleted)
            Assert.True(r.Valid)
            d.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub LetterShortcutsInTheTreeStayOutOfItsSearch()
        InAnalysis(Sub(f, answer)
            Dim tv = CType(PrivateField("myTV").GetValue(f), TreeViewScrolled)
            Dim key As New KeyEventArgs(Keys.A)
            tv.EventKeyDown(tv, key)
            ' Suppressing the key press keeps the letter from reaching the TreeView's own
            ' type-to-search.
            Assert.True(key.SuppressKeyPress)
        End Sub)
    End Sub

    <Fact>
    Public Sub InfoAndDefinitionDialogsKeepWhatIsNotChosen()
        Using d As New frmDlgInfo("Valid keywords")
            d.txtInfo.Text = ""
            ' The test passes if a double-click on an empty info box throws nothing.
            CallPrivate(d, "txtInfo_DoubleClick", d.txtInfo, EventArgs.Empty)
        End Using
        Using d As New frmDlgPersonalDefinitons With {.strDefinition = "Area>1"}
            d.Show()
            Assert.Equal("Area>1", d.cbDefinition.Text)
            d.cbDefinition.Text = "Area>2"
            ' Activating the dialog again must not reset a definition the user has already typed
            ' back to strDefinition.
            CallPrivate(d, "OnActivated", EventArgs.Empty)
            Assert.Equal("Area>2", d.cbDefinition.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingTheColourColumnHeaderOfTheChannelGridDoesNothing()
        InAnalysis(Sub(f, answer)
            ' Column 1 with row index -1 is a header click, so the selected channel must stay
            ' channel 0.
            CallPrivate(f, "myDGchn_CellMouseUp", f.myDGchn, New DataGridViewCellMouseEventArgs(1, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Same(f.IMD.lCHN(0), f.selCHN)
        End Sub)
    End Sub

    <Fact>
    Public Sub MagnifierDrawsOnWithoutItsImageAndTheZoomBoxReachesTheImageEdge()
        InAnalysis(Sub(f, answer)
            ' A cell outline is being drawn with the magnifier; then a draw without it releases
            ' the zoom graphics, and the next image cannot be loaded.
            f.myObject = frmAnalyzeIM.enumObject.mCell
            PrivateField("NewPoly").SetValue(f, True)
            f.DlgCellInfo.chkBox.Checked = True
            f.DrawImg()
            f.DlgCellInfo.chkBox.Checked = False
            f.DrawImg()
            f.DlgCellInfo.chkBox.Checked = True
            ' Deleting this image makes the load in SetChannel fail; the error must show in
            ' txtMenuInfo, and ReadyToDraw must stay True so later draws still run.
            File.Delete(Path.Combine(f.IMD.DirImages, "001_001_B_S1_20.bmp"))
            f.SetChannel(1)
            Assert.StartsWith("ERROR at DrawImg", f.txtMenuInfo.Text)
            Assert.True(CBool(PrivateField("ReadyToDraw").GetValue(f)))

            ' A small region 5 px from the right and bottom edges of a red 200 x 200 image.
            Using src As New Bitmap(200, 200), shown As New Bitmap(180, 180), g As Graphics = Graphics.FromImage(shown)
                Using sg As Graphics = Graphics.FromImage(src)
                    sg.Clear(Color.Red)
                End Using
                f.myPBzoom.Image = src
                For Each field In {"ClosestPolyScreenLzoom", "ClosestPolyScreenTzoom"}
                    ' Position 190 with width and height 5 puts the region 5 px inside the right
                    ' and bottom edges of the 200 x 200 image.
                    PrivateField(field).SetValue(f, 190)
                Next
                For Each field In {"ClosestPolyScreenWzoom", "ClosestPolyScreenHzoom"}
                    PrivateField(field).SetValue(f, 5)
                Next
                ' The handler paints through g onto shown; a red pixel at (179, 179) proves the
                ' zoomed region fills the box to its far corner.
                CallPrivate(f, "myPBzoom_paint", f.myPBzoom, New PaintEventArgs(g, New Rectangle(0, 0, 180, 180)))
                ' This clears the picture box's reference to src before the Using block disposes
                ' that bitmap.
                f.myPBzoom.Image = Nothing
                Assert.Equal(Color.Red.ToArgb(), shown.GetPixel(179, 179).ToArgb())
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub PersonalDefinitionLoadedToAllDefinitionsReachesEveryChannel()
        InAnalysis(Sub(f, answer)
            answer.PersonalDefinition = "Area>33"
            f.myDGSetDef.CurrentCell = f.myDGSetDef.Rows(0).Cells(2)
            ' Double-clicking column 2 with PersonalDefinition set loads that text into the set
            ' definition of every channel, while B's subset definition stays "Area>6".
            CallPrivate(f, "myDGSetDef_CellContentDoubleClick", f.myDGSetDef, New DataGridViewCellEventArgs(2, 0))
            Assert.Equal({"Area>33", "Area>33"}, f.IMD.lCHN.Select(Function(c) c.DefSet).ToArray())
            Assert.Equal("Area>6", f.IMD.lCHN(1).DefSubSet)
        End Sub)
    End Sub

    <Theory>
    <InlineData("ExitToolStripMenuItem_Click")>
    <InlineData("ExitWithoutSavingToolStripMenuItem_Click")>
    Public Sub ExitAnsweredYesClosesTheAnalysisAndTheStartWindow(handler As String)
        ' Relative paths then resolve against the folder of the test assembly.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim start As frmStart = Global.nspace_obderen.My.MyProject.Forms.frmStart
        start.Show()
        InAnalysis(Sub(f, answer)
            answer.MessageAnswer = DialogResult.Yes
            CallPrivate(f, handler, f, EventArgs.Empty)
            ' DoEvents lets queued window messages be handled, so closing finishes before the
            ' disposal checks.
            Application.DoEvents()
            Assert.True(f.IsDisposed)
            Assert.True(start.IsDisposed)
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(o) TypeOf o Is frmStart Or TypeOf o Is frmAnalyzeIM)
        End Sub)
    End Sub

End Class
