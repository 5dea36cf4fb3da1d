''' <summary>
''' Shows text in a reusable info window that stays hidden until a caller sets DoShow. Closing it,
''' or double-clicking when the title is "Valid keywords", hides it rather than disposing it, so
''' later ShowInfo calls reuse the same instance.
''' </summary>
Public Class frmDlgInfo
    Public DoShow As Boolean = False
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        DoShow = False
        Me.Hide()
    End Sub
    Public Sub New(Title As String)
        InitializeComponent()
        Me.Text = Title
    End Sub
    Public Sub ShowInfo(content As String)
        ' Callers must set DoShow to True first; otherwise the call does nothing, not even update
        ' the text.
        If DoShow = False Then Exit Sub
        If Not Me.IsDisposed Then
            If Me.Visible Then
                Me.Refresh()
            Else
                Me.Show()
            End If
        End If
        txtInfo.Clear()
        txtInfo.Text = content
    End Sub

    Private Sub txtInfo_DoubleClick(sender As Object, e As EventArgs) Handles txtInfo.DoubleClick
        If Me.Text = "Valid keywords" Then
            ' The clipboard takes no empty text.
            If txtInfo.SelectedText <> "" Then Clipboard.SetText(txtInfo.SelectedText)
            DoShow = False
            Me.Hide()
        End If
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
