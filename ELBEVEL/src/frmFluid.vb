' Provides a form for creating, editing and deleting fluids whose properties are tabulated against
' temperature. Loading fills the unit boxes from the iSetup catalog and then the fluid list.
' Selecting a fluid refills the grid and puts that fluid's own units first in each unit box. Apply
' validates the grid row by row through CheckRow, packs it into a bracketed string with
' getFPstrFromDGV, and passes it with the chosen units to create_fluid or modify_fluid, depending
' on the radio buttons. Every handler reports exceptions through PrintErr instead of letting them
' escape.
Option Explicit On
Imports GlbFluid
Imports GlbInterfaceSetup
Imports GlbUnit
Imports GlbUtility

Public Class frmFluid
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Unit boxes are filled first without a fluid. LoadFluids then selects index 0, which raises
    ''' cboFluid_SelectedIndexChanged and rebuilds the boxes with that fluid's units.
    ''' </summary>
    Private Sub frmFluid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadUnitBoxes()
            LoadFluids()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list from iSetup.fluids. When the list is not empty, selecting the first item
    ''' loads its properties into the grid through the selection handler. When it is empty, nothing
    ''' is selected and the handler does not run.
    ''' </summary>
    Private Sub LoadFluids()
        cboFluid.Items.Clear()
        For Each fluidItem As Fluid In iSetup.fluids
            cboFluid.Items.Add(fluidItem)
        Next
        If cboFluid.Items.Count > 0 Then
            cboFluid.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' When a fluid is given, its unit goes into each box first, so the later SelectedIndex = 0
    ''' selects it. Catalog units whose names match it case-insensitively are skipped, so it is not
    ''' listed twice. With no fluid, the boxes just list the catalog and select its first entry.
    ''' </summary>
    Private Sub LoadUnitBoxes(Optional ByVal fld As Fluid = Nothing)
        cboTempUnits.Items.Clear()
        cboDensityUnits.Items.Clear()
        cboCpUnits.Items.Clear()
        cboCvUnits.Items.Clear()
        cboKUnits.Items.Clear()
        cboViscUnits.Items.Clear()
        cboBetaUnits.Items.Clear()
        cboGasConstUnits.Items.Clear()

        Dim unitBeta As String = ""
        Dim unitCp As String = ""
        Dim unitCv As String = ""
        Dim unitRho As String = ""
        Dim unitGasConst As String = ""
        Dim unitK As String = ""
        Dim unitTemp As String = ""
        Dim unitMu As String = ""

        If fld IsNot Nothing Then
            cboBetaUnits.Items.Add(fld.unitBeta)
            unitBeta = fld.unitBeta.name
            cboCpUnits.Items.Add(fld.unitCp)
            unitCp = fld.unitCp.name
            cboCvUnits.Items.Add(fld.unitCv)
            unitCv = fld.unitCv.name
            cboDensityUnits.Items.Add(fld.unitRho)
            unitRho = fld.unitRho.name
            cboGasConstUnits.Items.Add(fld.unitGasConst)
            unitGasConst = fld.unitGasConst.name
            cboKUnits.Items.Add(fld.unitK)
            unitK = fld.unitK.name
            cboTempUnits.Items.Add(fld.unitTemp)
            unitTemp = fld.unitTemp.name
            cboViscUnits.Items.Add(fld.unitMu)
            unitMu = fld.unitMu.name
        End If
        For Each tempUnit As Unit In iSetup.units.temperatureUnits
            If tempUnit.name.ToLower <> unitTemp.ToLower Then
                cboTempUnits.Items.Add(tempUnit)
            End If
        Next
        ' A box with no items makes this assignment throw. The calling handler's Catch then
        ' reports the error.
        cboTempUnits.SelectedIndex = 0

        For Each densityUnit As Unit In iSetup.units.densityUnits
            If densityUnit.name.ToLower <> unitRho.ToLower Then
                cboDensityUnits.Items.Add(densityUnit)
            End If
        Next
        cboDensityUnits.SelectedIndex = 0

        For Each cpUnit As Unit In iSetup.units.specificHeatUnits
            If cpUnit.name.ToLower <> unitCp.ToLower Then
                cboCpUnits.Items.Add(cpUnit)
            End If
        Next
        cboCpUnits.SelectedIndex = 0

        ' Cv uses the same specific-heat catalog as Cp because both share the unit energy per mass
        ' per degree.
        For Each cvUnit As Unit In iSetup.units.specificHeatUnits
            If cvUnit.name.ToLower <> unitCv.ToLower Then
                cboCvUnits.Items.Add(cvUnit)
            End If
        Next
        cboCvUnits.SelectedIndex = 0

        For Each kUnit As Unit In iSetup.units.conductivityUnits
            If kUnit.name.ToLower <> unitK.ToLower Then
                cboKUnits.Items.Add(kUnit)
            End If
        Next
        cboKUnits.SelectedIndex = 0

        For Each viscUnit As Unit In iSetup.units.viscosityUnits
            If viscUnit.name.ToLower <> unitMu.ToLower Then
                cboViscUnits.Items.Add(viscUnit)
            End If
        Next
        cboViscUnits.SelectedIndex = 0

        For Each betaUnit As Unit In iSetup.units.thermalExpansionCoefUnits
            If betaUnit.name.ToLower <> unitBeta.ToLower Then
                cboBetaUnits.Items.Add(betaUnit)
            End If
        Next
        cboBetaUnits.SelectedIndex = 0

        ' The gas constant is per unit mass, so it takes its units from the specific-heat list as
        ' well.
        For Each gasConstUnit As Unit In iSetup.units.specificHeatUnits
            If gasConstUnit.name.ToLower <> unitGasConst.ToLower Then
                cboGasConstUnits.Items.Add(gasConstUnit)
            End If
        Next
        cboGasConstUnits.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Pasting goes through the same helper as the context-menu item further down.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Try
            pastefromclipboardtodatagridview(dgvFluidProps)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row that CheckRow does not report as blank becomes "[temp rho cp cv k mu beta]", with
    ''' the seven cell texts separated by spaces. Rows are concatenated with no separator. For
    ''' example, cells 20, 998, 4182, 4182, 0.6, 0.001, 0.0002 give "[20 998 4182 4182 0.6 0.001
    ''' 0.0002]". A partly filled or non-numeric row makes CheckRow throw, which aborts the whole
    ''' Apply.
    ''' </summary>
    Private Function getFPstrFromDGV() As String
        Dim Col As Integer = 0
        Dim FPstr As String = ""
        Dim Row As Integer = 0
        Dim CheckError As Byte
        For i As Integer = 0 To dgvFluidProps.RowCount - 1
            CheckError = CheckRow(dgvFluidProps, Row, 7)
            If CheckError <> 2 Then  '2 = no data in row. 1 = some good, some bad. 0 = ok
                'store the data from the datagrid
                Col = 0
                FPstr += "["
                For Col = 0 To 5
                    FPstr += CStr(dgvFluidProps.Item(Col, Row).Value) & " "
                Next
                FPstr += CStr(dgvFluidProps.Item(6, Row).Value)
                FPstr += "]"
            End If
            ' Row advances in step with i, so it always names the row being read.
            Row = Row + 1
        Next
        getFPstrFromDGV = FPstr
    End Function

    ''' <summary>
    ''' Units are taken from whatever each combo box currently shows, and the gas constant is passed
    ''' as raw text.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim FPstr As String = getFPstrFromDGV()
            ' An empty string means every row was blank.
            If FPstr = "" Then
                Throw New Exception("Fluid must have at least one row of properties. (Temp, Density, Cp, etc.)")
            End If
            If rdbCreate.Checked Then
                'Check if name is empty
                If txtName.Text = "" Then
                    Throw New Exception("Name cannot be empty. Please enter a unique name.")
                End If
                'create new fluid
                Dim fld As New Fluid
                fld.create_fluid(txtName.Text, FPstr, cboTempUnits.SelectedItem, cboDensityUnits.SelectedItem, cboCpUnits.SelectedItem, cboCvUnits.SelectedItem, cboKUnits.SelectedItem, cboViscUnits.SelectedItem, cboBetaUnits.SelectedItem, txtGasConst.Text, cboGasConstUnits.SelectedItem)
                MsgBox("Fluid < " & txtName.Text & " > created successfully.")
            Else
                'modify existing fluid
                Dim fld As Fluid = cboFluid.SelectedItem
                If fld Is Nothing Then
                    Exit Sub
                End If
                fld.modify_fluid(fld.name, FPstr, cboTempUnits.SelectedItem, cboDensityUnits.SelectedItem, cboCpUnits.SelectedItem, cboCvUnits.SelectedItem, cboKUnits.SelectedItem, cboViscUnits.SelectedItem, cboBetaUnits.SelectedItem, txtGasConst.Text, cboGasConstUnits.SelectedItem)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 decides whether the row is meant to be blank. Each later column must agree with it,
    ''' otherwise the method throws and names the column that disagrees (1-based). For example, with
    ''' "20" and "998" entered but column 3 empty, BlankFound is False, so the message is "No text
    ''' entered in Col 3". A cell whose Value is Nothing compares equal to "" here, so an empty row
    ''' counts as blank. With NumColumns = 7, a blank row returns 2 once columns 1 to 5 are
    ''' confirmed empty.
    ''' </summary>
    Public Function CheckRow(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal NumColumns As Integer) As Byte
        Dim i As Integer
        Dim BlankFound As Boolean
        '2 = no data in row. 1 = some good, some bad. 0 = ok
        BlankFound = False
        If Grid.Item(0, Row).Value = "" Then
            BlankFound = True
        End If
        If Grid.Item(1, Row).Value = "" Then
            If Not BlankFound Then
                Throw New Exception("No text entered in Col 2, Row " & Row + 1)
            End If
        Else
            If BlankFound Then
                Throw New Exception("No text entered in Col 1, Row " & Row + 1)
            End If
        End If
        If Grid.Item(2, Row).Value = "" Then
            If Not BlankFound Then
                Throw New Exception("No text entered in Col 3, Row " & Row + 1)
            End If
            If NumColumns = 3 Then
                'only 3 columns must be checked for this datagrid
                Return 2
            End If
        Else
            If BlankFound Then
                Throw New Exception("No text entered in Col 1, Row " & Row + 1)
            End If
        End If

        If NumColumns > 3 Then
            If Grid.Item(3, Row).Value = "" Then
                If Not BlankFound Then
                    Throw New Exception("No text entered in Col 4, Row " & Row + 1)
                End If
            Else
                If BlankFound Then
                    Throw New Exception("No text entered in Col 1, Row " & Row + 1)
                End If
            End If
            If NumColumns > 4 Then
                If Grid.Item(4, Row).Value = "" Then
                    If Not BlankFound Then
                        Throw New Exception("No text entered in Col 5, Row " & Row + 1)
                    End If
                    Return 2
                Else
                    If BlankFound Then
                        Throw New Exception("No text entered in Col 1, Row " & Row + 1)
                    End If
                End If
                If NumColumns > 5 Then
                    If Grid.Item(5, Row).Value = "" Then
                        If Not BlankFound Then
                            Throw New Exception("No text entered in Col 6, Row " & Row + 1)
                        End If
                        Return 2
                    Else
                        If BlankFound Then
                            Throw New Exception("No text entered in Col 1, Row " & Row + 1)
                        End If
                    End If
                    If NumColumns > 6 Then
                        If Grid.Item(6, Row).Value = "" Then
                            If Not BlankFound Then
                                Throw New Exception("No text entered in Col 7, Row " & Row + 1)
                            End If
                            Return 2
                        Else
                            If BlankFound Then
                                Throw New Exception("No text entered in Col 1, Row " & Row + 1)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'Now, check contents of entries
        For i = 0 To NumColumns - 1
            ' Runs only for rows that have data. Each cell must pass IsNumber, and the first
            ' failure reports its 1-based column and row.
            If Not IsNumber(Grid.Item(i, Row).Value) Then
                Throw New Exception("Invalid Text in Col " & i + 1 & ", Row " & Row + 1)
            End If
        Next i
        Return (0)
    End Function

    ''' <summary>
    ''' The grid is cleared before the units and rows of the newly selected fluid are loaded, so
    ''' rows from the previous fluid never remain.
    ''' </summary>
    Private Sub cboFluid_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFluid.SelectedIndexChanged
        Try
            Dim fld As Fluid = cboFluid.SelectedItem
            Clear_DGV()
            If fld IsNot Nothing Then
                LoadUnitBoxes(fld)
                ' Adds all rows in one call. The loop below then fills rows 0 to Count-1 by index.
                dgvFluidProps.Rows.Add(fld.fluidProps.Count)
                For i As Integer = 0 To fld.fluidProps.Count - 1
                    ' Values pass through Single before being shown as text. The column order
                    ' matches the order that getFPstrFromDGV writes back.
                    Dim temp As Single = fld.fluidProps(i).temp
                    Dim rho As Single = fld.fluidProps(i).rho
                    Dim cpValue As Single = fld.fluidProps(i).cp
                    Dim cvValue As Single = fld.fluidProps(i).cv
                    Dim kValue As Single = fld.fluidProps(i).k
                    Dim mu As Single = fld.fluidProps(i).mu
                    Dim betaValue As Single = fld.fluidProps(i).beta

                    dgvFluidProps.Item(0, i).Value = CStr(temp)
                    dgvFluidProps.Item(1, i).Value = CStr(rho)
                    dgvFluidProps.Item(2, i).Value = CStr(cpValue)
                    dgvFluidProps.Item(3, i).Value = CStr(cvValue)
                    dgvFluidProps.Item(4, i).Value = CStr(kValue)
                    dgvFluidProps.Item(5, i).Value = CStr(mu)
                    dgvFluidProps.Item(6, i).Value = CStr(betaValue)
                Next
                ' Fills in the gas constant the user would otherwise have to retype before
                ' applying a change.
                txtGasConst.Text = fld.gasConstant
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Clear_DGV()
        dgvFluidProps.Rows.Clear()
    End Sub

    ''' <summary>
    ''' This handler is wired only to rdbModify and reads rdbCreate.Checked to decide which panel to
    ''' show. Delete is offered only in modify mode.
    ''' </summary>
    Private Sub rdbModifyCreate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbModify.CheckedChanged
        Try
            If rdbCreate.Checked Then
                pnlCreate.Show()
                pnlModify.Hide()
                btnDelete.Hide()
            Else
                ' Moves the modify panel onto the create panel's position, so both modes appear in
                ' the same place.
                pnlModify.Left = pnlCreate.Left
                pnlCreate.Hide()
                pnlModify.Show()
                btnDelete.Show()
                ' Reloading the list picks up fluids created since the form opened and selects the
                ' first one.
                LoadFluids()
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            pastefromclipboardtodatagridview(dgvFluidProps)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the grid rows. The unit boxes, name and gas constant keep their values.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            dgvFluidProps.Rows.Clear()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim fld As Fluid = cboFluid.SelectedItem
            If fld IsNot Nothing Then
                ' After deletion the list is rebuilt, which selects the first remaining fluid and
                ' refreshes the grid for it.
                fld.Delete()
                LoadFluids()
            Else
                Throw New Exception("Please select a fluid in the box at the top")
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

End Class
