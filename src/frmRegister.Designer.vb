<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
        Me.components = New System.ComponentModel.Container()
        Me.lblRegisterInfo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRegisterName = New System.Windows.Forms.TextBox()
        Me.txtRegisterInstitution = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRegisterEmail = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkRegisterSignUpEmail = New System.Windows.Forms.CheckBox()
        Me.cmdRegisterSend = New System.Windows.Forms.Button()
        Me.cmdRegisterNotNow = New System.Windows.Forms.Button()
        Me.T1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblRegisterInfo
        '
        Me.lblRegisterInfo.AutoSize = True
        Me.lblRegisterInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblRegisterInfo.Name = "lblRegisterInfo"
        Me.lblRegisterInfo.Size = New System.Drawing.Size(226, 13)
        Me.lblRegisterInfo.TabIndex = 0
        Me.lblRegisterInfo.Text = "Please take a moment to register this software." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Name"
        '
        'txtRegisterName
        '
        Me.txtRegisterName.Location = New System.Drawing.Point(103, 108)
        Me.txtRegisterName.Name = "txtRegisterName"
        Me.txtRegisterName.Size = New System.Drawing.Size(335, 20)
        Me.txtRegisterName.TabIndex = 2
        '
        'txtRegisterInstitution
        '
        Me.txtRegisterInstitution.Location = New System.Drawing.Point(103, 134)
        Me.txtRegisterInstitution.Name = "txtRegisterInstitution"
        Me.txtRegisterInstitution.Size = New System.Drawing.Size(335, 20)
        Me.txtRegisterInstitution.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Institution"
        '
        'txtRegisterEmail
        '
        Me.txtRegisterEmail.Location = New System.Drawing.Point(103, 160)
        Me.txtRegisterEmail.Name = "txtRegisterEmail"
        Me.txtRegisterEmail.Size = New System.Drawing.Size(335, 20)
        Me.txtRegisterEmail.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Email*"
        '
        'chkRegisterSignUpEmail
        '
        Me.chkRegisterSignUpEmail.AutoSize = True
        Me.chkRegisterSignUpEmail.Enabled = False
        Me.chkRegisterSignUpEmail.Location = New System.Drawing.Point(15, 205)
        Me.chkRegisterSignUpEmail.Name = "chkRegisterSignUpEmail"
        Me.chkRegisterSignUpEmail.Size = New System.Drawing.Size(221, 17)
        Me.chkRegisterSignUpEmail.TabIndex = 7
        Me.chkRegisterSignUpEmail.Text = "send me emails about updates and news."
        Me.chkRegisterSignUpEmail.UseVisualStyleBackColor = True
        '
        'cmdRegisterSend
        '
        Me.cmdRegisterSend.Location = New System.Drawing.Point(185, 244)
        Me.cmdRegisterSend.Name = "cmdRegisterSend"
        Me.cmdRegisterSend.Size = New System.Drawing.Size(123, 23)
        Me.cmdRegisterSend.TabIndex = 8
        Me.cmdRegisterSend.Text = "Send"
        Me.cmdRegisterSend.UseVisualStyleBackColor = True
        '
        'cmdRegisterNotNow
        '
        Me.cmdRegisterNotNow.Location = New System.Drawing.Point(315, 244)
        Me.cmdRegisterNotNow.Name = "cmdRegisterNotNow"
        Me.cmdRegisterNotNow.Size = New System.Drawing.Size(123, 23)
        Me.cmdRegisterNotNow.TabIndex = 9
        Me.cmdRegisterNotNow.Text = "Not now"
        Me.cmdRegisterNotNow.UseVisualStyleBackColor = True
        '
        'T1
        '
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(100, 183)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(221, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "*only required if you would like to get updated"
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(447, 278)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdRegisterNotNow)
        Me.Controls.Add(Me.cmdRegisterSend)
        Me.Controls.Add(Me.chkRegisterSignUpEmail)
        Me.Controls.Add(Me.txtRegisterEmail)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRegisterInstitution)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRegisterName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblRegisterInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRegister"
        Me.Text = "ACMEtool  - Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRegisterInfo As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRegisterName As System.Windows.Forms.TextBox
    Friend WithEvents txtRegisterInstitution As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRegisterEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkRegisterSignUpEmail As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRegisterSend As System.Windows.Forms.Button
    Friend WithEvents cmdRegisterNotNow As System.Windows.Forms.Button
    Friend WithEvents T1 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
