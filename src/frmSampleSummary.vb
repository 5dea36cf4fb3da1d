Public Class frmSampleSummary

    Private Sub frmSampleSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateChart()
    End Sub
    ''' <summary>
    ''' Replaces every series, including the designer's Series1, with one point series per channel
    ''' of the analysis window's data set: X is each sample's number, Y its number of set cells in
    ''' that channel. Clearing first stops repeated calls from stacking series.
    ''' </summary>
    Sub UpdateChart()
        Dim IMD As Data = frmAnalyzeIM.IMD
        IMD.CalculateSummariesOfSMPfromCELLS()
        Dim lSeries As New List(Of System.Windows.Forms.DataVisualization.Charting.Series)
        For c As Integer = 0 To IMD.lCHN.Count - 1
            Dim seriesdata As New System.Windows.Forms.DataVisualization.Charting.Series
            seriesdata.Name = IMD.lCHN(c).UsrName
            seriesdata.ChartType = DataVisualization.Charting.SeriesChartType.Point
            For Each SMPs In IMD.lSMP
                seriesdata.Points.AddXY(SMPs.SMPNr, SMPs.TotCellSet(c))
            Next
            lSeries.Add(seriesdata)
        Next
        SMPchart.Series.Clear()
        For Each seriesdata In lSeries
            SMPchart.Series.Add(seriesdata)
        Next
    End Sub
End Class
