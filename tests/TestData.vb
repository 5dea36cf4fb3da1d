Imports System.Drawing.Imaging
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared test helpers: a folder of small generated images, the answering of the program's modal
''' dialogs, and a data set made by the metadata-creation window.
''' </summary>
Friend Module TestData

    Private ReadOnly Spots As Point() = {New Point(30, 30), New Point(80, 30), New Point(130, 30), New Point(30, 90), New Point(80, 90), New Point(130, 90)}

    ''' <summary>
    ''' Writes 2 samples x 2 FOVs x 2 channels as gray .bmp files named
    ''' SampleNr_FOVNr_Channel_SampleName_ExposureTime.bmp. Channel A (10 ms) holds 2 + FOVNr bright
    ''' spots of radius 5, channel B (20 ms) two spots of radius 4 on the first two spots of A;
    ''' spot i has the gray value 120 + 20 i.
    ''' The files of FOV 1 are written A before B, those of FOV 2 B before A.
    ''' </summary>
    Public Function MakeImageFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "acme_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For smp As Integer = 1 To 2
            For fov As Integer = 1 To 2
                Dim chns As String() = If(fov = 1, {"A", "B"}, {"B", "A"})
                For Each chn In chns
                    Dim n As Integer = If(chn = "A", 2 + fov, 2)
                    Dim r As Integer = If(chn = "A", 5, 4)
                    Using b As New Bitmap(160, 120, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(b)
                        g.Clear(Color.FromArgb(20, 20, 20))
                        For i As Integer = 0 To n - 1
                            g.FillEllipse(New SolidBrush(Color.FromArgb(120 + 20 * i, 120 + 20 * i, 120 + 20 * i)), Spots(i).X - r, Spots(i).Y - r, 2 * r, 2 * r)
                        Next
                        b.Save(Path.Combine(dir, String.Format("{0:000}_{1:000}_{2}_S{0}_{3}.bmp", smp, fov, chn, If(chn = "A", 10, 20))), ImageFormat.Bmp)
                    End Using
                Next
            Next
        Next
        Return dir
    End Function

    ''' <summary>
    ''' Runs work while a timer answers each modal dialog it opens: a file or folder dialog gets
    ''' DialogPath (a folder dialog is cancelled while it is Nothing), a message box is answered
    ''' with MessageAnswer and its text kept in Messages.
    ''' </summary>
    Public Class DialogAnswerer
        Implements IDisposable
        Public DialogPath As String
        Public MessageAnswer As DialogResult = DialogResult.OK
        ''' <summary>Typed into the personal definitions dialog, which is then left by "Load to all definitions".</summary>
        Public PersonalDefinition As String
        Public ReadOnly Messages As New List(Of String)
        Private WithEvents Tmr As New Timer With {.Interval = 50}

        Public Sub New(Optional dialogPath As String = Nothing)
            Me.DialogPath = dialogPath
            Tmr.Start()
        End Sub

        Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Modal Then Continue For
                Dim t As Type = f.GetType()
                If TypeOf f Is frmDlgPersonalDefinitons Then
                    CType(f, frmDlgPersonalDefinitons).cbDefinition.Text = PersonalDefinition
                    CType(f, frmDlgPersonalDefinitons).ButtonAll.PerformClick()
                ElseIf t.Name = "MessageBoxForm" Then
                    Messages.Add(CStr(t.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = MessageAnswer
                ElseIf t.Name = "DialogForm" Then
                    Dim owner As Object = t.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                    If TypeOf owner Is FolderBrowserDialog Then
                        CType(owner, FolderBrowserDialog).SelectedPath = DialogPath
                        f.DialogResult = If(DialogPath Is Nothing, DialogResult.Cancel, DialogResult.OK)
                    ElseIf TypeOf owner Is FileDialog Then
                        Dim fd = GetType(FileDialog)
                        CType(fd.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = DialogPath
                        CType(fd.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), Button).PerformClick()
                    End If
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Tmr.Dispose()
        End Sub
    End Class

    ''' <summary>Calls a private member of the program, as its own event handlers do.</summary>
    Public Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Adds a processing channel in tab C as a user does: reference image, method preset, name
    ''' and, with binIndex 0 or more, a binary image.
    ''' </summary>
    Public Sub AddChannel(f As frmCreateIM, refIndex As Integer, name As String, Optional binIndex As Integer = -1)
        f.lbMethod.SelectedIndex = 0
        CallPrivate(f, "SelectChannel")
        f.lbRefImg.SelectedIndex = refIndex
        f.lbBinImg.SelectedIndex = binIndex
        f.txtIP_CHN_NAME.Text = name
        CallPrivate(f, "cmdAddIPCHN_Click", f, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Makes a data set through the metadata-creation window: analyses a new image folder, adds
    ''' channels A and B and starts the image processing. Returns the path of the .IM3 file.
    ''' </summary>
    Public Function CreateDataSet(Optional name As String = "set") As String
        Dim dir As String = MakeImageFolder()
        Dim im3 As String = Path.Combine(dir, name & ".IM3")
        Using f As New frmCreateIM(), answer As New DialogAnswerer(im3)
            CallPrivate(f, "StartNewFolderAnalysis", dir, False)
            AddChannel(f, 0, "A")
            AddChannel(f, 1, "B")
            CallPrivate(f, "cmdStartImageProcessing_Click", f, EventArgs.Empty)
        End Using
        Return Path.Combine(im3, name & ".IM3")
    End Function

    ''' <summary>Opens the analysis window on a data set, as "Load Metadata" does.</summary>
    Public Function OpenAnalysis(im3 As String) As frmAnalyzeIM
        StartFFN = im3
        Dim f As frmAnalyzeIM = Global.nspace_obderen.My.MyProject.Forms.frmAnalyzeIM
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Sub CloseAnalysis(f As frmAnalyzeIM)
        f.IMD.ForcedExit = True
        f.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>Adds a closed ROI with the given corners to a FOV, as drawing one does.</summary>
    Public Function AddRoi(f As frmAnalyzeIM, fovID As Integer, left As Single, top As Single, right As Single, bottom As Single) As ROI
        Dim r As New ROI With {.ID = f.IMD.lROI.Count, .FOVID_fk = fovID, .Name = "R" & f.IMD.lROI.Count, .Category = "cat",
                               .P = {New PointF(left, top), New PointF(right, top), New PointF(right, bottom), New PointF(left, bottom)}}
        r.CalculateAreaAndPerimeter()
        f.IMD.lROI.Add(r)
        Return r
    End Function

    ''' <summary>
    ''' Runs body in the analysis window, opened on im3 or on a new data set, while the dialogs are
    ''' answered, and closes the window afterwards.
    ''' </summary>
    Public Sub InAnalysis(body As Action(Of frmAnalyzeIM, DialogAnswerer), Optional im3 As String = Nothing)
        Using answer As New DialogAnswerer()
            Dim f = OpenAnalysis(If(im3, CreateDataSet()))
            Try
                body(f, answer)
            Finally
                CloseAnalysis(f)
            End Try
        End Using
    End Sub

End Module
