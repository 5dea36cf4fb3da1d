Public Class frmSampleSummary

    Private Sub frmSampleSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateChart()
    End Sub
    ''' <summary>
    ''' Replaces every series, including the designer's Series1, with two fixed one-point sample
    ''' series. Clearing first stops repeated calls from stacking series.
    ''' </summary>
    Sub UpdateChart()
        Dim seriesdata1 As New System.Windows.Forms.DataVisualization.Charting.Series
        Dim seriesdata2 As New System.Windows.Forms.DataVisualization.Charting.Series
        seriesdata1.ChartType = DataVisualization.Charting.SeriesChartType.Point
        seriesdata2.ChartType = DataVisualization.Charting.SeriesChartType.Point
        seriesdata1.Points.AddXY(10, 29)
        seriesdata2.Points.AddXY(102, 440)
        SMPchart.Series.Clear()
        SMPchart.Series.Add(seriesdata1)
        SMPchart.Series.Add(seriesdata2)
    End Sub
End Class
