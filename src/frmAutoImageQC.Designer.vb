<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoImageQC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoImageQC))
        Me.lblAIQCintroText = New System.Windows.Forms.Label()
        Me.cmdDoAIQCanalysis = New System.Windows.Forms.Button()
        Me.lbCHNAIQC = New System.Windows.Forms.ListBox()
        Me.cmdDoAIQCselection = New System.Windows.Forms.Button()
        Me.txtMGVlo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMGVup = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMGVminUp = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMGVminLo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMGVmaxUp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMGVmaxLo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtContrastUp = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtContrastLo = New System.Windows.Forms.TextBox()
        Me.chkAIQC_contrast = New System.Windows.Forms.CheckBox()
        Me.chkAIQC_mgvmin = New System.Windows.Forms.CheckBox()
        Me.chkAIQC_mgvmax = New System.Windows.Forms.CheckBox()
        Me.chkAIQC_MGV = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblAIQCintroText
        '
        Me.lblAIQCintroText.AutoSize = True
        Me.lblAIQCintroText.Location = New System.Drawing.Point(19, 24)
        Me.lblAIQCintroText.Name = "lblAIQCintroText"
        Me.lblAIQCintroText.Size = New System.Drawing.Size(452, 91)
        Me.lblAIQCintroText.TabIndex = 0
        Me.lblAIQCintroText.Text = resources.GetString("lblAIQCintroText.Text")
        '
        'cmdDoAIQCanalysis
        '
        Me.cmdDoAIQCanalysis.Location = New System.Drawing.Point(264, 133)
        Me.cmdDoAIQCanalysis.Name = "cmdDoAIQCanalysis"
        Me.cmdDoAIQCanalysis.Size = New System.Drawing.Size(194, 23)
        Me.cmdDoAIQCanalysis.TabIndex = 2
        Me.cmdDoAIQCanalysis.Text = "Do image analysis on selected channel"
        Me.cmdDoAIQCanalysis.UseVisualStyleBackColor = True
        '
        'lbCHNAIQC
        '
        Me.lbCHNAIQC.FormattingEnabled = True
        Me.lbCHNAIQC.Location = New System.Drawing.Point(22, 133)
        Me.lbCHNAIQC.Name = "lbCHNAIQC"
        Me.lbCHNAIQC.Size = New System.Drawing.Size(194, 69)
        Me.lbCHNAIQC.TabIndex = 3
        '
        'cmdDoAIQCselection
        '
        Me.cmdDoAIQCselection.Location = New System.Drawing.Point(22, 452)
        Me.cmdDoAIQCselection.Name = "cmdDoAIQCselection"
        Me.cmdDoAIQCselection.Size = New System.Drawing.Size(436, 23)
        Me.cmdDoAIQCselection.TabIndex = 4
        Me.cmdDoAIQCselection.Text = "Deselect images that are out of limits (at selected parameters)"
        Me.cmdDoAIQCselection.UseVisualStyleBackColor = True
        '
        'txtMGVlo
        '
        Me.txtMGVlo.Location = New System.Drawing.Point(137, 361)
        Me.txtMGVlo.Name = "txtMGVlo"
        Me.txtMGVlo.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVlo.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 278)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Lower Limit"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(66, 304)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Upper Limit"
        '
        'txtMGVup
        '
        Me.txtMGVup.Location = New System.Drawing.Point(137, 387)
        Me.txtMGVup.Name = "txtMGVup"
        Me.txtMGVup.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVup.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(308, 304)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Upper Limit"
        '
        'txtMGVminUp
        '
        Me.txtMGVminUp.Location = New System.Drawing.Point(389, 301)
        Me.txtMGVminUp.Name = "txtMGVminUp"
        Me.txtMGVminUp.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVminUp.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(308, 278)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Lower Limit"
        '
        'txtMGVminLo
        '
        Me.txtMGVminLo.Location = New System.Drawing.Point(389, 275)
        Me.txtMGVminLo.Name = "txtMGVminLo"
        Me.txtMGVminLo.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVminLo.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(308, 390)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Upper Limit"
        '
        'txtMGVmaxUp
        '
        Me.txtMGVmaxUp.Location = New System.Drawing.Point(389, 387)
        Me.txtMGVmaxUp.Name = "txtMGVmaxUp"
        Me.txtMGVmaxUp.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVmaxUp.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(308, 364)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Lower Limit"
        '
        'txtMGVmaxLo
        '
        Me.txtMGVmaxLo.Location = New System.Drawing.Point(389, 361)
        Me.txtMGVmaxLo.Name = "txtMGVmaxLo"
        Me.txtMGVmaxLo.Size = New System.Drawing.Size(69, 20)
        Me.txtMGVmaxLo.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(66, 390)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Upper Limit"
        '
        'txtContrastUp
        '
        Me.txtContrastUp.Location = New System.Drawing.Point(137, 301)
        Me.txtContrastUp.Name = "txtContrastUp"
        Me.txtContrastUp.Size = New System.Drawing.Size(69, 20)
        Me.txtContrastUp.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(66, 364)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Lower Limit"
        '
        'txtContrastLo
        '
        Me.txtContrastLo.Location = New System.Drawing.Point(137, 275)
        Me.txtContrastLo.Name = "txtContrastLo"
        Me.txtContrastLo.Size = New System.Drawing.Size(69, 20)
        Me.txtContrastLo.TabIndex = 16
        '
        'chkAIQC_contrast
        '
        Me.chkAIQC_contrast.AutoSize = True
        Me.chkAIQC_contrast.Location = New System.Drawing.Point(22, 258)
        Me.chkAIQC_contrast.Name = "chkAIQC_contrast"
        Me.chkAIQC_contrast.Size = New System.Drawing.Size(65, 17)
        Me.chkAIQC_contrast.TabIndex = 25
        Me.chkAIQC_contrast.Text = "Contrast"
        Me.chkAIQC_contrast.UseVisualStyleBackColor = True
        '
        'chkAIQC_mgvmin
        '
        Me.chkAIQC_mgvmin.AutoSize = True
        Me.chkAIQC_mgvmin.Location = New System.Drawing.Point(264, 258)
        Me.chkAIQC_mgvmin.Name = "chkAIQC_mgvmin"
        Me.chkAIQC_mgvmin.Size = New System.Drawing.Size(69, 17)
        Me.chkAIQC_mgvmin.TabIndex = 26
        Me.chkAIQC_mgvmin.Text = "MGV min"
        Me.chkAIQC_mgvmin.UseVisualStyleBackColor = True
        '
        'chkAIQC_mgvmax
        '
        Me.chkAIQC_mgvmax.AutoSize = True
        Me.chkAIQC_mgvmax.Location = New System.Drawing.Point(264, 345)
        Me.chkAIQC_mgvmax.Name = "chkAIQC_mgvmax"
        Me.chkAIQC_mgvmax.Size = New System.Drawing.Size(72, 17)
        Me.chkAIQC_mgvmax.TabIndex = 27
        Me.chkAIQC_mgvmax.Text = "MGV max"
        Me.chkAIQC_mgvmax.UseVisualStyleBackColor = True
        '
        'chkAIQC_MGV
        '
        Me.chkAIQC_MGV.AutoSize = True
        Me.chkAIQC_MGV.Location = New System.Drawing.Point(22, 345)
        Me.chkAIQC_MGV.Name = "chkAIQC_MGV"
        Me.chkAIQC_MGV.Size = New System.Drawing.Size(50, 17)
        Me.chkAIQC_MGV.TabIndex = 28
        Me.chkAIQC_MGV.Text = "MGV"
        Me.chkAIQC_MGV.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(264, 179)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(194, 23)
        Me.Button1.TabIndex = 29
        Me.Button1.Text = "Close windows"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 433)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(432, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "All selected parameters are used as a filter - existing selection of images will " &
    "be overwritten!"
        '
        'frmAutoImageQC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 508)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chkAIQC_MGV)
        Me.Controls.Add(Me.chkAIQC_mgvmax)
        Me.Controls.Add(Me.chkAIQC_mgvmin)
        Me.Controls.Add(Me.chkAIQC_contrast)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMGVmaxUp)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMGVmaxLo)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtContrastUp)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtContrastLo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMGVminUp)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMGVminLo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMGVup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMGVlo)
        Me.Controls.Add(Me.cmdDoAIQCselection)
        Me.Controls.Add(Me.lbCHNAIQC)
        Me.Controls.Add(Me.cmdDoAIQCanalysis)
        Me.Controls.Add(Me.lblAIQCintroText)
        Me.Name = "frmAutoImageQC"
        Me.Text = "Automated Image Quality Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblAIQCintroText As Label
    Friend WithEvents cmdDoAIQCanalysis As Button
    Friend WithEvents lbCHNAIQC As ListBox
    Friend WithEvents cmdDoAIQCselection As Button
    Friend WithEvents txtMGVlo As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtMGVup As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtMGVminUp As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtMGVminLo As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtMGVmaxUp As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtMGVmaxLo As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtContrastUp As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtContrastLo As TextBox
    Friend WithEvents chkAIQC_contrast As CheckBox
    Friend WithEvents chkAIQC_mgvmin As CheckBox
    Friend WithEvents chkAIQC_mgvmax As CheckBox
    Friend WithEvents chkAIQC_MGV As CheckBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
End Class
