''' <summary>
''' Sets frmText's Message to the text, then shows that form.
''' </summary>
Public Class Visualization

    Public Shared Sub ShowMessage(myText As String)
        frmText.Message = myText
        frmText.Show()
    End Sub
End Class
