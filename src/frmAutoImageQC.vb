''' <summary>
''' Dialog that runs image QC analysis for one channel taken from frmCreateIM's channel list, then
''' selects images by limits on contrast and MGV parameters. Load copies the channel names, the
''' analysis button hands the selected index to frmCreateIM.DoAIQC_analysis, and the selection
''' button collects the checked limits and passes them to frmCreateIM.DoAIQC_selection. Selection
''' needs the analysis to have run for that channel first.
''' </summary>
Public Class frmAutoImageQC
    Private Sub frmAutoImageQC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Channels are copied only into an empty list, so loading the form again on the same
        ' instance does not add duplicates.
        If lbCHNAIQC.Items.Count = 0 Then
            For Each itms As String In frmCreateIM.lbCHNs.Items
                lbCHNAIQC.Items.Add(itms)
            Next
            ' Preselecting the first channel gives the other handlers a selected item and index to
            ' use.
            lbCHNAIQC.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdDoAIQCanalysis_Click(sender As Object, e As EventArgs) Handles cmdDoAIQCanalysis.Click
        MsgBox("Analyzing all images of channel " & lbCHNAIQC.SelectedItem.ToString() & ", this may take a some minutes ...")
        ' The call runs on the UI thread, so the form is unresponsive until it returns and the
        ' second message only appears afterwards.
        frmCreateIM.DoAIQC_analysis(lbCHNAIQC.SelectedIndex)
        MsgBox("Done - all QC parameters were calculated!")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub cmdDoAIQCselection_Click(sender As Object, e As EventArgs) Handles cmdDoAIQCselection.Click
        Dim indChn As Integer = lbCHNAIQC.SelectedIndex
        Dim gotData As Data = frmCreateIM.GetData()
        ' The limits only apply once the analysis has been run for this channel; AIQCdone stays
        ' Nothing until the first analysis, so that check comes first.
        If Not IsNothing(gotData.AIQCdone) AndAlso gotData.AIQCdone(indChn) Then
            ' Each limit keeps -1 when its checkbox is unchecked.
            Dim contrastLim1 As Single = -1 : Dim contrastLim2 As Single = -1
            Dim mgvLim1 As Single = -1 : Dim mgvLim2 As Single = -1 : Dim mgvLimMin1 As Single = -1 : Dim mgvLimMin2 As Single = -1
            Dim mgvLimMax2 As Single = -1 : Dim mgvLimMax1 As Single = -1
            If chkAIQC_contrast.Checked Then
                ' Both bounds must be numeric, or the whole selection is abandoned before anything
                ' is passed on.
                If IsNumeric(txtContrastLo.Text) And IsNumeric(txtContrastUp.Text) Then
                    contrastLim1 = txtContrastUp.Text
                    contrastLim2 = txtContrastLo.Text
                Else : MsgBox("You need to enter numeric values as selection criteria!") : Exit Sub
                End If
            End If
            If chkAIQC_MGV.Checked Then
                If IsNumeric(txtMGVlo.Text) And IsNumeric(txtMGVup.Text) Then
                    mgvLim1 = txtMGVup.Text
                    mgvLim2 = txtMGVlo.Text
                Else : MsgBox("You need to enter numeric values as selection criteria!") : Exit Sub
                End If
            End If
            If chkAIQC_mgvmax.Checked Then
                If IsNumeric(txtMGVmaxLo.Text) And IsNumeric(txtMGVmaxUp.Text) Then
                    mgvLimMax1 = txtMGVmaxUp.Text
                    mgvLimMax2 = txtMGVmaxLo.Text
                Else : MsgBox("You need to enter numeric values as selection criteria!") : Exit Sub
                End If
            End If
            If chkAIQC_mgvmin.Checked Then
                If IsNumeric(txtMGVminLo.Text) And IsNumeric(txtMGVminUp.Text) Then
                    mgvLimMin1 = txtMGVminUp.Text
                    mgvLimMin2 = txtMGVminLo.Text
                Else : MsgBox("You need to enter numeric values as selection criteria!") : Exit Sub
                End If
            End If

            ' Each pair is passed lower bound first: contrast Lo 10 and Up 50 gives contrastLim2 =
            ' 10 and contrastLim1 = 50, sent as (10, 50).
            frmCreateIM.DoAIQC_selection(indChn, contrastLim2, contrastLim1, mgvLim2, mgvLim1, mgvLimMin2, mgvLimMin1, mgvLimMax2, mgvLimMax1)
            Me.Close()
        Else
            MsgBox("You have to calculate the QC parameter for the selected channel first!")

            Exit Sub
        End If
    End Sub
End Class
