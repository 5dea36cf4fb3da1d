''' <summary>
''' Plain window that shows the text set in Message (used by Visualization.ShowMessage).
''' </summary>
Public Class frmText
    Inherits System.Windows.Forms.Form

    Private WithEvents txtMessage As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}

    Public Sub New()
        Me.Text = "Message"
        Me.Size = New Size(500, 400)
        Me.Controls.Add(txtMessage)
    End Sub

    Public Property Message As String
        Get
            Return txtMessage.Text
        End Get
        Set(value As String)
            txtMessage.Text = value
        End Set
    End Property
End Class
