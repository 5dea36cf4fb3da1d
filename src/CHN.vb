' Holds one channel's display color, image links, set and subset filter text, overlap definitions
' and report flags, and builds the Flee contexts that filter expressions are evaluated in.
' InitializeContext reads ImgAddName and DefOvl, so both lists must be assigned before it is
' called. exprSet and exprSubSet are Boolean expressions, and the contexts expose only numeric
' variables to them.
Imports Flee.PublicTypes

Public Class CHN
    Property ID As Integer
    Property IDold As Integer
    Property UsrName As String = ""
    Property FileName As String = ""
    Property Description As String = ""
    Property Method As ImageProcessingMethod
    Property Color As Color


    Property ImgRefName As String = ""
    Property ImgBinName As String = ""
    Property ImgAddName As List(Of String)

    Property ImgRefID As Integer
    Property ImgBinID As Integer
    Property ImgAddID As List(Of Integer)


    Property ShowSet As Boolean = False
    Property ShowSubSet As Boolean = False
    Property ShowNotSet As Boolean = False
    Property DefSet As String = ""
    Property DefSubSet As String = ""
    Property DefOvl As List(Of OVLDefinition)

    Property ContextSet As ExpressionContext
    Property ContextSubSet As ExpressionContext
    Property exprSet As IGenericExpression(Of Boolean)
    Property exprSubSet As IGenericExpression(Of Boolean)

    Property Rep_Counts As Boolean = True
    Property Rep_Area As Boolean = False
    Property Rep_VolZ As Boolean = False
    Property Rep_VolF As Boolean = False
    Property Rep_MGV As Boolean = False
    Property Rep_MGVb As Boolean = False
    Property Rep_MGVp90 As Boolean = False
    Property Rep_MGVadd As Boolean = False

    ''' <summary>
    ''' Builds two new contexts on every call, and both start every variable at 0. ImgAddName and
    ''' DefOvl have no initializer, so calling this while either is Nothing throws when it reads
    ''' Count.
    ''' </summary>
    Public Sub InitializeContext()
        ContextSet = New ExpressionContext()
        ContextSet.Options.EmitToAssembly = True
        ContextSubSet = New ExpressionContext()
        ContextSubSet.Options.EmitToAssembly = True

        With ContextSet
            .Variables.Add("Area", 0.0F)
            .Variables.Add("Perimeter", 0.0F)
            .Variables.Add("Circularity", 0.0F)
            .Variables.Add("Elongation", 0.0F)
            .Variables.Add("Length", 0.0F)
            .Variables.Add("Width", 0.0F)
            .Variables.Add("MGV", 0.0F)
            .Variables.Add("MGVp90", 0.0F)
            .Variables.Add("MGVp10", 0.0F)
            .Variables.Add("SBR", 0.0F)
            .Variables.Add("MGVbg", 0.0F)

            ' Each additional image adds two variables: an image named Ref gives MGV_in_Ref and
            ' GVp90_in_Ref.
            For i As Integer = 0 To ImgAddName.Count - 1
                .Variables.Add("MGV_in_" & ImgAddName(i).ToString, 0.0F)
                .Variables.Add("GVp90_in_" & ImgAddName(i).ToString, 0.0F)
            Next

        End With

        With ContextSubSet
            .Variables.Add("Area", 0.0F)
            .Variables.Add("Perimeter", 0.0F)
            .Variables.Add("Circularity", 0.0F)
            .Variables.Add("Elongation", 0.0F)
            .Variables.Add("Length", 0.0F)
            .Variables.Add("Width", 0.0F)

            .Variables.Add("MGV", 0.0F)
            .Variables.Add("MGVp90", 0.0F)
            .Variables.Add("MGVp10", 0.0F)
            .Variables.Add("SBR", 0.0F)
            .Variables.Add("MGVbg", 0.0F)

            For i As Integer = 0 To ImgAddName.Count - 1
                .Variables.Add("MGV_in_" & ImgAddName(i).ToString, 0.0F)
                .Variables.Add("GVp90_in_" & ImgAddName(i).ToString, 0.0F)
            Next

            For i As Integer = 0 To DefOvl.Count - 1
                ' Only the subset context gets these variables. They start at the Integer 0, so
                ' they are integer counts and not floats. A definition whose CHN_B_Name is Green
                ' gives Nr_Green_Signals.
                .Variables.Add("Nr_" & DefOvl(i).CHN_B_Name.ToString & "_Signals", 0)
            Next

        End With
    End Sub


    ''' <summary>
    ''' Color changes only on OK, so cancelling keeps the previous value.
    ''' </summary>
    Sub SetColorByDlg()
        Dim dlgColor As New ColorDialog

        If dlgColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Color = dlgColor.Color
        End If

    End Sub

End Class
