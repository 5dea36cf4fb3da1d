<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RCtrlSMP_CHN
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
        Me.lblSet = New System.Windows.Forms.Label()
        Me.lblSubSet = New System.Windows.Forms.Label()
        Me.lblPerc = New System.Windows.Forms.Label()
        Me.lblCounts = New System.Windows.Forms.Label()
        Me.lblCHN = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSet
        '
        Me.lblSet.AutoSize = True
        Me.lblSet.Location = New System.Drawing.Point(200, 0)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(23, 13)
        Me.lblSet.TabIndex = 1
        Me.lblSet.Text = "Set"
        '
        'lblSubSet
        '
        Me.lblSubSet.AutoSize = True
        Me.lblSubSet.Location = New System.Drawing.Point(232, 0)
        Me.lblSubSet.Name = "lblSubSet"
        Me.lblSubSet.Size = New System.Drawing.Size(42, 13)
        Me.lblSubSet.TabIndex = 2
        Me.lblSubSet.Text = "SubSet"
        '
        'lblPerc
        '
        Me.lblPerc.AutoSize = True
        Me.lblPerc.Location = New System.Drawing.Point(272, 0)
        Me.lblPerc.Name = "lblPerc"
        Me.lblPerc.Size = New System.Drawing.Size(62, 13)
        Me.lblPerc.TabIndex = 3
        Me.lblPerc.Text = "Percentage"
        '
        'lblCounts
        '
        Me.lblCounts.AutoSize = True
        Me.lblCounts.Location = New System.Drawing.Point(148, 0)
        Me.lblCounts.Name = "lblCounts"
        Me.lblCounts.Size = New System.Drawing.Size(46, 13)
        Me.lblCounts.TabIndex = 4
        Me.lblCounts.Text = "Counts: "
        '
        'lblCHN
        '
        Me.lblCHN.AutoSize = True
        Me.lblCHN.Location = New System.Drawing.Point(20, 0)
        Me.lblCHN.Name = "lblCHN"
        Me.lblCHN.Size = New System.Drawing.Size(46, 13)
        Me.lblCHN.TabIndex = 5
        Me.lblCHN.Text = "Counts: "
        '
        'RCtrlSMP_CHN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblCHN)
        Me.Controls.Add(Me.lblCounts)
        Me.Controls.Add(Me.lblPerc)
        Me.Controls.Add(Me.lblSubSet)
        Me.Controls.Add(Me.lblSet)
        Me.Name = "RCtrlSMP_CHN"
        Me.Size = New System.Drawing.Size(500, 15)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSet As Label
    Friend WithEvents lblSubSet As Label
    Friend WithEvents lblPerc As Label
    Friend WithEvents lblCounts As Label
    Friend WithEvents lblCHN As Label
End Class
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RCtrlSMP_Feat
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
        Me.lblS_AV = New System.Windows.Forms.Label()
        Me.lblS_SD = New System.Windows.Forms.Label()
        Me.lblSet = New System.Windows.Forms.Label()
        Me.lblFeatName = New System.Windows.Forms.Label()
        Me.lblS_SUM = New System.Windows.Forms.Label()
        Me.lblSS_Sum = New System.Windows.Forms.Label()
        Me.lblSS_AV = New System.Windows.Forms.Label()
        Me.lblSS_SD = New System.Windows.Forms.Label()
        Me.lblSubSet = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblS_AV
        '
        Me.lblS_AV.AutoSize = True
        Me.lblS_AV.Location = New System.Drawing.Point(232, 0)
        Me.lblS_AV.Name = "lblS_AV"
        Me.lblS_AV.Size = New System.Drawing.Size(34, 13)
        Me.lblS_AV.TabIndex = 6
        Me.lblS_AV.Text = "Mean"
        '
        'lblS_SD
        '
        Me.lblS_SD.AutoSize = True
        Me.lblS_SD.Location = New System.Drawing.Point(272, 0)
        Me.lblS_SD.Name = "lblS_SD"
        Me.lblS_SD.Size = New System.Drawing.Size(22, 13)
        Me.lblS_SD.TabIndex = 5
        Me.lblS_SD.Text = "SD"
        '
        'lblSet
        '
        Me.lblSet.AutoSize = True
        Me.lblSet.Location = New System.Drawing.Point(200, 0)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(26, 13)
        Me.lblSet.TabIndex = 4
        Me.lblSet.Text = "Set:"
        '
        'lblFeatName
        '
        Me.lblFeatName.AutoSize = True
        Me.lblFeatName.Location = New System.Drawing.Point(50, 0)
        Me.lblFeatName.Name = "lblFeatName"
        Me.lblFeatName.Size = New System.Drawing.Size(71, 13)
        Me.lblFeatName.TabIndex = 7
        Me.lblFeatName.Text = "FeatureName"
        '
        'lblS_SUM
        '
        Me.lblS_SUM.AutoSize = True
        Me.lblS_SUM.Location = New System.Drawing.Point(300, 0)
        Me.lblS_SUM.Name = "lblS_SUM"
        Me.lblS_SUM.Size = New System.Drawing.Size(28, 13)
        Me.lblS_SUM.TabIndex = 8
        Me.lblS_SUM.Text = "Sum"
        '
        'lblSS_Sum
        '
        Me.lblSS_Sum.AutoSize = True
        Me.lblSS_Sum.Location = New System.Drawing.Point(456, 0)
        Me.lblSS_Sum.Name = "lblSS_Sum"
        Me.lblSS_Sum.Size = New System.Drawing.Size(28, 13)
        Me.lblSS_Sum.TabIndex = 12
        Me.lblSS_Sum.Text = "Sum"
        '
        'lblSS_AV
        '
        Me.lblSS_AV.AutoSize = True
        Me.lblSS_AV.Location = New System.Drawing.Point(388, 0)
        Me.lblSS_AV.Name = "lblSS_AV"
        Me.lblSS_AV.Size = New System.Drawing.Size(34, 13)
        Me.lblSS_AV.TabIndex = 11
        Me.lblSS_AV.Text = "Mean"
        '
        'lblSS_SD
        '
        Me.lblSS_SD.AutoSize = True
        Me.lblSS_SD.Location = New System.Drawing.Point(428, 0)
        Me.lblSS_SD.Name = "lblSS_SD"
        Me.lblSS_SD.Size = New System.Drawing.Size(22, 13)
        Me.lblSS_SD.TabIndex = 10
        Me.lblSS_SD.Text = "SD"
        '
        'lblSubSet
        '
        Me.lblSubSet.AutoSize = True
        Me.lblSubSet.Location = New System.Drawing.Point(337, 0)
        Me.lblSubSet.Name = "lblSubSet"
        Me.lblSubSet.Size = New System.Drawing.Size(45, 13)
        Me.lblSubSet.TabIndex = 9
        Me.lblSubSet.Text = "SubSet:"
        '
        'RCtrlSMP_Feat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSS_Sum)
        Me.Controls.Add(Me.lblSS_AV)
        Me.Controls.Add(Me.lblSS_SD)
        Me.Controls.Add(Me.lblSubSet)
        Me.Controls.Add(Me.lblS_SUM)
        Me.Controls.Add(Me.lblFeatName)
        Me.Controls.Add(Me.lblS_AV)
        Me.Controls.Add(Me.lblS_SD)
        Me.Controls.Add(Me.lblSet)
        Me.Name = "RCtrlSMP_Feat"
        Me.Size = New System.Drawing.Size(500, 15)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblS_AV As Label
    Friend WithEvents lblS_SD As Label
    Friend WithEvents lblSet As Label
    Friend WithEvents lblFeatName As Label
    Friend WithEvents lblS_SUM As Label
    Friend WithEvents lblSS_Sum As Label
    Friend WithEvents lblSS_AV As Label
    Friend WithEvents lblSS_SD As Label
    Friend WithEvents lblSubSet As Label
End Class
