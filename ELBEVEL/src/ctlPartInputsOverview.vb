' Fills the grid with one row per global expression, then one row per user property of each part
' in the current window. On load, LoadAllInputs clears the grid, adds the expression rows first,
' and then copies the window's parts into a list that it passes through LoadPartListInputs to
' LoadPartListInputs2. Each part row holds the name, label, value, unit, key and type key.
Imports TES.GlbParts
Imports TES.GlbUtility

Public Class ctlPartInputsOverview

    Public Sub LoadAllInputs()
        ClearInputs()
        LoadGlobalInputs()

        Dim prts As New List(Of Part)

        For Each p As Part In GlbMain.CMod.getCurrWindowParts()
            prts.Add(p)
        Next
        LoadPartListInputs(prts)

    End Sub

    Public Sub ClearInputs()
        Me.DataGridView1.Rows.Clear()
    End Sub

    Public Sub LoadGlobalInputs()
        Dim typename As String = "Global Expression"

        For Each exp As GlbVariation.Expression In GlbMain.CMod.getExpressions()
            Dim row() As Object
            ' Expression rows leave the unit, key and type columns empty.
            row = {typename, exp.name, exp.expression, "", "", ""}
            Me.DataGridView1.Rows.Add(row)
        Next

    End Sub


    Public Sub LoadPartListInputs(ByVal parts As List(Of Part))
        LoadPartListInputs2(parts)
    End Sub

    Public Sub LoadPartListInputs2(ByVal parts As List(Of Part))

        For Each p As Part In parts
            Dim partName As String = Util.getPartName(p)
            Dim partKey As String = p.GlobalKey
            ' A part with no name shows its global key instead.
            If partName = "" Then partName = partKey
            Dim partTypeID As String = p.prtTypeKey

            For Each pc As GlbForms.PartControl In p.DP_Type.adsimForm.partControls
                Dim attName As String = pc.partAttribute
                If attName = "Name" Then Continue For
                Dim varName As String = pc.label
                ' Only form attributes that exist as user properties on this part get a row.
                If p.IsUserPropInPart(attName) Then
                    Dim up As UserProp = p.GetUserProp(attName)
                    Dim varVal As String = up.value
                    Dim varUnit As String = ""
                    If up.unitUsed IsNot Nothing Then
                        varUnit = up.unitUsed.ToString()
                    End If

                    Dim row() As Object
                    row = {partName, varName, varVal, varUnit, partKey, partTypeID}
                    ' Rows.Add returns the new row's index, which is used to style that row below.
                    Dim rowId As Integer = Me.DataGridView1.Rows.Add(row)
                    ' Any exception while styling is swallowed, so the row stays in the grid but
                    ' may lack its tooltip or colour.
                    Try
                        Dim rw As DataGridViewRow = Me.DataGridView1.Rows(rowId)
                        If pc.description <> "" Then rw.Cells(1).ToolTipText = pc.description

                        Dim cell As DataGridViewCell = rw.Cells(2)

                        ' An empty value marks the cell red and skips the comparison with the
                        ' default.
                        If varVal = "" Then cell.Style.BackColor = Color.Red : Continue For

                        Dim defUserProp As UserProp = CType(Util.getObjectFromList(attName, p.DP_Type.userProps), UserProp)

                        ' A value that differs from the part type's default value is highlighted.
                        If defUserProp.value <> varVal Then
                            cell.Style.BackColor = Color.LightGreen
                        End If

                    Catch ex As Exception

                    End Try

                End If
            Next
        Next

    End Sub

    Private Sub ctlPartInputsOverview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadAllInputs()
        Catch ex As Exception
            ' Errors during load are reported through Util.PrintErr rather than raised.
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
