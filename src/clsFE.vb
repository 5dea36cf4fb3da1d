' Holds per-sample (SMP) and per-field-of-view (FOV) records, where each FOV points to its sample
' through SMPID_fk matching SMP.ID. GetNrSelFOVs is the only logic here. It filters a shared FOV
' list down to one sample's entries, counts all of them and the user-selected ones, and turns the
' selected count into a tree colour. None of the array properties is filled or sized in this code,
' so callers must allocate them before indexing.
Option Explicit On
Option Infer Off
Imports System.Math

Public Class SMP
    Public Property ID As Integer
    Public Property Name As String
    Public Property strSMPNr As String
    Public Property SMPNr As Integer
    ''' <summary>
    ''' Defaults to True, so a new sample counts as included until a caller clears it.
    ''' </summary>
    Public Property SelUSR As Boolean = True
    Public Property SelAI As Boolean = True
    ''' <summary>
    ''' Only GetNrSelFOVs sets this, and it derives the colour from the count of selected FOVs.
    ''' </summary>
    Public Property TreeColor As Color
    Public Property NrSelFOVs As Integer
    Public Property NrFOVs As Integer
    Public Property TotCellSet As Integer()
    Public Property TotCellSubset As Integer()
    Public Property TotCellSetPerc As Single()
    Public Property TotCellSetArea As Single()
    Public Property TotCellSubSetArea As Single()
    Public Property TotCellSetAreaAV As Single()
    Public Property TotCellSubSetAreaAV As Single()
    Public Property TotCellSetMGV As Single()
    Public Property TotCellSubSetMGV As Single()
    Public Property TotCellSetMGVAV As Single()
    Public Property TotCellSubSetMGVAV As Single()
    Public Property TotCellSetMGV10max As Single()
    Public Property TotCellSubSetMGV10max As Single()
    Public Property TotCellSetMGV10maxAV As Single()
    Public Property TotCellSubSetMGV10maxAV As Single()
    Public Property TotCellSetIntAddMGV As Single()()
    Public Property TotCellSubSetIntAddMGV As Single()()
    Public Property TotCellSetIntAddMGVAV As Single()()
    Public Property TotCellSubSetIntAddMGVAV As Single()()
    Public Property TotCellSetIntAddMGV10max As Single()()
    Public Property TotCellSubSetIntAddMGV10max As Single()()
    Public Property TotCellSetIntAddMGV10maxAV As Single()()
    Public Property TotCellSubSetIntAddMGV10maxAV As Single()()

    Public Sub GetNrSelFOVs(ByVal mylFOV As List(Of FOV))
        ' This is a deferred LINQ query, so each Count call below re-runs the filter over mylFOV
        ' and both counts reflect the list at call time. A sample with no matching FOVs gets 0 for
        ' both counts and ends up Red.
        Dim list As IEnumerable(Of FOV) = From p In mylFOV Where p.SMPID_fk = _ID Select p
        _NrFOVs = list.Count
        _NrSelFOVs = list.Count(Function(o As FOV) o.SelUSR)
        ' The order of the two checks decides the colour. With 12 selected the colour is Orange,
        ' and 15 or more gives Lime. With 8 selected it is first set to Orange and then
        ' overwritten to Red by the second check.
        If NrSelFOVs < 15 Then
            _TreeColor = Color.Orange
        Else
            _TreeColor = Color.Lime
        End If
        If _NrSelFOVs < 10 Then
            _TreeColor = Color.Red
        End If
    End Sub

End Class
Public Class FOV

    Public Property ID As Integer
    Public Property FOVNr As Integer
    Public Property strFOVNr As String
    ''' <summary>
    ''' GetNrSelFOVs matches this against SMP.ID, while SMPNr_fk plays no part in that match.
    ''' </summary>
    Public Property SMPID_fk As Integer
    Public Property SMPNr_fk As Integer
    Public Property NrCellsPrimarySet As Integer = 0
    Public Property NrCellsPrimarySubSet As Integer = 0
    ''' <summary>
    ''' ImgWidth and ImgHeight are plain public fields rather than properties, unlike the rest of
    ''' the class.
    ''' </summary>
    Public ImgWidth As Integer
    Public ImgHeight As Integer
    ''' <summary>
    ''' Defaults to True, so each FOV counts toward its sample's NrSelFOVs unless a caller clears
    ''' it.
    ''' </summary>
    Public Property SelUSR As Boolean = True
    Public Property SelAI As Boolean = True
    Public Property SelectionByUser As Boolean = False
    Public Property NrCHNimgs As Integer = 0
    Public Property ET As Integer()
    Public Property Ext As String()
    Public Property QCpara As clsQCpara()
    Public Property CellSetSUM As Integer()
    Public Property CellSubsetSUM As Integer()
    Public Property TotCellSetPerc As Single()
    Public Property CellSetAreaSUM As Single()
    Public Property CellSubSetAreaSUM As Single()
    Public Property CellSetAreaAV As Single()
    Public Property CellSubSetAreaAV As Single()
    Public Property CellSetMGVsum As Single()
    Public Property CellSubSetMGV As Single()
    Public Property TotCellSetMGVAV As Single()
    Public Property TotCellSubSetMGVAV As Single()
    Public Property TotCellSetMGV10max As Single()
    Public Property TotCellSubSetMGV10max As Single()
    Public Property TotCellSetMGV10maxAV As Single()
    Public Property TotCellSubSetMGV10maxAV As Single()
    Public Property TotCellSetIntAddMGV As Single()()
    Public Property TotCellSubSetIntAddMGV As Single()()
    Public Property TotCellSetIntAddMGVAV As Single()()
    Public Property TotCellSubSetIntAddMGVAV As Single()()
    Public Property TotCellSetIntAddMGV10max As Single()()
    Public Property TotCellSubSetIntAddMGV10max As Single()()
    Public Property TotCellSetIntAddMGV10maxAV As Single()()
    Public Property TotCellSubSetIntAddMGV10maxAV As Single()()

End Class
