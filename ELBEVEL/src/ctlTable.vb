' A user control for creating, modifying and deleting lookup tables, either the current model's
' tables or those of a component definition set through setDCT. tableMode and setDCT decide which
' list lstTables returns, so callers set both before switching to modify mode. The rdbModify radio
' toggles between ModifyMode, which fills the table combo, and CreateMode. Choosing a table copies
' its rows into dgvIVProps, and Apply reads the grid back into TableProp rows and passes them to
' Table's create or modify methods. In step mode, the lower column of each row repeats the
' independent value of the row above.
Imports GlbVariation
Imports GlbChart
Public Class ctlTable

    ''' <summary>
    ''' Grid column indexes: the lower limit (derived, shown only for step functions), the
    ''' independent value or high limit, and the property value.
    ''' </summary>
    Public Const LOW_COL As Integer = 0
    Public Const IV_COL As Integer = 1
    Public Const VAL_COL As Integer = 2

    Dim _dct As GlbParts.DynaComponentType
    Dim prt As GlbParts.Part
    Public Enum enmTableMode
        Model
        Component
    End Enum
    Dim tableMode_ As enmTableMode
    ''' <summary>
    ''' 1 while creating and 0 while modifying. Apply reads this flag to choose create_* or
    ''' modify_table. It starts at 1 to match the CreateMode call on load.
    ''' </summary>
    Public NewTable As Byte = 1

    ''' <summary>
    ''' Once a part is given, dct ignores the stored type and reads the part's partTypeLink on every
    ''' access.
    ''' </summary>
    Public Sub setDCT(ByVal dynaCmpT_ As GlbParts.DynaComponentType, ByVal prt_ As GlbParts.Part)
        _dct = dynaCmpT_
        prt = prt_
    End Sub
    ''' <summary>
    ''' Any dct that is not a DynaPartType is cast to a Model, and its complexDefinition is
    ''' returned. A dct of any other type makes the CType throw.
    ''' </summary>
    Public ReadOnly Property dpt As GlbParts.DynaPartType
        Get
            If TypeOf dct Is GlbParts.DynaPartType Then
                Return CType(dct, GlbParts.DynaPartType)
            Else
                Dim m1 As GlbModel.Model = CType(dct, GlbModel.Model)
                Return m1.complexDefinition
            End If
        End Get
    End Property

    ''' <summary>
    ''' Re-reading partTypeLink overwrites _dct each time, so a part whose type link changed since
    ''' setDCT is followed.
    ''' </summary>
    Public ReadOnly Property dct() As GlbParts.DynaComponentType
        Get
            If prt IsNot Nothing Then
                _dct = prt.partTypeLink
            End If
            Return _dct
        End Get
    End Property

    '''<summary>Sets mode.  This allows us to use this component for both model tables
    '''and complex part definitions.  Model tables do not need a component field, but
    '''the other tables do belong to a complex model definiton.</summary>
    Public Property tableMode() As enmTableMode
        Get
            Return tableMode_
        End Get
        Set(ByVal value As enmTableMode)
            tableMode_ = value
        End Set
    End Property

    '''<summary> Returns the correct table list according to the mode-
    ''' model tables or a component table.</summary>
    '''<param name="toModify">if true and we are in component mode, it will
    ''' look at the right part definition to modify</param>
    Default Public ReadOnly Property lstTables(ByVal toModify As Boolean) As List(Of Table)
        Get
            Select Case tableMode
                Case enmTableMode.Model
                    Return CMod.tables
                Case enmTableMode.Component
                    If TypeOf dct Is GlbModel.Model Then 'dct is a prebuilt model
                        If toModify AndAlso prt IsNot Nothing Then
                            'this gets the correct component key for the model.
                            'the model combo boxes are already refreshed for the new model and this won't change anything.
                            GlbUtility.Util.GetDPT(True, _dct.GetDPT, _dct, prt)
                        End If
                        Dim m1 As GlbModel.Model = dct
                        Return m1.tables
                    Else 'is a dynapart type
                        ' The implicit conversion assumes every non-Model dct is a DynaPartType.
                        ' Any other type throws here.
                        Dim dpt1 As GlbParts.DynaPartType = dct
                        Return dpt1.tables
                    End If
                Case Else
                    Return CMod.tables
            End Select
        End Get
    End Property

    Public Sub setCell(ByVal col As Integer, ByVal row As Integer, ByVal value As String)
        dgvIVProps.Item(col, row).Value = value
    End Sub
    Public Function getCell(ByVal col As Integer, ByVal row As Integer) As Object
        Return dgvIVProps.Item(col, row).Value
    End Function
    ''' <summary>
    ''' Items.Clear resets the selection, so assigning SelectedItem afterwards raises
    ''' SelectedIndexChanged, which loads the first table into the grid. With no tables, the combo
    ''' text is blanked and the grid keeps its old contents.
    ''' </summary>
    Public Sub ModifyMode()
        Dim lstT As List(Of Table) = lstTables(False)
        cbotable.Enabled = True
        DeleteButton.Enabled = True
        cbotable.Items.Clear()
        Dim i1 As Integer
        For i1 = 0 To lstT.Count - 1
            cbotable.Items.Add(lstT(i1))
        Next
        If lstT.Count = 0 Then
            cbotable.Text = ""
        Else
            cbotable.Text = lstT(0).name
            cbotable.SelectedItem = lstT(0)
        End If
        NewTable = 0
    End Sub

    Public Sub CreateMode()
        cbotable.Enabled = False
        DeleteButton.Enabled = False
        NewTable = 1
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            CloseDock()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Name and expression are checked before any rows are read, so an incomplete form never
    ''' reaches Table.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Try
            If NameTextBox.Text = "" Then
                Throw New Exception("Name is empty")
            ElseIf txtIVExpression.Text = "" Then
                Throw New Exception("No independent variable set")
            End If
            Dim tableProps As New List(Of TableProp)
            Dim IV As String = ""
            Dim stp As Boolean = StepRadio.Checked
            IV = txtIVExpression.Text
            Dim msg As String = "Value missing in row "

            Dim i1 As Integer
            ' A row with an empty independent cell, including the trailing new row, is skipped. A
            ' row that has an independent value but no property value aborts the whole apply. The
            ' index in the message is zero-based, so "row 2" is the third grid row.
            For i1 = 0 To dgvIVProps.RowCount - 1 'using .count will include the new row
                If getCell(IV_COL, i1) Is Nothing Then
                    Continue For
                End If
                If getCell(VAL_COL, i1) Is Nothing Then
                    Throw New Exception(msg & i1)
                End If
                Dim tp As New TableProp
                tp.iv1 = getCell(IV_COL, i1)
                tp.value = getCell(VAL_COL, i1)
                tableProps.Add(tp)
            Next

            Dim t As New Table
            ' The create path returns here. In component mode the new table is added to the list
            ' from lstTables(True).
            If NewTable = 1 Then
                If tableMode = enmTableMode.Model Then
                    t.create_model_table(NameTextBox.Text, IV, tableProps, stp, txtDescription.Text)
                ElseIf tableMode = enmTableMode.Component Then
                    Dim l1 As List(Of Table) = lstTables(True)
                    t.create_add_table(NameTextBox.Text, IV, tableProps, stp, l1, txtDescription.Text)
                End If
                GlbUtility.Util.DoCmd("Table created")
                Exit Sub
            End If
            ' Modifying finds the stored table by the combo text, which keeps the old name, so
            ' NameTextBox can rename it.
            If cbotable.Text = "" Then
                Throw New Exception("No Table selected to modify")
            End If
            Dim tabl As Table = CType(cbotable.SelectedItem, Table)
            If IV <> tabl.ivExpression Then GlbUtility.Util.PrintWarn("If this table is already referenced, the new independent variable will not replace the old one in these existing instances.", MsgBoxStyle.OkOnly)
            t.modify_table(cbotable.Text, NameTextBox.Text, IV, tableProps, stp, lstTables(True), txtDescription.Text)
            GlbUtility.Util.DoCmd("Table modified")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A selection is matched to a table by case-insensitive name against the combo text, not by
    ''' index. For example, "Drag" selects a table named "drag". If no name matches, the method
    ''' leaves at the last element, and the grid is unchanged.
    ''' </summary>
    Private Sub cbotable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbotable.SelectedIndexChanged
        Try
            Dim t As Table
            Dim lstT As List(Of Table) = lstTables(False)
            Dim i1 As Integer
            If lstT.Count = 0 Then
                Exit Sub
            End If
            If cbotable.SelectedIndex > lstT.Count - 1 Then
                Exit Sub
            End If
            For i1 = 0 To lstT.Count - 1
                If lstT(i1).name.ToLower = cbotable.Text.ToLower Then
                    Exit For
                ElseIf i1 = lstT.Count - 1 Then
                    Exit Sub
                End If
            Next
            dgvIVProps.Rows.Clear()
            t = lstT(i1)
            NameTextBox.Text = t.name
            txtIVExpression.Text = t.ivExpression
            txtDescription.Text = t.description
            If t.isStepFunction Then StepRadio.Checked = True Else BestFitRadio.Checked = True
            ' One row more than the stored pairs leaves a blank row for new entries. For example,
            ' 3 props give 4 rows, and rows 0 to 2 are filled.
            dgvIVProps.RowCount = t.tableProps.Count + 1 'this will create an extra row to add to
            Dim i2 As Integer
            For i2 = 0 To t.tableProps.Count - 1
                setCell(IV_COL, i2, t.tableProps(i2).iv1)
                setCell(VAL_COL, i2, t.tableProps(i2).value)
            Next
            ' Lower limits are rebuilt after loading, because only independent values and property
            ' values are stored.
            SetLowerColValues()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The table is deleted by the name in the combo, from the modify list. The combo is then
    ''' rebuilt from a fresh read and shows the first remaining table, if any.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Try
            Dim t As New Table
            t.delete_table(cbotable.Text, lstTables(True))
            Dim lstT As List(Of Table) = lstTables(False)
            cbotable.Items.Clear()
            Dim i1 As Integer
            For i1 = 0 To lstT.Count - 1
                cbotable.Items.Add(lstT(i1))
            Next
            If lstT.Count > 0 Then
                cbotable.Text = lstT(0).name
            Else
                cbotable.Text = ""
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub rdbModify_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbModify.CheckedChanged
        Try
            If rdbModify.Checked Then
                ModifyMode()
            Else
                CreateMode()
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the context object for the calculator. In component mode, a model is used only when it
    ''' is flagged IsComponent = 1; otherwise dct.GetDPT is used. In model mode, CMod is used only
    ''' when it is a component, else Nothing. Errors are swallowed, and whatever was set so far is
    ''' returned.
    ''' </summary>
    Function GetObjectForCalc() As Object
        Dim obj As Object = Nothing
        Try
            If Me.tableMode = enmTableMode.Component Then
                If TypeOf dct Is GlbModel.Model Then
                    Dim mod1 As GlbModel.Model = dct
                    If mod1.modelVariables.IsComponent = 1 Then
                        obj = mod1
                    End If
                End If
                If obj Is Nothing Then obj = Me.dct.GetDPT
            Else
                If CMod IsNot Nothing Then
                    If CMod.modelVariables.IsComponent = 1 Then
                        obj = CMod
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return obj
    End Function
    '''<summary> Calculator button which is next to the independent variable expression </summary>
    Private Sub btnExpressionCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpressionCalc.Click
        Try
            Dim obj As Object = GetObjectForCalc()
            GlbForms.ShowCalc(txtIVExpression, obj, ctlCalculator.calcValueType.Other)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    '''<summary> Calculator button at the row to help when the property value is mixed up </summary>
    '''<remarks>It puts the calculator on the selected row or the last row</remarks>
    Private Sub btnPropValCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropValCalc.Click
        ' The calculator goes to the first selected cell. With no selection, it goes to the value
        ' cell of the last row. With no rows, nothing happens.
        Try
            Dim cell As DataGridViewCell
            If dgvIVProps.SelectedCells.Count = 0 Then
                If dgvIVProps.RowCount = 0 Then
                    Exit Sub
                Else
                    cell = dgvIVProps.Item(VAL_COL, dgvIVProps.RowCount - 1)
                End If
            Else
                cell = dgvIVProps.SelectedCells(0)
            End If
            Dim obj As Object = GetObjectForCalc()
            GlbForms.ShowCalc(cell, obj, ctlCalculator.calcValueType.Other)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The control always opens in create mode, with the combo and delete button disabled.
    ''' </summary>
    Private Sub formTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CreateMode()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    Sub CloseDock()
        GlbDocks.DockManager.CloseDockOfCtl(Me)
    End Sub

    ''' <summary>
    ''' A step function shows the lower column and relabels the independent column as the high
    ''' limit, so each row spans from the previous limit up to its own. Best fit hides the lower
    ''' column.
    ''' </summary>
    Private Sub StepRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepRadio.CheckedChanged
        Try
            colLower.Visible = StepRadio.Checked
            If StepRadio.Checked Then
                SetLowerColValues()
                colIV1.HeaderText = "Hi Limit"
            Else
                colIV1.HeaderText = "Ind Var"
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 gets "Min", and every later row's lower cell copies the independent value of the row
    ''' above. For example, with values 10 and 20 in rows 0 and 1 and a blank row 2, the lower cells
    ''' read Min, 10, 20. When the last row already holds a value, a row is appended so the chain
    ''' always ends in a free row.
    ''' </summary>
    Public Sub SetLowerColValues()
        setCell(0, 0, "Min")
        Dim i1 As Integer
        For i1 = 0 To dgvIVProps.RowCount - 2
            setCell(0, i1 + 1, getCell(1, i1))
        Next
        Dim i2 As Integer = dgvIVProps.RowCount - 1
        If getCell(1, i2) <> "" Then
            dgvIVProps.Rows.Add()
            setCell(0, i2 + 1, getCell(1, i2))
        End If
    End Sub
    ''' <summary>
    ''' Only edits to the independent column are handled. Val turns text into a number, and
    ''' non-numeric text counts as 0. A value not strictly larger than the row above only shows a
    ''' message and is kept, so ordering is not enforced.
    ''' </summary>
    Private Sub dgvIVProps_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvIVProps.CellEndEdit
        Try
            If e.ColumnIndex = 1 Then 'xvalue column
                Dim row As Integer = e.RowIndex
                If row <> 0 Then
                    Dim lowValue As String = getCell(1, row)
                    Dim topValue As String = getCell(1, row - 1)
                    If Val(lowValue) <= Val(topValue) Then 'note that both cannot be the same
                        MsgBox("Independent Variable value must be larger than the row above")
                    End If
                End If
                'autofill mins column for all except for the last mins
                If row = dgvIVProps.RowCount - 1 Then dgvIVProps.Rows.Add()
                ' The edited value becomes the next row's lower limit. A row is appended first
                ' when the last row was edited, so that index exists.
                setCell(LOW_COL, row + 1, getCell(IV_COL, row))
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The graph is built from the stored table chosen in the combo, so unsaved grid edits do not
    ''' appear until Apply.
    ''' </summary>
    Private Sub btnChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChart.Click
        Try
            If rdbModify.Checked AndAlso cbotable.SelectedItem IsNot Nothing Then
                Dim tabl As Table = cbotable.SelectedItem
                Dim ctl As New ctlGraph(tabl)
                GlbDocks.DockManager.ShowDockedCtl(ctl, tabl.name & " Graph", GlbDocks.DockContentType.Graph, Nothing)
            ElseIf rdbCreate.Checked Then
                MsgBox("Please create the table and then try to view the chart in Modify Mode.")
            Else
                MsgBox("Please select a table.")
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    '''<summary> Refreshes the lower limit column after rows are removed </summary>
    Private Sub dgvIVProps_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvIVProps.RowsRemoved
        Try
            If dgvIVProps.RowCount > 0 Then SetLowerColValues()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    Private Sub NameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameTextBox.TextChanged
        Try
            ' The name is checked on every keystroke, and problems are reported rather than
            ' stopping the edit.
            GlbUtility.Util.ErrorCheckName(NameTextBox.Text)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The link's own text prefix holds the toggle state: "Show" reveals the description, and
    ''' anything else hides it.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            If LinkLabel2.Text.StartsWith("Show") Then
                LinkLabel2.Text = "Hide Description..."
                txtDescription.Visible = True
            Else
                LinkLabel2.Text = "Show Description..."
                txtDescription.Visible = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    Private Sub dgvIVProps_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvIVProps.SizeChanged
        Try
            Dim w As Integer = colIV1.Width
            If colLower.Visible Then
                w += colLower.Width
            End If
            ' The value column fills the remaining width, but never less than 100. For example, a
            ' 400-wide grid with 100-wide IV and lower columns and 41-wide row headers gives 400 -
            ' 200 - 41 - 2 = 157.
            colValue.Width = Math.Max(100, dgvIVProps.Width - w - dgvIVProps.RowHeadersWidth - 2)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clipboard data is pasted into the grid through the shared utility. Lower limits are not
    ''' rebuilt here.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Try
            GlbUtility.Util.pastefromclipboardtodatagridview(dgvIVProps)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex)
        End Try
    End Sub
End Class
