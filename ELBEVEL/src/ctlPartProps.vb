''' <summary>
''' Solver properties of one part: for each solver property of its type the expression, the unit
''' and the value the part evaluates it to. The expressions are edited in the type definition,
''' so the grid is read-only.
''' </summary>
Public Class ctlPartProps
    Public Sub New(ByVal prt As GlbParts.Part)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For Each sp As GlbParts.SolverProp In prt.DP_Type.solverProps
            Dim val As String
            Try
                val = prt.getEvaluatedSPropVal(sp.name)
            Catch ex As Exception
                ' An expression that cannot be evaluated shows why in place of the value.
                val = ex.Message
            End Try
            dgvProps.Rows.Add(New String() {sp.name, sp.expression, sp.UnitName, val})
        Next
    End Sub
End Class
