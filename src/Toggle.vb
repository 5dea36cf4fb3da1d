' Draws a two-state switch: a rounded track with a circular knob at the right edge when checked
' and at the left edge when not. A mouse click flips Checked. The setter repaints and raises
' CheckedChanged only when the value actually changes.
Imports System.Drawing.Drawing2D
Public Class Toggle

    Private _checked As Boolean

    Public Property [Checked]() As Boolean
        Get
            Return _checked
        End Get
        Set(value As Boolean)
            ' Assigning the current value does nothing, so a CheckedChanged handler that sets
            ' Checked to the same value cannot trigger itself again.
            If Not _checked.Equals(value) Then
                _checked = value
                Invalidate()
                OnCheckedChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnCheckedChanged()
        RaiseEvent CheckedChanged(Me, EventArgs.Empty)
    End Sub

    Public Event CheckedChanged As CheckedChangedEventHandler
    Public Delegate Sub CheckedChangedEventHandler(sender As Object, e As EventArgs)

    ''' <summary>
    ''' The Checked setter repaints the control.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        [Checked] = Not [Checked]
        Invalidate() ' Repaint() the control
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Me.OnPaintBackground(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        Using path = New GraphicsPath() 'draw toggle

            'set toggle outline

            Dim newValue As Integer = Padding.All
            Dim newWidthHeight As Integer = Height - 2 * newValue
            path.AddArc(newValue, newValue, newWidthHeight, newWidthHeight, 90, 180)
            path.AddArc(Width - newWidthHeight - newValue, newValue, newWidthHeight, newWidthHeight, -90, 180)


            ' Closing the figure joins the two arcs with straight edges into a capsule shape.
            path.CloseFigure()
            e.Graphics.FillPath(If([Checked], Brushes.LightGray, Brushes.LightGray), path)

            'set toggle circle

            newWidthHeight = Height - 1
            Dim rect As Rectangle = If([Checked],
                                        New Rectangle(Width - newWidthHeight - 1, 0, newWidthHeight, newWidthHeight),
                                        New Rectangle(0, 0, newWidthHeight, newWidthHeight))
            e.Graphics.FillEllipse(If([Checked], Brushes.LightSlateGray, Brushes.LightSlateGray), rect) 'drawbrush
        End Using
    End Sub

End Class
