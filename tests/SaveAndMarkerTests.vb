''' <summary>
''' Checks that saving keeps ROIs, markers and marks, and that deleting a marker leaves the others
''' as they were. SaveSetWithRoiMarkerAndMark builds and saves a data set through the analysis and
''' markers windows. It returns the .IM3 path together with the _FOV.DAT bytes read before any
''' change. Tests reload the result either into a bare Data through LoadDataSetFromFiles or into the
''' analysis window through InAnalysis. The answerer passed in must stay alive through the helper,
''' because the delete confirmation and the save message are both modal.
''' </summary>
Public Class SaveAndMarkerTests

    ''' <summary>
    ''' Makes a data set and, in the analysis window, adds a ROI, markers M1 and M2 (M1 deleted
    ''' again) and one mark of M2, saves with the Save menu and closes. fovDat gets _FOV.DAT as the
    ''' processing wrote it.
    ''' </summary>
    Private Function SaveSetWithRoiMarkerAndMark(answer As DialogAnswerer, ByRef fovDat As Byte()) As String
        Dim im3 As String = CreateDataSet()
        ' These bytes are read before the analysis window opens, so they are exactly what
        ' processing wrote.
        fovDat = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(im3), "_FOV.DAT"))
        Dim f = OpenAnalysis(im3)
        AddRoi(f, 0, 20, 15, 95, 45)
        Dim m As frmMarkers = Global.nspace_obderen.My.MyProject.Forms.frmMarkers
        m.Show()
        For Each name In {"M1", "M2"}
            m.txtMarkerName.Text = name
            m.txtMarkerDescription.Text = "about " & name
            m.pbMarkerColor.BackColor = Color.Yellow
            m.rbMarkerShapeSquare.Checked = True
            CallPrivate(m, "AddMarker")
        Next
        ' Index 0 is M1. MessageAnswer is Yes only for the delete confirmation and goes back to OK
        ' for the later save message.
        m.lbMarkers.SelectedIndex = 0
        answer.MessageAnswer = DialogResult.Yes
        CallPrivate(m, "cmdMarkerDelete_Click", m, EventArgs.Empty)
        answer.MessageAnswer = DialogResult.OK
        ' The mark takes selMarkerID as it stands after the deletion, and the reload test expects
        ' that to be 2, M2's ID.
        f.IMD.lMark.Add(New Mark With {.FOVID_fk = 0, .SMPID_fk = 0, .MarkerID_fk = f.IMD.selMarkerID, .X = 50, .Y = 60})
        CallPrivate(f, "SaveToolStripMenuItem_Click", f, EventArgs.Empty)
        CloseAnalysis(f)
        Return im3
    End Function

    <Fact>
    Public Sub SaveAndReloadKeepsRoisMarkersAndMarksAndLeavesFovFileAsItWas()
        Using answer As New DialogAnswerer()
            Dim fovDat As Byte() = Nothing
            Dim im3 = SaveSetWithRoiMarkerAndMark(answer, fovDat)
            ' The save reports through a message box, whose text the answerer records.
            Assert.Contains(answer.Messages, Function(s) s.StartsWith("Data saved in"))
            ' _FOV.DAT must come back byte for byte as processing wrote it.
            Assert.Equal(fovDat, File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(im3), "_FOV.DAT")))

            Dim d As New Data
            d.LoadDataSetFromFiles(im3)
            ' Two samples each give 5 + 6 cells, so 22 cells in all.
            Assert.Equal(22, d.lCELL.Count)
            Dim r = Assert.Single(d.lROI)
            Assert.Equal(0, r.FOVID_fk)
            ' The corner order from AddRoi (left-top, right-top, right-bottom, left-bottom) must
            ' survive the round trip.
            Assert.Equal({New PointF(20, 15), New PointF(95, 15), New PointF(95, 45), New PointF(20, 45)}, r.P)
            Dim mk = Assert.Single(d.lMarker)
            Assert.Equal({"M2", "about M2"}, {mk.Name, mk.Description})
            ' M2 keeps ID 2 after M1 is deleted, so the remaining marker is not renumbered.
            Assert.Equal(2, mk.ID)
            Assert.Equal(enuShape.Square, mk.Shape)
            Assert.Equal(Color.Yellow.ToArgb(), mk.Color.ToArgb())
            Dim mark = Assert.Single(d.lMark)
            Assert.Equal({2, 50, 60}, {mark.MarkerID_fk, mark.X, mark.Y})
            Assert.True(d.lFOV.All(Function(fv) fv.ET.Length = 2))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAMarkerLeavesTheNextOneAsItWas()
        InAnalysis(Sub(f, answer)
            Dim m As frmMarkers = Global.nspace_obderen.My.MyProject.Forms.frmMarkers
            m.Show()
            ' With no marker, Delete and a click on the list do nothing.
            CallPrivate(m, "cmdMarkerDelete_Click", m, EventArgs.Empty)
            CallPrivate(m, "lbMarkers_Click", m.lbMarkers, EventArgs.Empty)
            For Each c In {Color.Yellow, Color.Red}
                m.txtMarkerName.Text = c.Name
                m.txtMarkerDescription.Text = "about " & c.Name
                m.pbMarkerColor.BackColor = c
                CallPrivate(m, "AddMarker")
            Next
            m.lbMarkers.SelectedIndex = 0
            ' Selecting and clicking index 0 picks Yellow, which the Yes answer then deletes.
            CallPrivate(m, "lbMarkers_Click", m.lbMarkers, EventArgs.Empty)
            answer.MessageAnswer = DialogResult.Yes
            CallPrivate(m, "cmdMarkerDelete_Click", m, EventArgs.Empty)
            ' Red must keep its own name, description and color after the entry before it is
            ' removed.
            Dim red = Assert.Single(f.IMD.lMarker)
            Assert.Equal({"Red", "about Red"}, {red.Name, red.Description})
            Assert.Equal(Color.Red.ToArgb(), red.Color.ToArgb())
            m.Close()
        End Sub)
    End Sub

    <Fact>
    Public Sub SavingWithTheCellFilesWritesEachFovOwnCells()
        InAnalysis(Sub(f, answer)
            ' Saves over the data set's own .IM3 and reloads it into a separate Data.
            f.IMD.SaveDataSetToFiles(Path.Combine(f.IMD.DirMetadata, f.IMD.FNMetadata), False)
            Dim d As New Data
            d.LoadDataSetFromFiles(Path.Combine(f.IMD.DirMetadata, f.IMD.FNMetadata))
            Assert.Equal({22, 22, 8}, {d.lCELL.Count, d.lPOLY.Count, d.lOVL.Count})
            ' Cell IDs must come back as 0 to 21 in order across all FOVs.
            Assert.Equal(Enumerable.Range(0, 22), d.lCELL.Select(Function(c) c.ID))
        End Sub)
    End Sub

    <Fact>
    Public Sub AfterReloadTheMarkersWindowSelectsTheFirstMarkerAndKeepsIt()
        Dim im3 As String
        Using answer As New DialogAnswerer()
            ' Passing Nothing discards the _FOV.DAT bytes, and this answerer is disposed before
            ' InAnalysis creates its own.
            im3 = SaveSetWithRoiMarkerAndMark(answer, Nothing)
        End Using
        InAnalysis(Sub(f, answer)
            Dim m As frmMarkers = Global.nspace_obderen.My.MyProject.Forms.frmMarkers
            m.Show()
            ' After reload M2 is the only marker, so showing the markers window must select its ID
            ' 2.
            Assert.Equal(2, f.IMD.selMarkerID)
            Dim mk = f.IMD.lMarker(0)
            Assert.Equal("about M2", mk.Description)
            Assert.Equal(enuShape.Square, mk.Shape)
            Assert.Equal(Color.Yellow.ToArgb(), mk.Color.ToArgb())
            ' The marker info text must name the selected marker.
            CallPrivate(f, "cmdShowMarkerInfo_Click", f, EventArgs.Empty)
            Assert.Contains("M2", f.txtInfo.Text)
        End Sub, im3)
    End Sub

End Class
