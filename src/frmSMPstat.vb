' Two WinForms user controls each show a row of clickable labels, where every label stands for one
' Boolean option: coloured when on, gray when off. RCtrlSMP_CHN holds a channel's show flag plus
' NrSet, NrSubSet and Perc; RCtrlSMP_Feat holds a feature's show flag plus six S_/SS_ flags for
' AV, SD and SUM. In both, flags sit in private fields behind plain properties, and
' UpdateUIfromVar alone turns them into label colours. It runs once on Load and after every click
' toggle, so code setting properties after loading must call it to repaint.
Partial Public Class RCtrlSMP_CHN

    ''' <summary>
    ''' Holds the name passed to the constructor; it is kept apart from the channel label's text.
    ''' </summary>
    Dim _Name As String = ""
    Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property
    ''' <summary>
    ''' The name is stored before InitializeComponent runs, so it is already set while the designer
    ''' builds the child labels.
    ''' </summary>
    Sub New(myName As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        _Name = myName
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
    ''' <summary>
    ''' The channel text is kept only in lblCHN; Refresh repaints the label at once instead of
    ''' waiting for the next paint cycle.
    ''' </summary>
    Public Property ChannelName As String
        Get
        End Get
        Set(value As String)
            lblCHN.Text = value

            lblCHN.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' colTrue marks an enabled flag and colFalse a disabled one; colTrue may be replaced by the
    ''' dark-mode colour in UpdateUIfromVar.
    ''' </summary>
    Dim colTrue As Color = Color.LimeGreen
    Dim colFalse As Color = Color.Gray
    Dim _ChannelNr As Integer = 0
    ''' <summary>
    ''' The channel number is only stored here; nothing in this control reads it, so it serves
    ''' whoever owns the control.
    ''' </summary>
    Public Property ChannelNr As Integer
        Get
            Return _ChannelNr
        End Get
        Set(value As Integer)
            _ChannelNr = value

        End Set
    End Property
    ''' <summary>
    ''' NrSet and NrSubSet start enabled, and Perc starts disabled; none of their setters repaint
    ''' anything.
    ''' </summary>
    Dim _NrSet As Boolean = True
    Public Property NrSet As Boolean
        Get
            Return _NrSet
        End Get
        Set(value As Boolean)
            _NrSet = value

        End Set
    End Property
    Dim _NrSubSet As Boolean = True
    Public Property NrSubSet As Boolean
        Get
            Return _NrSubSet
        End Get
        Set(value As Boolean)
            _NrSubSet = value

        End Set
    End Property
    Dim _Perc As Boolean = False
    Public Property Perc As Boolean
        Get
            Return _Perc
        End Get
        Set(value As Boolean)
            _Perc = value

        End Set
    End Property
    ''' <summary>
    ''' doShow drives the colour of the channel label itself, and it is toggled by clicking that
    ''' label.
    ''' </summary>
    Dim _doShow As Boolean = True
    Public Property doShow As Boolean
        Get
            Return _doShow
        End Get
        Set(value As Boolean)
            _doShow = value
        End Set
    End Property
    ''' <summary>
    ''' Paints the initial flag values once the control is loaded, so properties set before showing
    ''' are reflected without an extra call.
    ''' </summary>
    Private Sub RCtrlSMP_CHN_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateUIfromVar()
    End Sub
    ''' <summary>
    ''' Each label gets colFalse when its flag is False and colTrue otherwise; every call
    ''' re-evaluates all four labels.
    ''' </summary>
    Sub UpdateUIfromVar()
        ' Once dark mode has been seen, colTrue keeps the dark-mode colour for this control,
        ' because nothing switches it back to LimeGreen.
        If frmStart.DarkMode = True Then
            colTrue = frmStart.DarkModeHighlightColorBoxes
        End If
        If doShow = False Then
            lblCHN.ForeColor = colFalse
        Else
            lblCHN.ForeColor = colTrue
        End If
        If NrSet = False Then
            lblSet.ForeColor = colFalse
        Else
            lblSet.ForeColor = colTrue
        End If
        If NrSubSet = False Then
            lblSubSet.ForeColor = colFalse

        Else
            lblSubSet.ForeColor = colTrue

        End If

        If Perc = False Then
            lblPerc.ForeColor = colFalse
        Else
            lblPerc.ForeColor = colTrue
        End If
    End Sub

    ''' <summary>
    ''' Each click handler inverts one flag and then repaints; for example, NrSet True becomes False
    ''' and lblSet turns gray.
    ''' </summary>
    Private Sub lblSet_Click(sender As Object, e As EventArgs) Handles lblSet.Click
        If NrSet = True Then
            NrSet = False
        Else
            NrSet = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblSubSet_Click(sender As Object, e As EventArgs) Handles lblSubSet.Click
        If NrSubSet = True Then
            NrSubSet = False
        Else
            NrSubSet = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblPerc_Click(sender As Object, e As EventArgs) Handles lblPerc.Click
        If Perc = True Then
            Perc = False
        Else
            Perc = True
        End If
        UpdateUIfromVar()
    End Sub


    Private Sub lblCHN_Click(sender As Object, e As EventArgs) Handles lblCHN.Click
        If doShow = True Then
            doShow = False
        Else
            doShow = True
        End If
        UpdateUIfromVar()
    End Sub
End Class
Partial Public Class RCtrlSMP_Feat

    ''' <summary>
    ''' Unlike the channel control, this one takes no name, and all its flags start False.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
    ''' <summary>
    ''' The feature text lives only in lblFeatName and is repainted at once.
    ''' </summary>
    Public Property FeatureName As String
        Get
        End Get
        Set(value As String)
            lblFeatName.Text = value
            lblFeatName.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' These are the same on/off colours as in the channel control, but held separately per
    ''' instance.
    ''' </summary>
    Dim colTrue As Color = Color.LimeGreen
    Dim colFalse As Color = Color.Gray
    Dim _ChannelNr As Integer = 0
    Public Property ChannelNr As Integer
        Get
            Return _ChannelNr
        End Get
        Set(value As Integer)
            _ChannelNr = value

        End Set
    End Property
    ''' <summary>
    ''' Feature rows start hidden, so their name label is gray until clicked.
    ''' </summary>
    Dim _doShow As Boolean = False
    Public Property doShow As Boolean
        Get
            Return _doShow
        End Get
        Set(value As Boolean)
            _doShow = value
        End Set
    End Property
    ''' <summary>
    ''' The S_ flags and the SS_ flags each cover AV, SD and SUM, with one label per flag.
    ''' </summary>
    Dim _S_AV As Boolean = False
    Public Property S_AV As Boolean
        Get
            Return _S_AV
        End Get
        Set(value As Boolean)
            _S_AV = value

        End Set
    End Property
    Dim _S_SD As Boolean = False
    Public Property S_SD As Boolean
        Get
            Return _S_SD
        End Get
        Set(value As Boolean)
            _S_SD = value

        End Set
    End Property
    Dim _S_SUM As Boolean = False
    Public Property S_SUM As Boolean
        Get
            Return _S_SUM
        End Get
        Set(value As Boolean)
            _S_SUM = value

        End Set
    End Property
    Dim _SS_AV As Boolean = False
    Public Property SS_AV As Boolean
        Get
            Return _SS_AV
        End Get
        Set(value As Boolean)
            _SS_AV = value

        End Set
    End Property
    Dim _SS_SD As Boolean = False
    Public Property SS_SD As Boolean
        Get
            Return _SS_SD
        End Get
        Set(value As Boolean)
            _SS_SD = value

        End Set
    End Property
    Dim _SS_SUM As Boolean = False
    Public Property SS_SUM As Boolean
        Get
            Return _SS_SUM
        End Get
        Set(value As Boolean)
            _SS_SUM = value

        End Set
    End Property
    ''' <summary>
    ''' This repeats the channel control's colour rule across the name label and all six statistic
    ''' labels.
    ''' </summary>
    Sub UpdateUIfromVar()
        If frmStart.DarkMode = True Then
            colTrue = frmStart.DarkModeHighlightColorBoxes
        End If
        If doShow = False Then
            lblFeatName.ForeColor = colFalse
        Else
            lblFeatName.ForeColor = colTrue

        End If

        If S_AV = False Then
            lblS_AV.ForeColor = colFalse
        Else
            lblS_AV.ForeColor = colTrue
        End If
        If SS_AV = False Then
            lblSS_AV.ForeColor = colFalse
        Else
            lblSS_AV.ForeColor = colTrue
        End If

        If S_SD = False Then
            lblS_SD.ForeColor = colFalse
        Else
            lblS_SD.ForeColor = colTrue
        End If
        If SS_SD = False Then
            lblSS_SD.ForeColor = colFalse
        Else
            lblSS_SD.ForeColor = colTrue
        End If

        If S_SUM = False Then
            lblS_SUM.ForeColor = colFalse
        Else
            lblS_SUM.ForeColor = colTrue
        End If
        If SS_SUM = False Then
            lblSS_Sum.ForeColor = colFalse
        Else
            lblSS_Sum.ForeColor = colTrue
        End If
    End Sub

    ''' <summary>
    ''' The initial flag state is painted when the control loads.
    ''' </summary>
    Private Sub RCtrlSMP_Feat_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateUIfromVar()
    End Sub

    Private Sub lblFeatName_Click(sender As Object, e As EventArgs) Handles lblFeatName.Click
        If doShow = True Then
            doShow = False
        Else
            doShow = True
        End If
        UpdateUIfromVar()
    End Sub

    ''' <summary>
    ''' A double-click sets all six statistic flags to the opposite of the current doShow, then
    ''' flips doShow itself. When doShow is True, everything ends False; when it is False,
    ''' everything ends True.
    ''' </summary>
    Private Sub lblFeatName_DoubleClick(sender As Object, e As EventArgs) Handles lblFeatName.DoubleClick
        If doShow = True Then
            S_AV = Not (doShow)
            SS_AV = Not (doShow)
            S_SD = Not (doShow)
            SS_SD = Not (doShow)
            S_SUM = Not (doShow)
            SS_SUM = Not (doShow)
            doShow = False
        Else
            ' Here doShow is False, so Not(doShow) sets every statistic flag True before the row
            ' is marked shown.
            S_AV = Not (doShow)
            SS_AV = Not (doShow)
            S_SD = Not (doShow)
            SS_SD = Not (doShow)
            S_SUM = Not (doShow)
            SS_SUM = Not (doShow)
            doShow = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_AV_Click(sender As Object, e As EventArgs) Handles lblS_AV.Click
        If S_AV = True Then
            S_AV = False
        Else
            S_AV = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_SD_Click(sender As Object, e As EventArgs) Handles lblS_SD.Click
        If S_SD = True Then
            S_SD = False
        Else
            S_SD = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblS_SUM_Click(sender As Object, e As EventArgs) Handles lblS_SUM.Click
        If S_SUM = True Then
            S_SUM = False
        Else
            S_SUM = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_AV_Click(sender As Object, e As EventArgs) Handles lblSS_AV.Click
        If SS_AV = True Then
            SS_AV = False
        Else
            SS_AV = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_SD_Click(sender As Object, e As EventArgs) Handles lblSS_SD.Click
        If SS_SD = True Then
            SS_SD = False
        Else
            SS_SD = True
        End If
        UpdateUIfromVar()
    End Sub

    Private Sub lblSS_Sum_Click(sender As Object, e As EventArgs) Handles lblSS_Sum.Click
        If SS_SUM = True Then
            SS_SUM = False
        Else
            SS_SUM = True
        End If
        UpdateUIfromVar()
    End Sub

    ''' <summary>
    ''' The handler is wired to lblSet but changes no state and does not repaint.
    ''' </summary>
    Private Sub lblSet_Click(sender As Object, e As EventArgs) Handles lblSet.Click

    End Sub
End Class
