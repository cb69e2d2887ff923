' Edits a grid of load-case values: each row is an entry of CMod.expressionInfos, column 0 holds
' that expression's type, and each later column is one entry of CMod.loadCases. Row index j pairs
' expressionInfos(j) with values(j) in every load case, and column k+1 pairs with the k-th load
' case. Load fills the grid from the model. Adding variables or load cases updates the grid and
' the model together, and deleting a row removes that index from both. Cell edits and pastes
' change only the grid until Save copies every cell back into the model.
Option Explicit On

Imports ELBEVEL.GlbUtility.Util
Imports ELBEVEL.GlbMain
Imports ELBEVEL.GlbVariation
Imports ELBEVEL.GlbMain.CMod
Imports ELBEVEL.GlbForms
Public Class frmLoadCases


    Public Sub setCell(ByVal col As Integer, ByVal row As Integer, ByVal val As String)
        dgvLoadCases.Item(col, row).Value = val
    End Sub

    ''' <summary>
    ''' Stores the enum name as text, which is the form getExpTypeCellVal parses back with
    ''' Enum.Parse.
    ''' </summary>
    Public Sub setExpTypeCell(ByVal row As Integer, ByVal expType As ExpressionInfo.ExpressionType)
        Dim cbc As DataGridViewComboBoxCell = dgvLoadCases.Item(0, row)
        cbc.Value = ExpressionInfo.ExpressionType.GetName(GetType(ExpressionInfo.ExpressionType), expType)
    End Sub

    ''' <summary>A cell never filled in reads as "", the empty value AddExpression gives.</summary>
    Public Function getCellVal(ByVal col As Integer, ByVal row As Integer) As String
        Return If(dgvLoadCases.Item(col, row).Value, "")
    End Function

    Public Function getExpTypeCellVal(ByVal row As Integer) As ExpressionInfo.ExpressionType
        Return [Enum].Parse(GetType(ExpressionInfo.ExpressionType), dgvLoadCases.Item(0, row).Value)
    End Function

    ''' <summary>
    ''' Columns are made not sortable because sorting would reorder rows away from the list indices
    ''' they mirror. The returned index is the new column's position, so the first load case lands
    ''' at 1, after the Type column.
    ''' </summary>
    Public Function addColumn(ByVal HeaderText As String) As Integer
        Dim dgvColumn As New DataGridViewColumn
        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvColumn.Name = HeaderText
        dgvColumn.HeaderText = HeaderText
        dgvColumn.CellTemplate = New DataGridViewTextBoxCell
        Return dgvLoadCases.Columns.Add(dgvColumn)
    End Function

    Public Function addExpTypeColumn() As Integer
        Dim dgvColumn As New DataGridViewComboBoxColumn
        dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        dgvColumn.Name = "Type"
        dgvColumn.HeaderText = "Type"
        ' Only these three types are offered in the combo box, so only they can be picked in the
        ' grid.
        dgvColumn.Items.AddRange(ExpressionInfo.ExpressionType.Basic.ToString, ExpressionInfo.ExpressionType.External_Input.ToString, ExpressionInfo.ExpressionType.Output.ToString)
        Return dgvLoadCases.Columns.Add(dgvColumn)
    End Function

    ''' <summary>
    ''' The new column gets the typed name as its header, and later lookups match load cases by
    ''' header text.
    ''' </summary>
    Private Sub btnAddLoadCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLoadCase.Click
        Try
            Dim col As Integer = addColumn(txtNewLoadCase.Text)
            Dim lastColumn As List(Of String) = Nothing
            ' When copying is checked, the first load-case column (index 1) is copied row by row
            ' into the new column. The same strings are handed to AddLoadCase, so the model and
            ' the grid start with equal values.
            If chkCopyFromDefaultLC.Checked AndAlso dgvLoadCases.Columns.Count > 0 Then
                Dim dgvColumn As DataGridViewColumn = dgvLoadCases.Columns(1) ' column 0 is the Type column
                lastColumn = New List(Of String)
                Dim val As String
                For i As Integer = 0 To dgvLoadCases.RowCount - 1
                    ' getCellVal turns an unset cell into "", so the copy never holds Nothing.
                    val = getCellVal(dgvColumn.Index, i)
                    setCell(col, i, val)
                    lastColumn.Add(val)
                Next
            End If
            AddLoadCase(txtNewLoadCase.Text, lastColumn)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub frmLoadCases_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' An empty model gets a "Run1" load case first, so the grid always has at least one
            ' value column.
            If CMod.loadCases.count = 0 Then
                AddLoadCase("Run1", Nothing)
            End If

            addExpTypeColumn()
            For Each lc As LoadCase In CMod.loadCases
                addColumn(lc.name)
            Next

            ' Column j is load case j-1. With load cases A and B, B's value for expression row 0
            ' goes into cell (2, 0).
            If CMod.expressionInfos.count > 0 Then
                Dim i As Integer = 0
                Dim j As Integer = 1
                Dim row As DataGridViewRow
                For Each exp As GlbVariation.ExpressionInfo In CMod.expressionInfos
                    row = New DataGridViewRow
                    row.HeaderCell.Value = exp.name
                    dgvLoadCases.Rows.Add(row)
                    setExpTypeCell(i, exp.expType)
                    j = 1
                    For Each lc As LoadCase In CMod.loadCases
                        ' This relies on each load case's values list having an entry for every
                        ' expression index i.
                        setCell(j, i, lc.values(i))
                        j += 1
                    Next
                    i += 1
                Next
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub btnAddVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddVariable.Click
        Try
            ' The new row defaults to Basic, and AddExpression adds the matching model entry at
            ' the same index as the new row.
            Dim row As Integer = dgvLoadCases.Rows.Add
            Dim rowr As DataGridViewRow = dgvLoadCases.Rows(row)
            Dim cbc As DataGridViewComboBoxCell = rowr.Cells(0)
            Dim str As String = ExpressionInfo.ExpressionType.Basic.ToString
            str = ExpressionInfo.ExpressionType.GetName(GetType(ExpressionInfo.ExpressionType), ExpressionInfo.ExpressionType.Basic)
            cbc.Value = str
            rowr.HeaderCell.Value = txtAddVariable.Text
            AddExpression(txtAddVariable.Text)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rows and columns are walked in the same order Load used to build them. Grid row j is written
    ''' to expressionInfos(j), and column i is written to the (i-1)-th load case.
    ''' </summary>
    Private Sub btnSaveValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveValues.Click
        Try
            Dim j, i As Integer
            j = 0
            i = 0
            For Each exp As ExpressionInfo In CMod.expressionInfos
                exp.expType = getExpTypeCellVal(j)
                i = 1
                For Each lc As LoadCase In CMod.loadCases
                    lc.values(j) = getCellVal(i, j)
                    i += 1
                Next
                j += 1
            Next
            ' DoCmd runs only after every value has been copied. An exception part way through
            ' skips it and leaves the earlier rows already written.
            DoCmd("Load case values modified", True)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the same index from the expression list and from every load case's values so the
    ''' parallel lists stay aligned with the grid rows. Rows cleared while the form is disposed
    ''' (Mono raises this then) are no deletions.
    ''' </summary>
    Private Sub dgvLoadCases_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvLoadCases.RowsRemoved
        Try
            ' Only one index, e.RowIndex, is removed from each list for each event.
            If Disposing Then Exit Sub
            Dim index As Integer = e.RowIndex
            CMod.expressionInfos.RemoveAt(index)
            For Each lc As LoadCase In CMod.loadCases
                lc.values.RemoveAt(index)
            Next
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnCellCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCellCalc.Click
        Try
            Dim dgvCell As DataGridViewCell
            ' With nothing selected, the Type cell of the last row is used. For example, with 3
            ' rows it is cell (0, 2). With no rows the handler does nothing.
            If dgvLoadCases.SelectedCells.Count Then dgvCell = dgvLoadCases.SelectedCells(0) Else If dgvLoadCases.RowCount = 0 Then Exit Sub Else dgvCell = dgvLoadCases.Item(0, dgvLoadCases.RowCount - 1)
            ShowCalc(dgvCell, Nothing, ctlCalculator.calcValueType.Other)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnParametric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParametric.Click
        Try
            Dim dgvCell As DataGridViewCell
            ' The same cell choice as the calculator button is used, and the chosen cell is handed
            ' to a ctlParametric shown in its own auto-sized ADSimForm.
            If dgvLoadCases.SelectedCells.Count Then dgvCell = dgvLoadCases.SelectedCells(0) Else If dgvLoadCases.RowCount = 0 Then Exit Sub Else dgvCell = dgvLoadCases.Item(0, dgvLoadCases.RowCount - 1)
            Dim parCtrl As New ctlParametric(dgvCell)
            Dim f As New ADSimForm
            f.AutoSize = True
            f.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            f.Controls.Add(parCtrl)
            f.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnDeleteLoadCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLoadCase.Click
        Try
            ' The load case is found through the selected cell's column header, so the header text
            ' must equal the load case's name.
            Dim dgvColumn As DataGridViewColumn = dgvLoadCases.Columns(dgvLoadCases.SelectedCells(0).ColumnIndex)
            Dim name As String = dgvColumn.HeaderText
            Dim lc As LoadCase = CType(getObjectFromList(name, CMod.loadCases), LoadCase)
            CMod.loadCases.Remove(lc)
            dgvLoadCases.Columns.Remove(dgvColumn)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRenameLoadCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameLoadCase.Click
        Try
            Dim dgvColumn As DataGridViewColumn = dgvLoadCases.Columns(dgvLoadCases.SelectedCells(0).ColumnIndex)
            Dim name As String = dgvColumn.HeaderText
            Dim lc As LoadCase = CType(getObjectFromList(name, CMod.loadCases), LoadCase)
            ' The duplicate check runs before anything is changed, so a name already in use leaves
            ' both the model and the header as they were.
            If ObjectExistsInList(txtRenameLoadCase.Text, CMod.loadCases) Then Throw New Exception("<" & txtRenameLoadCase.Text & "> already exists. Please use another name")
            lc.name = txtRenameLoadCase.Text
            ' The header is kept equal to the load case name so that delete and rename can still
            ' find it by header. Only HeaderText changes, while the column Name keeps the text it
            ' was created with.
            dgvColumn.HeaderText = lc.name
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub txtAddVariable_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddVariable.TextChanged
        Dim str As String
        Try
            str = txtAddVariable.Text
            ' The name is checked on every keystroke, and any error is reported through PrintErr
            ' without blocking the typing.
            ErrorCheckName(str)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub txtNewLoadCase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewLoadCase.TextChanged
        Dim str As String
        Try
            str = txtNewLoadCase.Text
            ' Load-case names are checked against file-name rules, not the rules used for variable
            ' names.
            ErrorCheckFileName(str)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Dim dgv As DataGridView = dgvLoadCases
        Try
            ' Pasted text changes only the grid cells, and it reaches the model only when Save is
            ' pressed.
            pastefromclipboardtodatagridview(dgv)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

End Class
