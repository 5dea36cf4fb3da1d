''' <summary>
''' Marker describes a named shape style with a color, a fill flag and a visibility flag. Each Mark
''' refers to one Marker through MarkerID_fk and stores integer X and Y.
''' </summary>
Public Class Marker

    Public ID As Integer
    Public Name As String
    Public Description As String
    Public Color As Color
    Public Visible As Boolean = True
    Public Shape As enuShape
    Public Filled As Boolean = False
End Class

Public Class Mark

    Public MarkerID_fk As Integer
    Public FOVID_fk As Integer
    Public SMPID_fk As Integer
    Public X As Integer
    Public Y As Integer

End Class

Public Enum enuShape As Integer
    Circle
    Square
    Triangle
End Enum
