''' <summary>
''' Expression calculator opened by the "..." buttons (GlbForms.ShowCalc). The list offers the
''' references the edited expression may use: for a solver property the user properties of the part
''' (name[unit]) and its own solver variables (CODE$#ME$); otherwise the global expressions, model
''' tables (T#name[]) and the solver variables of the part chosen in cboPartKey (CODE$key$).
''' Apply writes the expression back into the text box or grid cell the calculator was opened for.
''' </summary>
Public Class ctlCalculator
    Public Enum calcValueType
        Other
        UserProp
        SolverProp
    End Enum
    Public Enum calcInputType
        TextBox
        Cell
    End Enum

    Public objReferred As Object
    Public enmValType As calcValueType
    Public enmInpType As calcInputType
    Public txtValue As TextBox
    Public cellValue As DataGridViewCell

    Private Shared ReadOnly solverVars() As String = {GlbRun.clsInput.ITMPF, GlbRun.clsInput.ITMPS, GlbRun.clsInput.IPRES, _
        GlbRun.clsInput.IVELY, GlbRun.clsInput.IFLOM, GlbRun.clsInput.IFLOV, GlbRun.clsInput.IREYN, GlbRun.clsInput.IPRANDLT, _
        GlbRun.clsInput.IDENSITY, GlbRun.clsInput.ICP, GlbRun.clsInput.ICV, GlbRun.clsInput.IKVALUE, GlbRun.clsInput.IVISCOSITY, _
        GlbRun.clsInput.IBETA, GlbRun.clsInput.IAXPOS}

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The key pad: each key pastes its own text.
        For Each k As Char In "789/456*123-0.()+^,"
            Dim btn As New Button
            btn.Text = k
            btn.Size = New Size(30, 26)
            AddHandler btn.Click, Sub(s As Object, e As EventArgs) Paste(CType(s, Button).Text)
            pnlKeys.Controls.Add(btn)
        Next
    End Sub

    ''' <summary> Fills the list of references and the part keys for the value type and object. </summary>
    Public Sub LoadCalcProperties()
        lstProps.Items.Clear()
        cboPartKey.Items.Clear()
        If enmValType = calcValueType.SolverProp Then
            Dim uprops As List(Of GlbParts.UserProp) = Nothing
            If TypeOf objReferred Is GlbParts.Part Then
                uprops = CType(objReferred, GlbParts.Part).userProps
            ElseIf TypeOf objReferred Is GlbParts.DynaComponentType Then
                uprops = CType(objReferred, GlbParts.DynaComponentType).GetDPT.userProps
            End If
            If uprops IsNot Nothing Then
                For Each up As GlbParts.UserProp In uprops
                    lstProps.Items.Add(up.name & If(up.UnitName <> "", "[" & up.UnitName & "]", ""))
                Next
            End If
            cboPartKey.Text = GlbRun.clsInput.IME
            cboPartKey.Enabled = False
        Else
            If GlbMain.CMod IsNot Nothing Then
                If GlbMain.CMod.expressionInfos IsNot Nothing Then
                    For Each ei As GlbVariation.ExpressionInfo In GlbMain.CMod.expressionInfos
                        lstProps.Items.Add(ei.name)
                    Next
                End If
                If GlbMain.CMod.tables IsNot Nothing Then
                    For Each tbl As GlbVariation.Table In GlbMain.CMod.tables
                        lstProps.Items.Add(GlbRun.clsInput.TBLPRE & tbl.name & "[]")
                    Next
                End If
                Dim prts As List(Of GlbParts.Part) = GlbMain.CMod.getDeepParts(True)
                If prts IsNot Nothing Then
                    For Each p As GlbParts.Part In prts
                        cboPartKey.Items.Add(p.GlobalKey)
                    Next
                End If
            End If
            lstProps.Items.Add(GlbRun.clsInput.ITIME & GlbRun.clsInput.IDELIM)
            lstProps.Items.Add(GlbRun.clsInput.IITER & GlbRun.clsInput.IDELIM)
            If TypeOf objReferred Is GlbParts.Part Then cboPartKey.Text = CType(objReferred, GlbParts.Part).GlobalKey
        End If
        LoadSolverVars()
    End Sub

    ''' <summary> Solver variables of the chosen part, listed after the other references. </summary>
    Private Sub LoadSolverVars()
        For i As Integer = lstProps.Items.Count - 1 To 0 Step -1
            Dim s As String = CStr(lstProps.Items(i))
            If s.EndsWith(GlbRun.clsInput.IDELIM) AndAlso s.Split(GlbRun.clsInput.IDELIM).Length = 3 Then lstProps.Items.RemoveAt(i)
        Next
        If cboPartKey.Text = "" Then Exit Sub
        For Each sv As String In solverVars
            lstProps.Items.Add(sv & GlbRun.clsInput.IDELIM & cboPartKey.Text & GlbRun.clsInput.IDELIM)
        Next
    End Sub

    ''' <summary> Inserts text at the caret of the expression, replacing any selected text. </summary>
    Public Sub Paste(ByVal text As String)
        expression.SelectedText = text
    End Sub

    Public Sub AC_Clear()
        expression.Text = ""
    End Sub

    Private Sub cboPartKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPartKey.TextChanged
        Try
            LoadSolverVars()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click, lstProps.DoubleClick
        If lstProps.SelectedItem IsNot Nothing Then Paste(CStr(lstProps.SelectedItem))
    End Sub

    Private Sub btnAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAC.Click
        AC_Clear()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Dim pos As Integer = expression.SelectionStart
        If expression.SelectionLength = 0 AndAlso pos > 0 Then expression.Select(pos - 1, 1)
        expression.SelectedText = ""
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If enmInpType = calcInputType.TextBox Then
                txtValue.Text = expression.Text
            Else
                cellValue.Value = expression.Text
            End If
            GlbDocks.DockManager.CloseDockOfCtl(Me)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
