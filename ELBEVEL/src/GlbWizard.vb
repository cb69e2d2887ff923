''' <summary>
''' Holds the data for one wizard step: its texts, tree node and control, forward and back step
''' counts, and hide-condition strings.
''' </summary>
Public Module GlbWizard
    Public Class WizardStep
        Public Name As String
        Public StepTitle As String
        Public Question As String
        Public Description As String
        Public Node As TreeNode
        Public ctrl As UserControl
        Public NextSteps As Integer = 1
        Public BackSteps As Integer = 1
        Public HideCondExpression As String = "1"
        Public HideCondValue As String = "0"
    End Class
End Module
