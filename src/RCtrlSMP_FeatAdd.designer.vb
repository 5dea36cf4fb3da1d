<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RCtrlSMP_FeatAdd
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblSS_MGVav = New System.Windows.Forms.Label()
        Me.lblSS_MGVsd = New System.Windows.Forms.Label()
        Me.lblSubSet = New System.Windows.Forms.Label()
        Me.lblS_MGVsd = New System.Windows.Forms.Label()
        Me.lblFeatName = New System.Windows.Forms.Label()
        Me.lblS_MGVav = New System.Windows.Forms.Label()
        Me.lblSet = New System.Windows.Forms.Label()
        Me.lblSS_p90av = New System.Windows.Forms.Label()
        Me.lblSS_p90sd = New System.Windows.Forms.Label()
        Me.lblS_p90sd = New System.Windows.Forms.Label()
        Me.lblS_p90av = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSS_MGVav
        '
        Me.lblSS_MGVav.AutoSize = True
        Me.lblSS_MGVav.Location = New System.Drawing.Point(388, 0)
        Me.lblSS_MGVav.Name = "lblSS_MGVav"
        Me.lblSS_MGVav.Size = New System.Drawing.Size(61, 13)
        Me.lblSS_MGVav.TabIndex = 20
        Me.lblSS_MGVav.Text = "MGV Mean"
        '
        'lblSS_MGVsd
        '
        Me.lblSS_MGVsd.AutoSize = True
        Me.lblSS_MGVsd.Location = New System.Drawing.Point(449, 0)
        Me.lblSS_MGVsd.Name = "lblSS_MGVsd"
        Me.lblSS_MGVsd.Size = New System.Drawing.Size(22, 13)
        Me.lblSS_MGVsd.TabIndex = 19
        Me.lblSS_MGVsd.Text = "SD"
        '
        'lblSubSet
        '
        Me.lblSubSet.AutoSize = True
        Me.lblSubSet.Location = New System.Drawing.Point(337, 0)
        Me.lblSubSet.Name = "lblSubSet"
        Me.lblSubSet.Size = New System.Drawing.Size(45, 13)
        Me.lblSubSet.TabIndex = 18
        Me.lblSubSet.Text = "SubSet:"
        '
        'lblS_MGVsd
        '
        Me.lblS_MGVsd.AutoSize = True
        Me.lblS_MGVsd.Location = New System.Drawing.Point(292, 0)
        Me.lblS_MGVsd.Name = "lblS_MGVsd"
        Me.lblS_MGVsd.Size = New System.Drawing.Size(22, 13)
        Me.lblS_MGVsd.TabIndex = 17
        Me.lblS_MGVsd.Text = "SD"
        '
        'lblFeatName
        '
        Me.lblFeatName.AutoSize = True
        Me.lblFeatName.Location = New System.Drawing.Point(50, 0)
        Me.lblFeatName.Name = "lblFeatName"
        Me.lblFeatName.Size = New System.Drawing.Size(63, 13)
        Me.lblFeatName.TabIndex = 16
        Me.lblFeatName.Text = "Intensity in: "
        '
        'lblS_MGVav
        '
        Me.lblS_MGVav.AutoSize = True
        Me.lblS_MGVav.Location = New System.Drawing.Point(232, 0)
        Me.lblS_MGVav.Name = "lblS_MGVav"
        Me.lblS_MGVav.Size = New System.Drawing.Size(61, 13)
        Me.lblS_MGVav.TabIndex = 15
        Me.lblS_MGVav.Text = "MGV Mean"
        '
        'lblSet
        '
        Me.lblSet.AutoSize = True
        Me.lblSet.Location = New System.Drawing.Point(200, 0)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(26, 13)
        Me.lblSet.TabIndex = 13
        Me.lblSet.Text = "Set:"
        '
        'lblSS_p90av
        '
        Me.lblSS_p90av.AutoSize = True
        Me.lblSS_p90av.Location = New System.Drawing.Point(388, 11)
        Me.lblSS_p90av.Name = "lblSS_p90av"
        Me.lblSS_p90av.Size = New System.Drawing.Size(55, 13)
        Me.lblSS_p90av.TabIndex = 24
        Me.lblSS_p90av.Text = "p90 Mean"
        '
        'lblSS_p90sd
        '
        Me.lblSS_p90sd.AutoSize = True
        Me.lblSS_p90sd.Location = New System.Drawing.Point(449, 11)
        Me.lblSS_p90sd.Name = "lblSS_p90sd"
        Me.lblSS_p90sd.Size = New System.Drawing.Size(22, 13)
        Me.lblSS_p90sd.TabIndex = 23
        Me.lblSS_p90sd.Text = "SD"
        '
        'lblS_p90sd
        '
        Me.lblS_p90sd.AutoSize = True
        Me.lblS_p90sd.Location = New System.Drawing.Point(292, 11)
        Me.lblS_p90sd.Name = "lblS_p90sd"
        Me.lblS_p90sd.Size = New System.Drawing.Size(22, 13)
        Me.lblS_p90sd.TabIndex = 22
        Me.lblS_p90sd.Text = "SD"
        '
        'lblS_p90av
        '
        Me.lblS_p90av.AutoSize = True
        Me.lblS_p90av.Location = New System.Drawing.Point(232, 11)
        Me.lblS_p90av.Name = "lblS_p90av"
        Me.lblS_p90av.Size = New System.Drawing.Size(55, 13)
        Me.lblS_p90av.TabIndex = 21
        Me.lblS_p90av.Text = "p90 Mean"
        '
        'RCtrlSMP_FeatAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSS_p90av)
        Me.Controls.Add(Me.lblSS_p90sd)
        Me.Controls.Add(Me.lblS_p90sd)
        Me.Controls.Add(Me.lblS_p90av)
        Me.Controls.Add(Me.lblSS_MGVav)
        Me.Controls.Add(Me.lblSS_MGVsd)
        Me.Controls.Add(Me.lblSubSet)
        Me.Controls.Add(Me.lblS_MGVsd)
        Me.Controls.Add(Me.lblFeatName)
        Me.Controls.Add(Me.lblS_MGVav)
        Me.Controls.Add(Me.lblSet)
        Me.Name = "RCtrlSMP_FeatAdd"
        Me.Size = New System.Drawing.Size(500, 25)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSS_MGVav As System.Windows.Forms.Label
    Friend WithEvents lblSS_MGVsd As System.Windows.Forms.Label
    Friend WithEvents lblSubSet As System.Windows.Forms.Label
    Friend WithEvents lblS_MGVsd As System.Windows.Forms.Label
    Friend WithEvents lblFeatName As System.Windows.Forms.Label
    Friend WithEvents lblS_MGVav As System.Windows.Forms.Label
    Friend WithEvents lblSet As System.Windows.Forms.Label
    Friend WithEvents lblSS_p90av As System.Windows.Forms.Label
    Friend WithEvents lblSS_p90sd As System.Windows.Forms.Label
    Friend WithEvents lblS_p90sd As System.Windows.Forms.Label
    Friend WithEvents lblS_p90av As System.Windows.Forms.Label
End Class
