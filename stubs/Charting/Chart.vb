' Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting: Mono's build of
' that assembly throws NotImplementedException, and no served package gives it on net48/Mono. It
' holds only the members that frmSampleSummary and its designer call, and draws each series' points
' scaled to the client area.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
    End Enum

    Public Class ChartArea
        Public Property Name As String = ""
    End Class

    Public Class Legend
        Public Property Name As String = ""
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        ''' <summary>
        ''' The real DataPoint keeps its values in a YValues array of Double; this stub holds one
        ''' YValue, and only XValue and YValue are drawn.
        ''' </summary>
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>Adds a point and returns its index.</summary>
        Public Function AddXY(xValue As Double, yValue As Double) As Integer
            Add(New DataPoint With {.XValue = xValue, .YValue = yValue})
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        ''' <summary>
        ''' A new Series defaults to Point here, while the real Series defaults to Column, and this
        ''' stub draws every series as dots, whatever its ChartType.
        ''' </summary>
        Public Property ChartType As SeriesChartType = SeriesChartType.Point
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkViolet, Color.Goldenrod}

        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As New Collection(Of Series)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim pts = Series.SelectMany(Function(s) s.Points).ToList()
            Dim area As New Rectangle(40, 10, Math.Max(1, ClientSize.Width - 50), Math.Max(1, ClientSize.Height - 40))
            e.Graphics.DrawLine(Pens.Black, area.Left, area.Bottom, area.Right, area.Bottom)
            e.Graphics.DrawLine(Pens.Black, area.Left, area.Top, area.Left, area.Bottom)
            If pts.Count = 0 Then Return

            ' Both axes start at zero, or below it for negative values.
            Dim xMin = Math.Min(0, pts.Min(Function(p) p.XValue)), xMax = pts.Max(Function(p) p.XValue)
            Dim yMin = Math.Min(0, pts.Min(Function(p) p.YValue)), yMax = pts.Max(Function(p) p.YValue)
            If xMax <= xMin Then xMax = xMin + 1
            If yMax <= yMin Then yMax = yMin + 1
            e.Graphics.DrawString(yMax.ToString(), Font, Brushes.Black, 0, area.Top)
            e.Graphics.DrawString(xMax.ToString(), Font, Brushes.Black, area.Right - 30, area.Bottom + 4)

            For i As Integer = 0 To Series.Count - 1
                Using b As New SolidBrush(Palette(i Mod Palette.Length))
                    For Each p In Series(i).Points
                        Dim x = area.Left + CSng((p.XValue - xMin) / (xMax - xMin) * area.Width)
                        Dim y = area.Bottom - CSng((p.YValue - yMin) / (yMax - yMin) * area.Height)
                        e.Graphics.FillEllipse(b, x - 4, y - 4, 8, 8)
                    Next
                    e.Graphics.DrawString(Series(i).Name, Font, b, area.Left + 10, area.Top + 15 * i)
                End Using
            Next
        End Sub
    End Class

End Namespace
