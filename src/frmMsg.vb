''' <summary>
''' Shows a borderless, topmost message window: the title, the message and twelve growing gray
''' circles are drawn onto a bitmap that serves as the form's background. Callers set the title, the
''' message and ShowTime, then call ShowMessage. ShowMessage builds the circle state and starts a 25
''' ms animation timer whose ticks redraw the whole frame. Clicks, keys and the button close the
''' form only while AllowClose is true, but the ShowTime timer closes it regardless. FormClosed then
''' releases the timers and drawing objects.
''' </summary>
Public Class frmMsg

    Dim B As Bitmap
    Dim G As Graphics
    Dim Rnd1 As Random

    Dim osc As Integer = 0
    Dim inc As Integer = 0
    Dim oscb As Brush

    Dim W As Integer = 500
    Dim H As Integer = 200

    Dim strTitle As String
    Dim strMessage As String

    Dim AllowClose As Boolean = False
    Private WithEvents TClose As Timer
    Private WithEvents TAni As Timer

    ''' <summary>
    ''' Per-circle state: ticks since the last restart, centre, diameter, pen, growth per tick, and
    ''' ticks until the next restart.
    ''' </summary>
    Dim Cnt() As Integer
    Dim P() As Point
    Dim R() As Integer
    Dim Pen() As Pen
    Dim Speed() As Integer
    Dim Cycle() As Integer

    Dim BR As Brush

    ''' <summary>
    ''' Used as the upper bound rather than a count, since the arrays run from 0 to NrCircles, so 11
    ''' gives 12 circles.
    ''' </summary>
    Dim NrCircles As Integer = 11
    ''' <summary>
    ''' Milliseconds until the form closes itself; 0 starts no close timer and leaves closing to the
    ''' user once AllowClose is true.
    ''' </summary>
    Public ShowTime As Integer = 0
    Dim FontB As Font
    Dim FontM As Font
    Dim FontS As Font


    Public Sub SetTitle(Title As String)
        strTitle = Title
    End Sub
    Public Sub SetMessage(Message As String)
        strMessage = Message
        Me.Focus()
    End Sub
    Public Sub SetAllowClose(Allow_Close As Boolean)
        AllowClose = Allow_Close
        Me.Focus()
    End Sub


    Private Sub frmMsg_Click(sender As Object, e As EventArgs) Handles Me.Click
        If AllowClose Then
            TClose.Dispose()
            TAni.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub frmMsg_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If AllowClose Then
            TClose.Dispose()
            TAni.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub frmMsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FontB = New Font("Arial", 16, FontStyle.Bold)
        FontM = New Font("Arial", 11, FontStyle.Bold)
        FontS = New Font("Arial", 10, FontStyle.Bold)
        Me.DoubleBuffered = True
        ' Keys reach the form's KeyDown even while its button has the focus.
        Me.KeyPreview = True
        Me.Width = W
        Me.Height = H
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.BackColor = Color.DimGray
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        ' Every frame is drawn into this bitmap, so the Refresh after each tick shows the latest
        ' frame.
        B = New Bitmap(W, H, Imaging.PixelFormat.Format32bppArgb)
        Me.BackgroundImage = B
        G = Graphics.FromImage(B)
        G.CompositingMode = Drawing2D.CompositingMode.SourceOver
        G.InterpolationMode = Drawing2D.InterpolationMode.High
        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        G.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        G.Clear(Color.DimGray)
    End Sub


    Public Sub ShowMessage(strMsg As String)
        strMessage = strMsg
        ShowMessage()
    End Sub


    Public Sub ShowMessage()
        ' Show runs Load first, which creates the bitmap, graphics and fonts that the animation
        ' ticks draw with.
        Me.Show()
        Me.Focus()
        osc = 0
        inc = 1
        TClose = New Timer

        ReDim Cnt(NrCircles)
        ReDim P(NrCircles)
        ReDim R(NrCircles)

        ReDim Pen(NrCircles)
        ReDim Speed(NrCircles)
        ReDim Cycle(NrCircles)

        Rnd1 = New Random(Now.Millisecond)

        BR = New SolidBrush(Color.FromArgb(128, 128, 128, 128))

        Dim I As Integer

        ' Random.Next excludes its upper bound, so the diameter is 5–19, the pen width 1–6, the
        ' speed 1 or 2, and the cycle 30–299 ticks.
        For I = 0 To NrCircles

            P(I) = New Point(Rnd1.Next(0, W), Rnd1.Next(0, H))
            R(I) = Rnd1.Next(5, 20)
            Pen(I) = New Pen(BR, Rnd1.Next(1, 7))
            Speed(I) = Rnd1.Next(1, 3)
            Cycle(I) = Rnd1.Next(30, 300)
            Cnt(I) = 0
        Next

        TAni = New Timer
        TAni.Interval = 25
        TAni.Start()

        ' With a set time, AllowClose becomes false, so clicks and keys do nothing unless a caller
        ' sets it again; ShowTime 3000 closes the form after three seconds.
        If ShowTime <> 0 Then
            TClose.Interval = ShowTime
            TClose.Start()
            AllowClose = False
        End If

    End Sub


    Private Sub CloseByTimer() Handles TClose.Tick
        TClose.Dispose()
        TAni.Dispose()
        Me.Close()
    End Sub

    Private Sub DrawAni() Handles TAni.Tick
        G.Clear(Color.DimGray)
        G.DrawString(strTitle, FontB, Brushes.LightSteelBlue, 50, 40)
        G.DrawString(strMessage, FontM, Brushes.LightSteelBlue, 50, 80)


        For I = 0 To NrCircles
            ' R is a diameter, and subtracting half of it centres the ellipse on P. With Speed 2
            ' and Cycle 100, a circle grows by 200 over about 2.5 s, then restarts at diameter 2
            ' at a new random point.
            G.DrawEllipse(Pen(I), P(I).X - R(I) \ 2, P(I).Y - R(I) \ 2, R(I), R(I))
            Cnt(I) += 1
            R(I) += Speed(I)

            If Cnt(I) = Cycle(I) Then
                ' The circle index is added to the seed, so circles restarting in one tick scatter.
                Rnd1 = New Random(Now.Millisecond + I)
                P(I) = New Point(Rnd1.Next(0, W), Rnd1.Next(0, H))
                R(I) = 2
                Cnt(I) = 0
            End If
        Next

        ' The footer tells the user whether a click will close the form.
        If AllowClose Then
            G.DrawString("click to continue ...", FontS, Brushes.Orange, 350, Me.Height - 20)
        Else
            G.DrawString("please wait ...", FontS, Brushes.LightSteelBlue, 350, Me.Height - 20)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' However the form is closed, its timers stop and its drawing objects are released.
    ''' </summary>
    Private Sub frmMsg_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TClose.Dispose()
        TAni.Dispose()
        Me.BackgroundImage = Nothing
        G.Dispose()
        B.Dispose()
        BR.Dispose()
        For Each circlePen As Pen In Pen
            circlePen.Dispose()
        Next
        FontB.Dispose()
        FontM.Dispose()
        FontS.Dispose()
    End Sub

    Private Sub cmdCloseMessage_Click(sender As Object, e As EventArgs) Handles cmdCloseMessage.Click
        If AllowClose Then Me.Close()
    End Sub
End Class
