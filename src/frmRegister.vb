''' <summary>
''' Collects a name, an institution and an optional e-mail address, and stores them with today's
''' date and the mailing-list choice in the application settings, marking registration as done.
''' Declining saves nothing; it disables the form and closes it after a delay.
''' </summary>
Public Class frmRegister

    Private Sub cmdRegisterSend_Click(sender As Object, e As EventArgs) Handles cmdRegisterSend.Click
        ' The e-mail address is required only when the mailing-list box is checked; the name and
        ' institution are always required.
        If (txtRegisterEmail.Text = "" And chkRegisterSignUpEmail.Checked) Or txtRegisterInstitution.Text = "" Or txtRegisterName.Text = "" Then
            MsgBox("Please fill in all fields!")
            Exit Sub
        End If
        My.Settings.RegUserName = txtRegisterName.Text
        My.Settings.RegDate = Today.ToString
        My.Settings.RegUserLab = txtRegisterInstitution.Text
        My.Settings.RegUserEmail = txtRegisterEmail.Text
        If chkRegisterSignUpEmail.Checked Then My.Settings.RegMaillist = "YES" Else My.Settings.RegMaillist = "NO"
        My.Settings.RegDone = True
        My.Settings.Save()

        Me.Close()
    End Sub

    Private Sub cmdRegisterNotNow_Click(sender As Object, e As EventArgs) Handles cmdRegisterNotNow.Click

        ' The form stays visible but unusable for 4.2 s until T1 closes it.
        Me.Enabled = False
        T1.Interval = 4200
        T1.Start()

    End Sub

    Private Sub lblRegisterInfo_Click(sender As Object, e As EventArgs) Handles lblRegisterInfo.Click

    End Sub

    Private Sub T1_Tick(sender As Object, e As EventArgs) Handles T1.Tick
        T1.Stop()
        Me.Close()
    End Sub

    Private Sub frmRegister_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
