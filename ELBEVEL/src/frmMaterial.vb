''' <summary>
''' A form for creating a material or for editing or deleting one held in iSetup.materials: each
''' material has a density plus either constant specific heat and conductivity or a table of
''' temperature, Cp and K rows in dgvMatProps. The radio buttons switch between the create and
''' modify panels and between the constant and table layouts. Picking a material in cboMat fills the
''' text boxes, the grid and the unit combos. Apply packs the inputs into a bracketed text string
''' and hands it, with the chosen unit objects, to create_material or Modify. The unit combos are
''' filled on Load from the iSetup.units lists.
''' </summary>
Public Class frmMaterial
    ''' <summary>
    ''' Column 0 holds temperature, 1 holds Cp and 2 holds K, as btnApply_Click and
    ''' cboMat_SelectedIndexChanged use them.
    ''' </summary>
    Sub setCell(ByVal col As Integer, ByVal row As Integer, ByVal value As Double)
        dgvMatProps.Item(col, row).Value = value
    End Sub
    Function getCell(ByVal col As Integer, ByVal row As Integer) As Object
        Return dgvMatProps.Item(col, row).Value
    End Function
    ''' <summary>
    ''' Setting SelectedIndex to 0 raises cboMat_SelectedIndexChanged, so the first material's
    ''' values fill the form at once.
    ''' </summary>
    Private Sub LoadMaterials()
        Dim m As GlbMaterial.Material
        cboMat.Items.Clear()
        For Each m In iSetup.materials
            cboMat.Items.Add(m)
        Next
        If cboMat.Items.Count > 0 Then cboMat.SelectedIndex = 0
    End Sub
    Private Sub rdbModifyCreate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbModify.CheckedChanged
        Try
            If rdbCreate.Checked Then
                pnlCreate.Show()
                pnlModify.Hide()
            Else
                ' Moves the modify panel onto the create panel's position so both modes share one
                ' spot. The list is reloaded on each switch into modify mode.
                pnlModify.Left = pnlCreate.Left
                pnlCreate.Hide()
                pnlModify.Show()
                LoadMaterials()
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub rdbVariable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbVariable.CheckedChanged
        Try
            If rdbVariable.Checked Then
                grpNoTempDep.Hide()
                ' Stacks the visible block 3 pixels below grpTempDep, then puts pnlBottom 3 pixels
                ' below that block, so the form has no gap whichever layout shows.
                pnlVariable.Top = grpTempDep.Top + grpTempDep.Height + 3
                pnlVariable.Show()
                pnlBottom.Top = pnlVariable.Top + pnlVariable.Height + 3
            Else
                pnlVariable.Hide()
                grpNoTempDep.Top = grpTempDep.Top + grpTempDep.Height + 3
                grpNoTempDep.Show()
                pnlBottom.Top = grpNoTempDep.Top + grpNoTempDep.Height + 3
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim matData As String = ""
            Dim TempDataSW As Byte
            Dim cbTemp As GlbUnit.Unit = Nothing
            Dim cbCp As GlbUnit.Unit
            Dim cbK As GlbUnit.Unit
            Dim cbRho As GlbUnit.Unit
            ' Create mode needs no selection. Modify mode fails early here, before any data is
            ' built.
            If rdbCreate.Checked Then
            Else
                If cboMat.SelectedItem Is Nothing Then
                    Throw New Exception("Please select material to modify or switch to create mode")
                End If
            End If
            If rdbConstant.Checked Then
                TempDataSW = 0
                ' Constant data is one triple with temperature 0, e.g. Cp 500 and K 40 give "[0
                ' 500 40]".
                matData = "[0 " & txtSpecificHeat.Text & " " & txtK.Text & "]"
                cbCp = cboCpUnitsCns.SelectedItem
                cbK = cboKUnitsCns.SelectedItem
            Else
                TempDataSW = 1
                ' Each row becomes "[T Cp K]", joined with no separator, e.g. rows (20,450,50) and
                ' (100,480,48) give "[20 450 50][100 480 48]". Rows with no temperature are
                ' skipped, which also passes over the trailing empty row. A row with a temperature
                ' but a missing Cp or K aborts with its 1-based row number.
                For r = 0 To dgvMatProps.RowCount - 1
                    If getCell(0, r) Is Nothing Then Continue For
                    If getCell(1, r) Is Nothing Then Throw New Exception("Incomplete row in temperature dependent properties: " & (r + 1))
                    If getCell(2, r) Is Nothing Then Throw New Exception("Incomplete row in temperature dependent properties: " & (r + 1))
                    matData &= "["
                    For c = 0 To 1
                        matData &= getCell(c, r) & " "
                    Next
                    matData &= getCell(2, r)
                    matData &= "]"
                Next
                cbCp = cboCpUnitsVar.SelectedItem
                cbK = cboKUnitsVar.SelectedItem
                ' The temperature unit is only read in table mode and stays Nothing for constant
                ' data.
                cbTemp = cboTempUnits.SelectedItem
            End If
            cbRho = cboDensityUnits.SelectedItem
            If rdbCreate.Checked Then
                'Create New Material
                Dim newMat As New GlbMaterial.Material
                newMat.create_material(txtName.Text, TempDataSW, txtRho.Text, "", matData, cbRho, cbCp, cbK, cbTemp, False)
            Else
                'Modify Existing Material
                Dim oldMat As GlbMaterial.Material = cboMat.SelectedItem
                oldMat.Modify(TempDataSW, txtRho.Text, "", matData, cbRho, cbCp, cbK, cbTemp)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub cboMat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMat.SelectedIndexChanged
        Try
            Dim m As GlbMaterial.Material = cboMat.SelectedItem
            If Not m Is Nothing Then
                txtRho.Text = m.Rho
                ' Checking a radio button raises rdbVariable_CheckedChanged, so the layout follows
                ' the stored mode.
                If m.TempDataSW = 1 Then
                    rdbVariable.Checked = True
                Else
                    rdbConstant.Checked = True
                End If
                If m.TempDataSW = 0 Then
                    ' In constant mode only the first stored entry supplies Cp and K.
                    Dim tdp As GlbMaterial.Material.clsTempDepProp = m.TempDepProps(0)
                    txtSpecificHeat.Text = tdp.Cp
                    txtK.Text = tdp.K
                Else
                    Dim row As Integer = 0
                    ' The grid gets one row more than there are entries, so the last row stays
                    ' empty and Apply skips it.
                    dgvMatProps.RowCount = m.TempDepProps.Count + 1
                    For Each t As GlbMaterial.Material.clsTempDepProp In m.TempDepProps
                        setCell(0, row, t.Temp)
                        setCell(1, row, t.Cp)
                        setCell(2, row, t.K)
                        row += 1
                    Next
                End If
                ' Both the constant and the table combos are set for Cp and K, so switching
                ' layouts keeps the material's units.
                Util.setCboUnitFromUnitAndUnitList(cboDensityUnits, m.unitRho, iSetup.units.densityUnits)
                Util.setCboUnitFromUnitAndUnitList(cboCpUnitsVar, m.unitCp, iSetup.units.specificHeatUnits)
                Util.setCboUnitFromUnitAndUnitList(cboKUnitsVar, m.unitK, iSetup.units.conductivityUnits)
                Util.setCboUnitFromUnitAndUnitList(cboCpUnitsCns, m.unitCp, iSetup.units.specificHeatUnits)
                Util.setCboUnitFromUnitAndUnitList(cboKUnitsCns, m.unitK, iSetup.units.conductivityUnits)
                Util.setCboUnitFromUnitAndUnitList(cboTempUnits, m.unitTemp, iSetup.units.temperatureUnits)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim m As GlbMaterial.Material = cboMat.SelectedItem
            If m Is Nothing Then Throw New Exception("No material selected to delete.")
            ' The material leaves the stored list and its file too, so LoadMaterials does not
            ' bring it back.
            cboMat.Items.Remove(m)
            iSetup.materials.Remove(m)
            IO.File.Delete(m.fileName)
            ' Selecting the first remaining material refills the form. With none left, the old
            ' values stay shown.
            If cboMat.Items.Count > 0 Then cboMat.SelectedIndex = 0
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each combo gets its own item list, even where two of them share the same unit list.
    ''' </summary>
    Private Sub frmMaterial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadUnits(cboCpUnitsVar, iSetup.units.specificHeatUnits)
            LoadUnits(cboCpUnitsCns, iSetup.units.specificHeatUnits)
            LoadUnits(cboDensityUnits, iSetup.units.densityUnits)
            LoadUnits(cboKUnitsVar, iSetup.units.conductivityUnits)
            LoadUnits(cboKUnitsCns, iSetup.units.conductivityUnits)
            LoadUnits(cboTempUnits, iSetup.units.temperatureUnits)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The Unit objects themselves are the items, so SelectedItem can be assigned straight to a
    ''' Unit variable in btnApply_Click. An empty list leaves the combo with no selection.
    ''' </summary>
    Public Sub LoadUnits(ByVal cbo As ComboBox, ByVal lstUnits As List(Of GlbUnit.Unit))
        cbo.Items.Clear()
        For Each u As GlbUnit.Unit In lstUnits
            cbo.Items.Add(u)
        Next
        If lstUnits.Count > 0 Then cbo.SelectedIndex = 0
    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Try
            ' Pasted columns must be in temperature, Cp, K order to match what btnApply_Click
            ' reads.
            Util.pastefromclipboardtodatagridview(dgvMatProps)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
