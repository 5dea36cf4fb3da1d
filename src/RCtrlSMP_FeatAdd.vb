''' <summary>
''' A user control that lets one feature's display flags be switched on and off by clicking labels.
''' Nine boolean properties hold the state. Each label's Click handler flips its own flag through
''' InvertBool, then calls UpdateUIfromVar, which colours every label green when its flag is True
''' and gray when it is False. A single click on the feature-name label flips only doShow, while a
''' double click also copies the new doShow value into the other eight flags. The properties do not
''' repaint anything, so code that sets them directly must call UpdateUIfromVar afterwards.
''' </summary>
Public Class RCtrlSMP_FeatAdd

    'QC comparison controls
    Dim colTrue As Drawing.Color = Drawing.Color.LimeGreen
    Dim colFalse As Drawing.Color = Drawing.Color.Gray

    Public Property FeatureName As String
        Get
            ' The name is stored only in the label's text, so reading it returns whatever the
            ' label currently shows.
            Return lblFeatName.Text
        End Get
        Set(value As String)
            lblFeatName.Text = value
            ' Refresh redraws the label at once rather than waiting for the next paint cycle.
            lblFeatName.Refresh()
        End Set
    End Property


    Public Property ChannelNr As Integer = 0

    Public Property doShow As Boolean = False
    Public Property S_MGVAV As Boolean = False
    Public Property S_MGVSD As Boolean = False
    Public Property SS_MGVAV As Boolean = False
    Public Property SS_MGVSD As Boolean = False
    Public Property S_p90AV As Boolean = False
    Public Property S_p90SD As Boolean = False
    Public Property SS_p90AV As Boolean = False
    Public Property SS_p90SD As Boolean = False

    ''' <summary>
    ''' Only reads the flags and writes label colours, so it is harmless to call repeatedly. It is
    ''' the one place that maps each flag to its label.
    ''' </summary>
    Public Sub UpdateUIfromVar()
        If doShow = False Then : lblFeatName.ForeColor = colFalse : Else : lblFeatName.ForeColor = colTrue : End If

        If S_MGVAV = False Then : lblS_MGVav.ForeColor = colFalse : Else : lblS_MGVav.ForeColor = colTrue : End If
        If SS_MGVAV = False Then : lblSS_MGVav.ForeColor = colFalse : Else : lblSS_MGVav.ForeColor = colTrue : End If

        If S_MGVSD = False Then : lblS_MGVsd.ForeColor = colFalse : Else : lblS_MGVsd.ForeColor = colTrue : End If
        If SS_MGVSD = False Then : lblSS_MGVsd.ForeColor = colFalse : Else : lblSS_MGVsd.ForeColor = colTrue : End If

        If S_p90AV = False Then : lblS_p90av.ForeColor = colFalse : Else : lblS_p90av.ForeColor = colTrue : End If
        If SS_p90AV = False Then : lblSS_p90av.ForeColor = colFalse : Else : lblSS_p90av.ForeColor = colTrue : End If

        If S_p90SD = False Then : lblS_p90sd.ForeColor = colFalse : Else : lblS_p90sd.ForeColor = colTrue : End If
        If SS_p90SD = False Then : lblSS_p90sd.ForeColor = colFalse : Else : lblSS_p90sd.ForeColor = colTrue : End If
    End Sub

    ''' <summary>
    ''' Applies the colours for any flag values set before the control was first shown.
    ''' </summary>
    Private Sub RCtrlSMP_FeatAdd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateUIfromVar()
    End Sub

    ''' <summary>
    ''' Called with auto-properties, so VB copies the property into a temporary and writes the
    ''' flipped value back after the call returns.
    ''' </summary>
    Private Sub InvertBool(ByRef Val As Boolean)
        If Val = True Then : Val = False : Else : Val = True : End If
    End Sub

    Private Sub lblS_MGVav_Click(sender As Object, e As EventArgs) Handles lblS_MGVav.Click
        InvertBool(S_MGVAV)
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_MGVsd_Click(sender As Object, e As EventArgs) Handles lblS_MGVsd.Click
        InvertBool(S_MGVSD)
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_MGVav_Click(sender As Object, e As EventArgs) Handles lblSS_MGVav.Click
        InvertBool(SS_MGVAV)
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_MGVsd_Click(sender As Object, e As EventArgs) Handles lblSS_MGVsd.Click
        InvertBool(SS_MGVSD)
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_p90av_Click(sender As Object, e As EventArgs) Handles lblS_p90av.Click
        InvertBool(S_p90AV)
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_p90sd_Click(sender As Object, e As EventArgs) Handles lblS_p90sd.Click
        InvertBool(S_p90SD)
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_p90av_Click(sender As Object, e As EventArgs) Handles lblSS_p90av.Click
        InvertBool(SS_p90AV)
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_p90sd_Click(sender As Object, e As EventArgs) Handles lblSS_p90sd.Click
        InvertBool(SS_p90SD)
        UpdateUIfromVar()
    End Sub

    Private Sub lblFeatName_Click(sender As Object, e As EventArgs) Handles lblFeatName.Click
        InvertBool(doShow)
        UpdateUIfromVar()
    End Sub

    ''' <summary>
    ''' Flips doShow, then forces all eight flags to match it: if doShow becomes True, every flag
    ''' becomes True, so the whole row switches as one.
    ''' </summary>
    Private Sub lblFeatName_DoubleClick(sender As Object, e As EventArgs) Handles lblFeatName.DoubleClick
        InvertBool(doShow)
        S_MGVAV = doShow
        S_MGVSD = doShow
        S_p90AV = doShow
        S_p90SD = doShow

        SS_MGVAV = doShow
        SS_MGVSD = doShow
        SS_p90SD = doShow
        SS_p90AV = doShow

        UpdateUIfromVar()
    End Sub
End Class
