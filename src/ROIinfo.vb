''' <summary>
''' Holds drawing options. The constructor sets an empty category list, a red color and a 3-pixel
''' line width, and the ROI, its name and its category are shown by default.
''' </summary>
Public Class ROIinfo
    Property Color As Color
    Property LineWidthPx As Integer
    Property ShowRoi As Boolean = True
    Property ShowName As Boolean = True
    Property ShowCat As Boolean = True
    Property Categories As List(Of String)
    Property ActiveCategory As String = ""

    Sub New()

        Categories = New List(Of String)
        Color = Color.Red
        LineWidthPx = 3
    End Sub

End Class
