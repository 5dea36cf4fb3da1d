''' <summary>
''' Tool window kept on top. HideInfo hides the form, so ShowInfo can show it again.
''' </summary>
Public Class clsInfoWindow

    ''' <summary>
    ''' Created once in the constructor and reused by every ShowInfo and HideInfo call.
    ''' </summary>
    Private frmInfo As Form,
    mnuMenu As MenuStrip,
    txtInfo As TextBox
    Private myFont As New Font(FontFamily.GenericMonospace, 7, FontStyle.Regular)

    Public Sub New(title As String)
        frmInfo = New Form
        frmInfo.Width = 250
        frmInfo.Height = 500
        frmInfo.FormBorderStyle = FormBorderStyle.FixedToolWindow
        frmInfo.Text = title
        frmInfo.TopMost = True

        txtInfo = New TextBox
        txtInfo.Font = myFont
        frmInfo.Controls.Add(txtInfo)

        mnuMenu = New MenuStrip
        mnuMenu.Items.Add("close")
        mnuMenu.Items.Add("copy to clipboard")
        ' The menu strip is placed inside the text box, not directly on the form.
        txtInfo.Controls.Add(mnuMenu)

    End Sub

    ''' <summary>
    ''' Replaces any earlier text, then shows the same form instance the constructor built.
    ''' </summary>
    Public Sub ShowInfo(content As String)
        txtInfo.Text = content
        frmInfo.Show()
    End Sub

    Public Sub HideInfo()

        frmInfo.Hide()

    End Sub

End Class
