''' <summary>
''' One detected cell with its measurements; the _fk fields link it to other records.
''' </summary>
Public Class CELL
    'Database---------------
    Public ID As Integer
    Public FOVID_fk As Integer
    Public SMPID_fk As Integer
    Public FOVNr_fk As Integer
    Public SMPNr_fk As Integer
    Public CHNID_fk As Integer

    Public pTop As Single
    Public pLeft As Single
    Public pRight As Single
    Public pBottom As Single

    Public pCX As Single
    Public pCY As Single

    Public AreaOC As Single
    Public PerimeterOC As Single

    Public MGV As Single
    Public MGV10max As Single
    Public MGV10min As Single
    Public MGVbg As Single
    ''' <summary>
    ''' These lists start empty, never Nothing.
    ''' </summary>
    Public lAddMGV As New List(Of Single)
    Public lAddMGV10max As New List(Of Single)

    Public SBR As Single
    Public Solidity As Single
    Public Circularity As Single
    Public Elongation As Single
    Public Length As Single
    Public Width As Single

    Public VolFpx As Single
    Public VolZpx As Single

    Public Morphology As Integer

    'Special cases - Calculate during runtime only-------
    'Error-------------------
    Public ValCFR As Boolean
    Public ValSet As Boolean
    Public ValSubSet As Boolean
    Public ValUserDecision As Boolean

    'Overlaps----------------
    Public NrOVL As Integer()

    'EndSpecialCases---------

End Class

''' <summary>
''' Display state of a cell; na must stay 0, since a state above 0 is drawn.
''' </summary>
Public Enum CELLSTATE As Integer
    na = 0
    valNOT
    ValSet
    ValSubSet
End Enum
