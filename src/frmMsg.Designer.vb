<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCloseMessage = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdCloseMessage
        '
        Me.cmdCloseMessage.Location = New System.Drawing.Point(12, 306)
        Me.cmdCloseMessage.Name = "cmdCloseMessage"
        Me.cmdCloseMessage.Size = New System.Drawing.Size(75, 23)
        Me.cmdCloseMessage.TabIndex = 0
        Me.cmdCloseMessage.Text = "Button1"
        Me.cmdCloseMessage.UseVisualStyleBackColor = True
        '
        'frmMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 341)
        Me.Controls.Add(Me.cmdCloseMessage)
        Me.Name = "frmMsg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMsg"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCloseMessage As System.Windows.Forms.Button
End Class
