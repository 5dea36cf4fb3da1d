''' <summary>
''' Checks the metadata-creation window from end to end. Each test builds a generated image folder,
''' drives the window through its private handlers as a user would, and then checks the files or
''' data left behind. A DialogAnswerer stays alive across each call that opens a modal dialog. Some
''' tests reopen the written data set in the analysis window through InAnalysis. There they check
''' that deselected samples and FOVs drop out and that IDs start again at zero.
''' </summary>
Public Class MetadataCreationTests

    <Fact>
    Public Sub ProcessingWritesTheMetadataFolderWithCells()
        Dim im3 As String = CreateDataSet()
        ' The processed data set lies in a folder at the path given to the save dialog. The .IM3
        ' file's directory is therefore that folder, and it holds every metadata file.
        Dim dirMeta As String = Path.GetDirectoryName(im3)
        Assert.True(File.Exists(im3))
        For Each fn In {"_SMP.DAT", "_FOV.DAT", "_CHN.DAT", "_UsedCulture.DAT"}
            Assert.True(File.Exists(Path.Combine(dirMeta, fn)), fn)
        Next
        ' Per FOV: channel A holds 2 + FOVNr spots, channel B two.
        Dim expected As Integer() = {5, 6, 5, 6}
        For id As Integer = 0 To 3
            Assert.True(File.Exists(Path.Combine(dirMeta, id & "_POLY.DAT")))
            Assert.True(File.Exists(Path.Combine(dirMeta, id & "_OVL.DAT")))
            Using br As New BinaryReader(File.OpenRead(Path.Combine(dirMeta, id & "_CELL.DAT")))
                Assert.Equal(expected(id), br.ReadInt32())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ADataSetWithoutTheFirstSampleAndFovLoadsAndSumsUp()
        Dim dir As String = MakeImageFolder()
        Dim im3 As String = Path.Combine(dir, "part.IM3")
        Using f As New frmCreateIM(), answer As New DialogAnswerer(im3)
            CallPrivate(f, "StartNewFolderAnalysis", dir, False)
            ' Deselecting comes after the folder analysis and before processing. lFOV(2) is the
            ' first FOV of the second sample, so only FOVNr 2 of sample S2 remains.
            f.GetData().lSMP(0).SelUSR = False
            f.GetData().lFOV(2).SelUSR = False
            AddChannel(f, 0, "A")
            CallPrivate(f, "cmdStartImageProcessing_Click", f, EventArgs.Empty)
            ' In the creating window the remaining sample still has ID 1, while the loaded data
            ' set below numbers it 0.
            Assert.Equal(1, f.GetData().lSMP(1).ID)
        End Using
        InAnalysis(Sub(f, answer)
            Assert.Equal("S2", Assert.Single(f.IMD.lSMP).Name)
            Dim fov = Assert.Single(f.IMD.lFOV)
            Assert.Equal({0, 0, 2}, {fov.ID, fov.SMPID_fk, fov.FOVNr})
            ' The definition, the valid-cell calculation, the counting-frame test and the summary
            ' run in this order. The single FOV's channel A holds 2 + 2 = 4 spots, which is the
            ' expected set total.
            f.IMD.lCHN(0).DefSet = "Area>0"
            CallPrivate(f, "cmdCalculateValidCells_Click", f, EventArgs.Empty)
            f.IMD.doCountingFrameTest()
            f.IMD.CalculateSummariesOfSMPfromCELLS()
            Assert.Equal(4, f.IMD.lSMP(0).TotCellSet(0))
        End Sub, Path.Combine(im3, "part.IM3"))
    End Sub

    <Fact>
    Public Sub ChannelsAndExposureSlotsFollowTheNameOrderWhateverTheListing()
        Dim dir As String = MakeImageFolder()
        Dim d As New Data
        ' The FOV 2 images are written B before A. Only ordering by channel name, not by file
        ' listing, yields A, B and exposure times 10, 20 in every FOV.
        d.AnalyzeDirectory(dir, False)
        Assert.True(d.DirectoryIsOk)
        Assert.Equal({"A", "B"}, d.lCHN.Select(Function(c) c.FileName).ToArray())
        For Each fov In d.lFOV
            Dim smp = d.lSMP.First(Function(s) s.ID = fov.SMPID_fk)
            Assert.Equal({10, 20}, fov.ET)
            For Each chn In d.lCHN
                ' GetImageFN must rebuild an existing file name from sample, FOV and channel for
                ' each combination.
                Assert.True(File.Exists(Path.Combine(dir, d.GetImageFN(smp, fov, chn))))
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheFirstChannelCanBeTheBinaryImage()
        Using f As New frmCreateIM(), answer As New DialogAnswerer()
            CallPrivate(f, "StartNewFolderAnalysis", MakeImageFolder(), False)
            ' Reference image index 1 is B and binary image index 0 is A, so the new channel takes
            ' the first image as its binary image.
            AddChannel(f, 1, "B", 0)
            Dim c As CHN = f.GetData().lCHNip(0)
            Assert.Equal(0, c.ImgBinID)
            Assert.Equal("A", c.ImgBinName)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheFolderDialogClosesTheCreationWindowAndItOpensAgain()
        ' The start window reads files such as its dark-mode colors from the current directory, so
        ' the test output folder is made the working directory first.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim start As frmStart = Global.nspace_obderen.My.MyProject.Forms.frmStart
        start.Show()
        Using answer As New DialogAnswerer()
            ' The answerer has no DialogPath yet, so the folder dialog is cancelled. DoEvents lets
            ' the start window settle before the test checks that it stays visible and that no
            ' creation window is open.
            CallPrivate(start, "cmdAnalyzeDirAndSort_Click", start, EventArgs.Empty)
            Application.DoEvents()
            Assert.True(start.Visible)
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(o) TypeOf o Is frmCreateIM)

            ' With DialogPath set, the same click goes through, and the creation window is then
            ' the default frmCreateIM instance.
            answer.DialogPath = MakeImageFolder()
            CallPrivate(start, "cmdAnalyzeDirAndSort_Click", start, EventArgs.Empty)
            Dim f As frmCreateIM = Global.nspace_obderen.My.MyProject.Forms.frmCreateIM
            Assert.True(f.GetData().DirectoryIsOk)
            f.Close()
        End Using
        start.Close()
    End Sub

    <Fact>
    Public Sub SampleCheckBoxSetsThatSampleAndKeepsTheShownFov()
        Using f As New frmCreateIM(), answer As New DialogAnswerer()
            CallPrivate(f, "StartNewFolderAnalysis", MakeImageFolder(), False)
            Dim node As TreeNode = f.tvSMPs.Nodes(1)
            node.Checked = False
            ' The handler is called directly with the node and a ByMouse action, as a user's click
            ' would report it.
            CallPrivate(f, "tvSMPs_AfterCheck", f.tvSMPs, New TreeViewEventArgs(node, TreeViewAction.ByMouse))
            Assert.False(f.GetData().lSMP(1).SelUSR)
            Assert.True(f.GetData().lSMP(0).SelUSR)
            ' Choosing channel index 1 refreshes the status line, which must still name FOV 1 of
            ' sample S1. No message box may appear.
            f.lbCHNs.SelectedIndex = 1
            Assert.StartsWith("SMP:001/S1 FOV:001 CHN:B", f.txtStatus.Text)
            Assert.Empty(answer.Messages)
        End Using
    End Sub

End Class
