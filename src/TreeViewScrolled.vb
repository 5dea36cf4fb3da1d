''' <summary>
''' Extends the WinForms TreeView so that its mouse wheel, keyboard, selection and check events
''' drive the frmAnalyzeIM form instead of only the tree. Wheel turns and key presses become channel
''' choices, channel view toggles, zoom and pan resets, or simulated arrow keys. User-made
''' selections and checks at the first two node levels are passed on through the form's myTV_
''' methods. Every handler reads and writes frmAnalyzeIM's shared state directly, so the tree works
''' only alongside that form.
''' </summary>
Public Class TreeViewScrolled
    Inherits System.Windows.Forms.TreeView
    Const WM_VSCROLL As Int32 = 277
    Const WM_HSCROLL As Int32 = 276

    Public Event HorizontalScroll(ByVal sender As System.Windows.Forms.TreeView)
    Public Event VerticalScroll(ByVal sender As System.Windows.Forms.TreeView)

    Const WM_MOUSEWHEEL As Int32 = 522

    Public MouseOnPB As Boolean = False

    Dim sourceTV As System.Windows.Forms.TreeView
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If msg.Msg = 256 Or msg.Msg = 260 Then
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Chooses an action by pointer position, tested in order. Right of the tree, the wheel delta
    ''' goes to the zoom method. Below the top edge (Y &gt; 0), a positive delta sends UP and a
    ''' negative one sends DOWN, moving the selection as the arrow keys would. More than 50 pixels
    ''' above the tree, the channel ID steps; for example, ID 3 with a positive delta becomes 2.
    ''' Between -50 and 0, nothing happens.
    ''' </summary>
    Public Sub EventMouseWheel(sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
        If e.Location.X > Me.Width Then
            frmAnalyzeIM.myTV_MouseWheelZoome(e.Delta)
            Exit Sub
        End If
        If e.Location.Y > 0 Then
            If e.Delta > 0 Then
                SendKeys.Send("{UP}")
            Else
                SendKeys.Send("{DOWN}")
            End If
            Exit Sub
        End If
        If e.Location.Y < -50 Then
            If e.Delta > 0 Then
                frmAnalyzeIM.SetChannel(frmAnalyzeIM.selCHN.ID - 1)
            Else
                frmAnalyzeIM.SetChannel(frmAnalyzeIM.selCHN.ID + 1)
            End If
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Maps keyboard rows onto channels 0 to 8. Digits 1-9 select a channel. The three letter rows
    ''' call ToggleChannelView with mode 2 for the top row (Q to O), 1 for the middle row (A to L)
    ''' and 0 for the bottom row (Z/Y to M).
    ''' </summary>
    Public Sub EventKeyDown(sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim bGerman As Boolean = False
        ' On a layout whose name contains German, Y and Z trade roles: Z stays in the top row as
        ' channel 5, and Y starts the bottom row as channel 0.
        If InStr(InputLanguage.CurrentInputLanguage.LayoutName, "German") > 0 Then bGerman = True
        If e.KeyCode = Keys.D1 Then
            frmAnalyzeIM.SetChannel(0)
        End If
        If e.KeyCode = Keys.D2 Then
            frmAnalyzeIM.SetChannel(1)
        End If
        If e.KeyCode = Keys.D3 Then
            frmAnalyzeIM.SetChannel(2)
        End If
        If e.KeyCode = Keys.D4 Then
            frmAnalyzeIM.SetChannel(3)
        End If
        If e.KeyCode = Keys.D5 Then
            frmAnalyzeIM.SetChannel(4)
        End If
        If e.KeyCode = Keys.D6 Then
            frmAnalyzeIM.SetChannel(5)
        End If
        If e.KeyCode = Keys.D7 Then
            frmAnalyzeIM.SetChannel(6)
        End If
        If e.KeyCode = Keys.D8 Then
            frmAnalyzeIM.SetChannel(7)
        End If
        If e.KeyCode = Keys.D9 Then
            frmAnalyzeIM.SetChannel(8)
        End If

        ' Digit keys are marked handled after the channel is set, so no character reaches the
        ' tree's type-ahead search.
        If e.KeyCode = Keys.D1 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D2 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D3 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D4 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D5 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D6 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D7 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D8 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.D9 Then
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.Q Then
            frmAnalyzeIM.ToggleChannelView(0, 2)
        End If
        If e.KeyCode = Keys.W Then
            frmAnalyzeIM.ToggleChannelView(1, 2)
        End If
        If e.KeyCode = Keys.E Then
            frmAnalyzeIM.ToggleChannelView(2, 2)
        End If
        If e.KeyCode = Keys.R Then
            frmAnalyzeIM.ToggleChannelView(3, 2)
        End If
        If e.KeyCode = Keys.T Then
            frmAnalyzeIM.ToggleChannelView(4, 2)
        End If
        If e.KeyCode = Keys.Z Then
            If bGerman Then
                frmAnalyzeIM.ToggleChannelView(5, 2)
            Else
                frmAnalyzeIM.ToggleChannelView(0, 0)
            End If
        End If
        If e.KeyCode = Keys.U Then
            frmAnalyzeIM.ToggleChannelView(6, 2)
        End If
        If e.KeyCode = Keys.I Then
            frmAnalyzeIM.ToggleChannelView(7, 2)
        End If
        If e.KeyCode = Keys.O Then
            frmAnalyzeIM.ToggleChannelView(8, 2)
        End If
        If e.KeyCode = Keys.A Then
            frmAnalyzeIM.ToggleChannelView(0, 1)
        End If
        If e.KeyCode = Keys.S Then
            frmAnalyzeIM.ToggleChannelView(1, 1)
        End If
        If e.KeyCode = Keys.D Then
            frmAnalyzeIM.ToggleChannelView(2, 1)
        End If
        If e.KeyCode = Keys.F Then
            frmAnalyzeIM.ToggleChannelView(3, 1)
        End If
        If e.KeyCode = Keys.G Then
            frmAnalyzeIM.ToggleChannelView(4, 1)
        End If
        If e.KeyCode = Keys.H Then
            frmAnalyzeIM.ToggleChannelView(5, 1)
        End If
        If e.KeyCode = Keys.J Then
            frmAnalyzeIM.ToggleChannelView(6, 1)
        End If
        If e.KeyCode = Keys.K Then
            frmAnalyzeIM.ToggleChannelView(7, 1)
        End If
        If e.KeyCode = Keys.L Then
            frmAnalyzeIM.ToggleChannelView(8, 1)
        End If
        If e.KeyCode = Keys.Y Then
            If bGerman Then
                frmAnalyzeIM.ToggleChannelView(0, 0)
            Else
                frmAnalyzeIM.ToggleChannelView(5, 2)
            End If
        End If
        If e.KeyCode = Keys.X Then
            frmAnalyzeIM.ToggleChannelView(1, 0)
        End If
        If e.KeyCode = Keys.C Then
            frmAnalyzeIM.ToggleChannelView(2, 0)
        End If
        If e.KeyCode = Keys.V Then
            frmAnalyzeIM.ToggleChannelView(3, 0)
        End If
        If e.KeyCode = Keys.B Then
            frmAnalyzeIM.ToggleChannelView(4, 0)
        End If
        If e.KeyCode = Keys.N Then
            frmAnalyzeIM.ToggleChannelView(5, 0)
        End If
        If e.KeyCode = Keys.M Then
            frmAnalyzeIM.ToggleChannelView(6, 0)
        End If
        ' The letter shortcuts, all letters but P, must not reach the tree's type-ahead search.
        If e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z And e.KeyCode <> Keys.P Then e.SuppressKeyPress = True
        ' Escape works in two steps. If the zoom differs from the saved frame zoom, the saved
        ' offsets and zoom are restored. Otherwise the view goes to offset 0,0 at
        ' DefaultZoomFactor, and that becomes the new saved frame. From a zoomed view, one press
        ' returns to the saved frame and a second press resets fully. Only the zoom is compared,
        ' so a frame that was panned at equal zoom resets on the first press.
        If e.KeyCode = Keys.Escape Then
            If frmAnalyzeIM.IMGzoom <> frmAnalyzeIM.myZoomFrameOldIMGZoom Then
                frmAnalyzeIM.IMGdx = frmAnalyzeIM.myZoomFrameOldIMGdx
                frmAnalyzeIM.IMGdy = frmAnalyzeIM.myZoomFrameOldIMGdy
                frmAnalyzeIM.IMGzoom = frmAnalyzeIM.myZoomFrameOldIMGZoom
            Else
                frmAnalyzeIM.IMGdx = 0
                frmAnalyzeIM.IMGdy = 0
                frmAnalyzeIM.IMGzoom = frmAnalyzeIM.DefaultZoomFactor
                frmAnalyzeIM.myZoomFrameOldIMGdx = frmAnalyzeIM.IMGdx
                frmAnalyzeIM.myZoomFrameOldIMGdy = frmAnalyzeIM.IMGdy
                frmAnalyzeIM.myZoomFrameOldIMGZoom = frmAnalyzeIM.IMGzoom
            End If
            ' Both branches redraw, so the new offsets and zoom show at once.
            frmAnalyzeIM.DrawImg()
        End If
    End Sub
    ''' <summary>
    ''' Only keyboard or mouse selections are forwarded, so nodes selected in code do not call back
    ''' into the form. A root node passes its own name. A child passes its parent's name first and
    ''' then its own. Deeper levels are ignored.
    ''' </summary>
    Public Sub EventAfterSelect(sender As Object, ByVal e As TreeViewEventArgs) Handles Me.AfterSelect
        If e.Action = TreeViewAction.ByKeyboard Or e.Action = TreeViewAction.ByMouse Then
            If e.Node.Level = 0 Then
                frmAnalyzeIM.myTV_SetSMP(e.Node.Name)
            End If
            If e.Node.Level = 1 Then
                frmAnalyzeIM.myTV_SetSMP(e.Node.Parent.Name)
                frmAnalyzeIM.myTV_SetFOV(e.Node.Name)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same user-only filter as selection. A child passes its name and new checked state
    ''' to myTV_CheckFOV, and a root passes them to myTV_CheckSMP; the other level is left
    ''' unchanged.
    ''' </summary>
    Public Sub EventAfterCheck(sender As Object, ByVal e As TreeViewEventArgs) Handles Me.AfterCheck
        If e.Action = TreeViewAction.ByKeyboard Or e.Action = TreeViewAction.ByMouse Then
            If e.Node.Level = 1 Then
                frmAnalyzeIM.myTV_CheckFOV(e.Node.Name, e.Node.Checked)
            End If
            If e.Node.Level = 0 Then
                frmAnalyzeIM.myTV_CheckSMP(e.Node.Name, e.Node.Checked)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exposes the sourceTV field. The handlers above act on Me and the form, not on this
    ''' reference.
    ''' </summary>
    Public Property [TreeView]() As System.Windows.Forms.TreeView
        Get
            Return Me.sourceTV
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)
            Me.sourceTV = value
        End Set
    End Property
End Class
