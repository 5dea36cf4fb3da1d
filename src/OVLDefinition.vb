' Links two channels by ID and name to a Boolean expression text. The constructor creates a
' context with EmitToAssembly on, which declares Percent, Area and Concentricity as floats
' starting at 0. Expressions compiled against this context can use only these three names.
Imports Flee.PublicTypes


Public Class OVLDefinition

    Public Property CHN_A_ID As Integer
    Public Property CHN_B_ID As Integer

    Public Property CHN_A_Name As String
    Public Property CHN_B_Name As String

    Public Property Definition As String
    Public Property ContextOverlap As ExpressionContext
    Public Property exprOverlap As IGenericExpression(Of Boolean)

    Sub New()
        Me.ContextOverlap = New ExpressionContext
        Me.ContextOverlap.Options.EmitToAssembly = True

        With Me.ContextOverlap
            .Variables.Add("Percent", 0.0F)
            .Variables.Add("Area", 0.0F)
            .Variables.Add("Concentricity", 0.0F)
        End With
    End Sub


End Class
