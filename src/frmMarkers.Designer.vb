<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarkers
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
        Me.cmdMarkerAdd = New System.Windows.Forms.Button()
        Me.cmdMarkerDelete = New System.Windows.Forms.Button()
        Me.cmdMarkerUpdate = New System.Windows.Forms.Button()
        Me.txtMarkerDescription = New System.Windows.Forms.TextBox()
        Me.txtMarkerName = New System.Windows.Forms.TextBox()
        Me.chkMarkerVisibility = New System.Windows.Forms.CheckBox()
        Me.lbMarkers = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbMarkerColor = New System.Windows.Forms.PictureBox()
        Me.rbMarkerShapeCircle = New System.Windows.Forms.RadioButton()
        Me.grpMarkerShapes = New System.Windows.Forms.GroupBox()
        Me.chkMarkerShapeFilled = New System.Windows.Forms.CheckBox()
        Me.rbMarkerShapeTriangle = New System.Windows.Forms.RadioButton()
        Me.rbMarkerShapeSquare = New System.Windows.Forms.RadioButton()
        Me.chkShowMarkers = New System.Windows.Forms.CheckBox()
        Me.chkShowMarkerNames = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.pbMarkerColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMarkerShapes.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdMarkerAdd
        '
        Me.cmdMarkerAdd.Location = New System.Drawing.Point(123, 4)
        Me.cmdMarkerAdd.Name = "cmdMarkerAdd"
        Me.cmdMarkerAdd.Size = New System.Drawing.Size(53, 23)
        Me.cmdMarkerAdd.TabIndex = 0
        Me.cmdMarkerAdd.Text = "Add ..."
        Me.cmdMarkerAdd.UseVisualStyleBackColor = True
        '
        'cmdMarkerDelete
        '
        Me.cmdMarkerDelete.Location = New System.Drawing.Point(241, 4)
        Me.cmdMarkerDelete.Name = "cmdMarkerDelete"
        Me.cmdMarkerDelete.Size = New System.Drawing.Size(53, 23)
        Me.cmdMarkerDelete.TabIndex = 1
        Me.cmdMarkerDelete.Text = "Delete"
        Me.cmdMarkerDelete.UseVisualStyleBackColor = True
        '
        'cmdMarkerUpdate
        '
        Me.cmdMarkerUpdate.Location = New System.Drawing.Point(182, 4)
        Me.cmdMarkerUpdate.Name = "cmdMarkerUpdate"
        Me.cmdMarkerUpdate.Size = New System.Drawing.Size(53, 23)
        Me.cmdMarkerUpdate.TabIndex = 2
        Me.cmdMarkerUpdate.Text = "Update"
        Me.cmdMarkerUpdate.UseVisualStyleBackColor = True
        '
        'txtMarkerDescription
        '
        Me.txtMarkerDescription.Location = New System.Drawing.Point(185, 63)
        Me.txtMarkerDescription.Multiline = True
        Me.txtMarkerDescription.Name = "txtMarkerDescription"
        Me.txtMarkerDescription.Size = New System.Drawing.Size(109, 48)
        Me.txtMarkerDescription.TabIndex = 3
        '
        'txtMarkerName
        '
        Me.txtMarkerName.Location = New System.Drawing.Point(185, 37)
        Me.txtMarkerName.Name = "txtMarkerName"
        Me.txtMarkerName.Size = New System.Drawing.Size(109, 20)
        Me.txtMarkerName.TabIndex = 4
        '
        'chkMarkerVisibility
        '
        Me.chkMarkerVisibility.AutoSize = True
        Me.chkMarkerVisibility.Checked = True
        Me.chkMarkerVisibility.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMarkerVisibility.Location = New System.Drawing.Point(94, 66)
        Me.chkMarkerVisibility.Name = "chkMarkerVisibility"
        Me.chkMarkerVisibility.Size = New System.Drawing.Size(56, 17)
        Me.chkMarkerVisibility.TabIndex = 5
        Me.chkMarkerVisibility.Text = "Visible"
        Me.chkMarkerVisibility.UseVisualStyleBackColor = True
        '
        'lbMarkers
        '
        Me.lbMarkers.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMarkers.FormattingEnabled = True
        Me.lbMarkers.ItemHeight = 20
        Me.lbMarkers.Location = New System.Drawing.Point(5, 4)
        Me.lbMarkers.Name = "lbMarkers"
        Me.lbMarkers.Size = New System.Drawing.Size(112, 224)
        Me.lbMarkers.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(123, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(123, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Description"
        '
        'pbMarkerColor
        '
        Me.pbMarkerColor.BackColor = System.Drawing.Color.Red
        Me.pbMarkerColor.Location = New System.Drawing.Point(94, 19)
        Me.pbMarkerColor.Name = "pbMarkerColor"
        Me.pbMarkerColor.Size = New System.Drawing.Size(66, 17)
        Me.pbMarkerColor.TabIndex = 9
        Me.pbMarkerColor.TabStop = False
        '
        'rbMarkerShapeCircle
        '
        Me.rbMarkerShapeCircle.AutoSize = True
        Me.rbMarkerShapeCircle.Checked = True
        Me.rbMarkerShapeCircle.Location = New System.Drawing.Point(6, 19)
        Me.rbMarkerShapeCircle.Name = "rbMarkerShapeCircle"
        Me.rbMarkerShapeCircle.Size = New System.Drawing.Size(51, 17)
        Me.rbMarkerShapeCircle.TabIndex = 10
        Me.rbMarkerShapeCircle.TabStop = True
        Me.rbMarkerShapeCircle.Text = "Circle"
        Me.rbMarkerShapeCircle.UseVisualStyleBackColor = True
        '
        'grpMarkerShapes
        '
        Me.grpMarkerShapes.Controls.Add(Me.chkMarkerShapeFilled)
        Me.grpMarkerShapes.Controls.Add(Me.rbMarkerShapeTriangle)
        Me.grpMarkerShapes.Controls.Add(Me.pbMarkerColor)
        Me.grpMarkerShapes.Controls.Add(Me.rbMarkerShapeSquare)
        Me.grpMarkerShapes.Controls.Add(Me.chkMarkerVisibility)
        Me.grpMarkerShapes.Controls.Add(Me.rbMarkerShapeCircle)
        Me.grpMarkerShapes.Location = New System.Drawing.Point(126, 128)
        Me.grpMarkerShapes.Name = "grpMarkerShapes"
        Me.grpMarkerShapes.Size = New System.Drawing.Size(168, 100)
        Me.grpMarkerShapes.TabIndex = 11
        Me.grpMarkerShapes.TabStop = False
        Me.grpMarkerShapes.Text = "Shape"
        '
        'chkMarkerShapeFilled
        '
        Me.chkMarkerShapeFilled.AutoSize = True
        Me.chkMarkerShapeFilled.Location = New System.Drawing.Point(94, 43)
        Me.chkMarkerShapeFilled.Name = "chkMarkerShapeFilled"
        Me.chkMarkerShapeFilled.Size = New System.Drawing.Size(50, 17)
        Me.chkMarkerShapeFilled.TabIndex = 13
        Me.chkMarkerShapeFilled.Text = "Filled"
        Me.chkMarkerShapeFilled.UseVisualStyleBackColor = True
        '
        'rbMarkerShapeTriangle
        '
        Me.rbMarkerShapeTriangle.AutoSize = True
        Me.rbMarkerShapeTriangle.Location = New System.Drawing.Point(6, 65)
        Me.rbMarkerShapeTriangle.Name = "rbMarkerShapeTriangle"
        Me.rbMarkerShapeTriangle.Size = New System.Drawing.Size(63, 17)
        Me.rbMarkerShapeTriangle.TabIndex = 12
        Me.rbMarkerShapeTriangle.TabStop = True
        Me.rbMarkerShapeTriangle.Text = "Triangle"
        Me.rbMarkerShapeTriangle.UseVisualStyleBackColor = True
        '
        'rbMarkerShapeSquare
        '
        Me.rbMarkerShapeSquare.AutoSize = True
        Me.rbMarkerShapeSquare.Location = New System.Drawing.Point(6, 42)
        Me.rbMarkerShapeSquare.Name = "rbMarkerShapeSquare"
        Me.rbMarkerShapeSquare.Size = New System.Drawing.Size(59, 17)
        Me.rbMarkerShapeSquare.TabIndex = 11
        Me.rbMarkerShapeSquare.TabStop = True
        Me.rbMarkerShapeSquare.Text = "Square"
        Me.rbMarkerShapeSquare.UseVisualStyleBackColor = True
        '
        'chkShowMarkers
        '
        Me.chkShowMarkers.AutoSize = True
        Me.chkShowMarkers.Checked = True
        Me.chkShowMarkers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowMarkers.Location = New System.Drawing.Point(5, 234)
        Me.chkShowMarkers.Name = "chkShowMarkers"
        Me.chkShowMarkers.Size = New System.Drawing.Size(94, 17)
        Me.chkShowMarkers.TabIndex = 12
        Me.chkShowMarkers.Text = "Show Markers"
        Me.chkShowMarkers.UseVisualStyleBackColor = True
        '
        'chkShowMarkerNames
        '
        Me.chkShowMarkerNames.AutoSize = True
        Me.chkShowMarkerNames.Location = New System.Drawing.Point(102, 234)
        Me.chkShowMarkerNames.Name = "chkShowMarkerNames"
        Me.chkShowMarkerNames.Size = New System.Drawing.Size(125, 17)
        Me.chkShowMarkerNames.TabIndex = 13
        Me.chkShowMarkerNames.Text = "Show Marker Names"
        Me.chkShowMarkerNames.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 262)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(285, 52)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Marker Definition:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-->  Left mouse   + [Ctrl]: draw a new marker." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-->" & _
    "  Right mouse + [Ctrl]: delete closest marker." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Note: On german keybord the [Ctrl] button is labeled [Strg" & _
    "])" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmMarkers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 323)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkShowMarkerNames)
        Me.Controls.Add(Me.chkShowMarkers)
        Me.Controls.Add(Me.grpMarkerShapes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbMarkers)
        Me.Controls.Add(Me.txtMarkerName)
        Me.Controls.Add(Me.txtMarkerDescription)
        Me.Controls.Add(Me.cmdMarkerUpdate)
        Me.Controls.Add(Me.cmdMarkerDelete)
        Me.Controls.Add(Me.cmdMarkerAdd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMarkers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Markers"
        Me.TopMost = True
        CType(Me.pbMarkerColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMarkerShapes.ResumeLayout(False)
        Me.grpMarkerShapes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdMarkerAdd As System.Windows.Forms.Button
    Friend WithEvents cmdMarkerDelete As System.Windows.Forms.Button
    Friend WithEvents cmdMarkerUpdate As System.Windows.Forms.Button
    Friend WithEvents txtMarkerDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtMarkerName As System.Windows.Forms.TextBox
    Friend WithEvents chkMarkerVisibility As System.Windows.Forms.CheckBox
    Friend WithEvents lbMarkers As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pbMarkerColor As System.Windows.Forms.PictureBox
    Friend WithEvents rbMarkerShapeCircle As System.Windows.Forms.RadioButton
    Friend WithEvents grpMarkerShapes As System.Windows.Forms.GroupBox
    Friend WithEvents chkMarkerShapeFilled As System.Windows.Forms.CheckBox
    Friend WithEvents rbMarkerShapeTriangle As System.Windows.Forms.RadioButton
    Friend WithEvents rbMarkerShapeSquare As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowMarkers As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowMarkerNames As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
