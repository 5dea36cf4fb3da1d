<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRoiInfo
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbRoiInfoCat = New System.Windows.Forms.ListBox()
        Me.cmdRoiInfoAdd = New System.Windows.Forms.Button()
        Me.cmdRoiInfoRename = New System.Windows.Forms.Button()
        Me.cmdROIinfoDelete = New System.Windows.Forms.Button()
        Me.txtRoiInfoCat = New System.Windows.Forms.TextBox()
        Me.chkRoiInfoShow = New System.Windows.Forms.CheckBox()
        Me.pbRoiInfoColor = New System.Windows.Forms.PictureBox()
        Me.chkRoiInfoShowName = New System.Windows.Forms.CheckBox()
        Me.chkRoiInfoShowCat = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.pbRoiInfoColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbRoiInfoCat
        '
        Me.lbRoiInfoCat.FormattingEnabled = True
        Me.lbRoiInfoCat.Location = New System.Drawing.Point(1, 1)
        Me.lbRoiInfoCat.Name = "lbRoiInfoCat"
        Me.lbRoiInfoCat.Size = New System.Drawing.Size(143, 238)
        Me.lbRoiInfoCat.TabIndex = 0
        '
        'cmdRoiInfoAdd
        '
        Me.cmdRoiInfoAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRoiInfoAdd.Location = New System.Drawing.Point(1, 269)
        Me.cmdRoiInfoAdd.Name = "cmdRoiInfoAdd"
        Me.cmdRoiInfoAdd.Size = New System.Drawing.Size(143, 24)
        Me.cmdRoiInfoAdd.TabIndex = 1
        Me.cmdRoiInfoAdd.Text = "Add Category"
        Me.cmdRoiInfoAdd.UseVisualStyleBackColor = True
        '
        'cmdRoiInfoRename
        '
        Me.cmdRoiInfoRename.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRoiInfoRename.Location = New System.Drawing.Point(1, 299)
        Me.cmdRoiInfoRename.Name = "cmdRoiInfoRename"
        Me.cmdRoiInfoRename.Size = New System.Drawing.Size(75, 24)
        Me.cmdRoiInfoRename.TabIndex = 2
        Me.cmdRoiInfoRename.Text = "Rename"
        Me.cmdRoiInfoRename.UseVisualStyleBackColor = True
        '
        'cmdROIinfoDelete
        '
        Me.cmdROIinfoDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdROIinfoDelete.Location = New System.Drawing.Point(82, 299)
        Me.cmdROIinfoDelete.Name = "cmdROIinfoDelete"
        Me.cmdROIinfoDelete.Size = New System.Drawing.Size(62, 24)
        Me.cmdROIinfoDelete.TabIndex = 3
        Me.cmdROIinfoDelete.Text = "Delete"
        Me.cmdROIinfoDelete.UseVisualStyleBackColor = True
        '
        'txtRoiInfoCat
        '
        Me.txtRoiInfoCat.Location = New System.Drawing.Point(1, 243)
        Me.txtRoiInfoCat.Name = "txtRoiInfoCat"
        Me.txtRoiInfoCat.Size = New System.Drawing.Size(143, 20)
        Me.txtRoiInfoCat.TabIndex = 4
        '
        'chkRoiInfoShow
        '
        Me.chkRoiInfoShow.AutoSize = True
        Me.chkRoiInfoShow.Checked = True
        Me.chkRoiInfoShow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRoiInfoShow.Location = New System.Drawing.Point(1, 329)
        Me.chkRoiInfoShow.Name = "chkRoiInfoShow"
        Me.chkRoiInfoShow.Size = New System.Drawing.Size(75, 17)
        Me.chkRoiInfoShow.TabIndex = 5
        Me.chkRoiInfoShow.Text = "Show ROI"
        Me.chkRoiInfoShow.UseVisualStyleBackColor = True
        '
        'pbRoiInfoColor
        '
        Me.pbRoiInfoColor.BackColor = System.Drawing.Color.Gold
        Me.pbRoiInfoColor.Location = New System.Drawing.Point(112, 329)
        Me.pbRoiInfoColor.Name = "pbRoiInfoColor"
        Me.pbRoiInfoColor.Size = New System.Drawing.Size(32, 17)
        Me.pbRoiInfoColor.TabIndex = 6
        Me.pbRoiInfoColor.TabStop = False
        '
        'chkRoiInfoShowName
        '
        Me.chkRoiInfoShowName.AutoSize = True
        Me.chkRoiInfoShowName.Checked = True
        Me.chkRoiInfoShowName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRoiInfoShowName.Location = New System.Drawing.Point(1, 348)
        Me.chkRoiInfoShowName.Name = "chkRoiInfoShowName"
        Me.chkRoiInfoShowName.Size = New System.Drawing.Size(54, 17)
        Me.chkRoiInfoShowName.TabIndex = 7
        Me.chkRoiInfoShowName.Text = "Name"
        Me.chkRoiInfoShowName.UseVisualStyleBackColor = True
        '
        'chkRoiInfoShowCat
        '
        Me.chkRoiInfoShowCat.AutoSize = True
        Me.chkRoiInfoShowCat.Checked = True
        Me.chkRoiInfoShowCat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRoiInfoShowCat.Location = New System.Drawing.Point(76, 348)
        Me.chkRoiInfoShowCat.Name = "chkRoiInfoShowCat"
        Me.chkRoiInfoShowCat.Size = New System.Drawing.Size(68, 17)
        Me.chkRoiInfoShowCat.TabIndex = 8
        Me.chkRoiInfoShowCat.Text = "Category"
        Me.chkRoiInfoShowCat.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-2, 368)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 39)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ctrl+left click: draw point" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "shift+left click: undo last point" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ctrl+right click: close polygon " &
    ""
        '
        'frmRoiInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(147, 412)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkRoiInfoShowCat)
        Me.Controls.Add(Me.chkRoiInfoShowName)
        Me.Controls.Add(Me.pbRoiInfoColor)
        Me.Controls.Add(Me.chkRoiInfoShow)
        Me.Controls.Add(Me.txtRoiInfoCat)
        Me.Controls.Add(Me.cmdROIinfoDelete)
        Me.Controls.Add(Me.cmdRoiInfoRename)
        Me.Controls.Add(Me.cmdRoiInfoAdd)
        Me.Controls.Add(Me.lbRoiInfoCat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRoiInfo"
        Me.Text = "ROI Info"
        Me.TopMost = True
        CType(Me.pbRoiInfoColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbRoiInfoCat As System.Windows.Forms.ListBox
    Friend WithEvents cmdRoiInfoAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRoiInfoRename As System.Windows.Forms.Button
    Friend WithEvents cmdROIinfoDelete As System.Windows.Forms.Button
    Friend WithEvents txtRoiInfoCat As System.Windows.Forms.TextBox
    Friend WithEvents chkRoiInfoShow As System.Windows.Forms.CheckBox
    Friend WithEvents pbRoiInfoColor As System.Windows.Forms.PictureBox
    Friend WithEvents chkRoiInfoShowName As System.Windows.Forms.CheckBox
    Friend WithEvents chkRoiInfoShowCat As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
