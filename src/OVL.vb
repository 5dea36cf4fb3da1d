''' <summary>
''' Holds the intersect and max area for a pair of cells from channels A and B. Valid starts False.
''' </summary>
Public Class OVL

    Public CELL_A_id As Integer
    Public CELL_B_id As Integer
    Public CHN_A_ID As Integer
    Public CHN_B_ID As Integer
    Public Valid As Boolean
    Public IntersectArea As Single
    Public MaxArea As Single

    Sub New()
        Me.Valid = False
    End Sub
End Class
