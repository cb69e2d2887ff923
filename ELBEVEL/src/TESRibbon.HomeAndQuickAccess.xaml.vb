' Code-behind for the ribbon's home tab and quick-access toolbar. loadGlobals copies shared
' settings from GlbApplication.appInfo and GlbInterfaceSetup.iSetup into the ribbon's unit
' galleries, check boxes and preference boxes. Nearly every click handler forwards to a shared
' object: the current drawing (currDraw), the undo stack, the run routine or the dock manager.
' Each of those handlers wraps its work in Try/Catch and passes any exception to
' GlbUtility.Util.PrintErr, so a failure is reported instead of escaping the WPF event. The
' result-mode buttons all go through setResultMode, which stores the mode globally and then
' redraws the model.
Imports TES.GlbResults
Imports System.Windows.Input
Imports System.Windows.Controls.Ribbon.RibbonGallery
Imports TES.GlbDocks

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

    Public Sub loadGlobals()
        ' The port radius box is filled from the application settings when the ribbon is loaded;
        ' nothing here writes the value back.
        pRad.Text = GlbApplication.appInfo.portRadius

        'Recent Files
        AddRecentToMenu()

        'Fill units
        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.temperatureUnits
            ' Temperature units fill two lists, catUnits and tempCatUnit. The gallery selection is
            ' found by comparing unit names, not object references, so the stored unit does not
            ' need to be the same instance as the list item. If no result unit is stored, nothing
            ' is selected.
            catUnits.Items.Add(u)
            tempCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resTempUnit IsNot Nothing AndAlso GlbApplication.appInfo.resTempUnit.name = u.name Then
                tempGalUnit.SelectedItem = u
            End If
        Next

        ' Pressure, velocity, volumetric flow and mass flow use the same pattern: fill the
        ' category list, then select the entry whose name matches the stored result unit.
        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.pressureUnits
            presCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resPresUnit IsNot Nothing AndAlso GlbApplication.appInfo.resPresUnit.name = u.name Then
                presGalUnit.SelectedItem = u
            End If
        Next

        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.velocityUnits
            velCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resVelUnit IsNot Nothing AndAlso GlbApplication.appInfo.resVelUnit.name = u.name Then
                velGalUnit.SelectedItem = u
            End If
        Next

        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.volumetricFlowRateUnits
            flowCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resFlowRateUnit IsNot Nothing AndAlso GlbApplication.appInfo.resFlowRateUnit.name = u.name Then
                flowGalUnit.SelectedItem = u
            End If
        Next

        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.massFlowRateUnits
            MFloCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resMassFlowRateUnit IsNot Nothing AndAlso GlbApplication.appInfo.resMassFlowRateUnit.name = u.name Then
                MFloGalUnit.SelectedItem = u
            End If
        Next

        ' The enthalpy flow rate unit is chosen from the power units list, because an enthalpy
        ' flow is an energy per unit time.
        For Each u As GlbUnit.Unit In GlbInterfaceSetup.iSetup.units.powerUnits
            EFloCatUnit.Items.Add(u)
            If GlbApplication.appInfo.resEnthalpyFlowRateUnit IsNot Nothing AndAlso GlbApplication.appInfo.resEnthalpyFlowRateUnit.name = u.name Then
                EFloGalUnit.SelectedItem = u
            End If
        Next

        'Set to model options
        saveUndoFiles.IsChecked = GlbApplication.appInfo.isUndoSaved
        ' These check boxes only mirror the stored drawing flags at load time. Changing them does
        ' not go through this method.
        dispResCont.IsChecked = GlbApplication.appInfo.isDrawContour
        dispPartKeys.IsChecked = GlbApplication.appInfo.isDrawPartKeys
        dispPartNames.IsChecked = GlbApplication.appInfo.isDrawPartNames
        dispPortArrows.IsChecked = GlbApplication.appInfo.isDrawPortArrows
        dispResZigZag.IsChecked = GlbApplication.appInfo.isDrawResistZigZag

        'Preferences bar
        cboIVAxisTextSize.Text = GlbApplication.appInfo.graphPrefs.ivAxisTextSize
        ' Graph preferences are written into the combo boxes as text, so a stored value that is
        ' not among a combo's items still appears as typed text.
        cboIVAxisTextAngle.Text = GlbApplication.appInfo.graphPrefs.ivAxisTextAngle
        cboLegendTextSize.Text = GlbApplication.appInfo.graphPrefs.legendTextSize
        isHoriz.IsChecked = GlbApplication.appInfo.graphPrefs.isBarHorizontal
    End Sub

    Public Sub AddRecentToMenu()
        ' Routes OpenRecentCommand to MyCustomCommand.OpenRecent on this control, so the menu
        ' items created below have a handler to invoke.
        Dim openrecentCmdBind As CommandBinding
        Dim openrecentext As New ExecutedRoutedEventHandler(AddressOf MyCustomCommand.OpenRecent)
        openrecentCmdBind = New CommandBinding(MyCustomCommand.OpenRecentCommand, openrecentext)
        Me.CommandBindings.Add(openrecentCmdBind)

        ' add opened models to the application menu
        open.Items.Clear()
        ' Each stored model becomes one menu item. The header shows the name produced by
        ' getNameFromFileName, while Tag keeps the original string from openedModels.
        For Each model In GlbApplication.appInfo.openedModels
            Dim rmi As New System.Windows.Controls.Ribbon.RibbonApplicationMenuItem
            Dim FileName As String = GlbUtility.Util.getNameFromFileName(model, False)
            rmi.Header = FileName
            rmi.Tag = model
            rmi.Command = MyCustomCommand.OpenRecentCommand
            Me.open.Items.Add(rmi)
        Next
    End Sub

    Public Sub HackForMinimize()
        pRad.Focus()
    End Sub

    ''' <summary>
    ''' Uses the sender's Text as the file to open and passes it to formSystemDisplay.OpenFile with
    ''' True. A failed cast or a failed open is reported through PrintErr.
    ''' </summary>
    Public Sub OpenRecent(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs) 'open recently opened project
        Try
            Dim TDI As String = DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Text
            formSystemDisplay.OpenFile(TDI, True)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Public Sub ShowStartPage()
        ' Each call creates a new start page control and shows it as main dock content.
        DockManager.ShowDockedCtl(New ctlStartPage(), "Start Page", DockContentType.Main, Nothing)
    End Sub

    Public Sub ShowModelTables()
        ' A new table control is created on every call and set to model mode before it is shown,
        ' so the control is already in that mode when it is docked.
        Dim ctl As New ctlTable()
        ctl.tableMode = ctlTable.enmTableMode.Model
        Dim dck As WeifenLuo.WinFormsUI.Docking.DockContent = DockManager.ShowDockedCtl(ctl, "Tables", DockContentType.Tables, Nothing)
    End Sub

    Private Sub RibbonButton3_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnFit.Click
        Try
            ' Fit, zoom in and zoom out act on whichever drawing GlbDraw.currDraw refers to at the
            ' moment of the click.
            GlbDraw.currDraw.FitZoom()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub RibbonButton3_Click_1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnZoomIn.Click
        Try
            GlbDraw.currDraw.ZoomIn()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnZoomOut.Click
        Try
            GlbDraw.currDraw.ZoomOut()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    'ribbon undo
    Private Sub RibbonSplitButton1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RibbonSplitButton1.Click
        Try
            ' Undo steps back exactly one serial step. Redo takes no count.
            GlbUndo.undo.UndoWithSerial(1)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    'ribbon redo
    Private Sub RibbonSplitButton2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RibbonSplitButton2.Click
        Try
            GlbUndo.undo.RedoWithSerial()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRun.Click
        Try
            ' Builds the solver input name from the model file name without its extension. For
            ' example, if that call returns "pump" and the first load case is named "Hot", the
            ' name is "pump_Hot.inp"; with no load cases it is "pump.inp" and lc stays Nothing.
            ' Only the first load case is ever run from this button.
            Dim mainFileName As String = GlbUtility.Util.getFileNameWOextFromFileName(CMod.fileName)
            Dim lc As GlbVariation.LoadCase = Nothing
            Dim fNameInp As String = ""
            If CMod.loadCases.Count > 0 Then
                lc = CMod.loadCases(0)
                fNameInp = mainFileName & "_" & lc.name & ".inp"
            Else
                fNameInp = mainFileName & ".inp"
            End If
            GlbRun.CreateFNameInpAndRun(fNameInp, lc, True, "", False, False, "")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub connect_btn_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles connect_btn.Checked
        Try
            ' With no model loaded the toggle does nothing.
            If CMod Is Nothing Then Return
            Dim isChecked As Boolean = False
            ' IsChecked is a nullable Boolean, so comparing it to True maps both False and Nothing
            ' to False.
            If connect_btn.IsChecked = True Then
                isChecked = True
            End If
            ' Connection mode and pipe-move mode are always set to opposite values, so turning one
            ' on turns the other off.
            currDraw.changeConnectionMode(isChecked)
            currDraw.changeMovePipesMode(Not isChecked)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub move_btn_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles move_btn.Checked
        Try
            Dim isChecked As Boolean = False
            ' This mirrors connect_btn_Checked but has no model check before it calls currDraw.
            If move_btn.IsChecked = True Then
                isChecked = True
            End If
            currDraw.changeMovePipesMode(isChecked)
            currDraw.changeConnectionMode(Not isChecked)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub resGal_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles resGal.SelectionChanged
        Try
            ' A Nothing selection leaves the previous default unchanged.
            If resGal.SelectedItem Is Nothing Then Return
            ' A part prototype stores its id as the default resistance. Any other kind of item
            ' clears the default to an empty string.
            If TypeOf resGal.SelectedItem Is GlbParts.DynaComponentTypeProtoType Then
                GlbInterfaceSetup.iSetup.defaultRes = CType(resGal.SelectedItem, GlbParts.DynaComponentTypeProtoType).id
            Else
                GlbInterfaceSetup.iSetup.defaultRes = ""
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub pipeGal_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles pipeGal.SelectionChanged
        Try
            If pipeGal.SelectedItem Is Nothing Then Return
            ' Same rule as the resistance gallery, applied to the default pipe type.
            If TypeOf pipeGal.SelectedItem Is GlbParts.DynaComponentTypeProtoType Then
                GlbInterfaceSetup.iSetup.defaultPipe = CType(pipeGal.SelectedItem, GlbParts.DynaComponentTypeProtoType).id
            Else
                GlbInterfaceSetup.iSetup.defaultPipe = ""
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

#Region "Results"

    Public Sub setResultMode(ByVal resMode As GlbResults.EnumResultMode)
        ' The mode is stored globally even when no model is open; the display steps below run only
        ' when a model exists.
        GlbResults.Result.ResultMode = resMode
        If CMod IsNot Nothing Then
            If resMode = GlbResults.EnumResultMode.None Then
                ' Choosing None closes the color key's dock if one is shown.
                Dim ck As ctlColorKey = GetColorKey()
                If ck.dck IsNot Nothing Then ck.dck.Close()
            Else
                ' Any other mode rebuilds the color spectrum only when contour drawing is enabled,
                ' and the model is redrawn in both cases.
                If GlbApplication.appInfo.isDrawContour Then GlbResults.SetSpectrum()
            End If
            currDraw.draw_objects()
        End If
    End Sub

    ''' <summary>
    ''' Each result handler is shared by two controls, a result button and a radio button, and only
    ''' maps its click to one EnumResultMode value.
    ''' </summary>
    Private Sub radioNone_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultNone.Click, radioNone.Click
        Try
            setResultMode(GlbResults.EnumResultMode.None)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioTemp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultTemp.Click, radioTemp.Click
        Try
            setResultMode(GlbResults.EnumResultMode.Temperature)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioPres_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultPres.Click, radioPres.Click
        Try
            setResultMode(GlbResults.EnumResultMode.Pressure)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioVel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultVel.Click, radioVel.Click
        Try
            setResultMode(GlbResults.EnumResultMode.Velocity)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioFlow_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultFlow.Click, radioFlow.Click
        Try
            setResultMode(GlbResults.EnumResultMode.FlowRate)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioMFlo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultMFlo.Click, radioMFlo.Click
        Try
            setResultMode(GlbResults.EnumResultMode.MassFlowRate)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub radioEFlo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles resultEFlo.Click, radioEFlo.Click
        Try
            setResultMode(GlbResults.EnumResultMode.EnthFlowRate)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Public Sub UpdateCboResMode()
        ' Each tooltip shows the current result unit's ToString. None of the six units is checked
        ' for Nothing here, so all of them must be set before this method is called.
        radioTemp.ToolTip = GlbApplication.appInfo.resTempUnit.ToString()
        radioPres.ToolTip = GlbApplication.appInfo.resPresUnit.ToString
        radioVel.ToolTip = GlbApplication.appInfo.resVelUnit.ToString
        radioFlow.ToolTip = GlbApplication.appInfo.resFlowRateUnit.ToString
        radioMFlo.ToolTip = GlbApplication.appInfo.resMassFlowRateUnit.ToString
        radioEFlo.ToolTip = GlbApplication.appInfo.resEnthalpyFlowRateUnit.ToString
    End Sub

#End Region

#Region "Quick Access Buttons"

    Private Sub qwkSave_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles qwkSave.Click
        Try
            ' Quick-access buttons repeat the ribbon actions: save, undo one step, redo and run.
            formSystemDisplay.Save()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub qwkUndo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles qwkUndo.Click
        Try
            GlbUndo.undo.UndoWithSerial(1)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub qwkRedo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles qwkRedo.Click
        Try
            GlbUndo.undo.RedoWithSerial()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub qwkRun_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles qwkRun.Click
        Try
            ' Same name building as btnRun_Click. For example, with "pump" and a first load case
            ' "Cold", the file is "pump_Cold.inp".
            Dim mainFileName As String = GlbUtility.Util.getFileNameWOextFromFileName(CMod.fileName)
            Dim lc As GlbVariation.LoadCase = Nothing
            Dim fNameInp As String = ""
            If CMod.loadCases.Count > 0 Then
                lc = CMod.loadCases(0)
                fNameInp = mainFileName & "_" & lc.name & ".inp"
            Else
                fNameInp = mainFileName & ".inp"
            End If
            GlbRun.CreateFNameInpAndRun(fNameInp, lc, True, "", False, False, "")
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub modelParam_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            ' The properties control comes from GetModelPropsControl and its dock is kept in
            ' ctl.dck. If that dock is missing or disposed, a new one is created and stored;
            ' otherwise the existing dock is shown again. The properties are reloaded in both
            ' branches.
            Dim ctl As ctlModelProps = GetModelPropsControl()
            If ctl.dck Is Nothing OrElse ctl.dck.IsDisposed Then
                ctl.LoadModelProps()
                ctl.dck = DockManager.ShowDockedCtl(ctl, "Model Parameters", DockContentType.Other, Nothing)
            Else
                ctl.LoadModelProps()
                ctl.dck.Show()
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub addTaskbtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles addTaskbtn.Click
        Try
            'Show New Task Form
            GlbTasks.ShowTask(Nothing)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub fxnConsBtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles fxnConsBtn.Click
        Try
            ' Shows the frmLoadCases form.
            frmLoadCases.Show()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Tablebtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Tablebtn.Click
        Try
            ' The tables button reuses ShowModelTables, so each click opens a new table control.
            ShowModelTables()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Showtaskbtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Showtaskbtn.Click
        Try
            GlbTasks.ShowTasks()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Resetzoom_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Resetzoom.Click
        Try
            ' These quick-access zoom buttons call currDraw directly, the same drawing that the
            ' ribbon's zoom buttons reach through GlbDraw.currDraw.
            currDraw.ResetZoom()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub zoomout_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles zoomout.Click
        Try
            currDraw.ZoomOut()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub zoomin_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles zoomin.Click
        Try
            currDraw.ZoomIn()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub alignleft_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles alignleft.Click
        Try
            ' Two passes are needed: the first finds the smallest xLoc among selected parts drawn
            ' as icons, and the second moves them all to it. For example, xLoc values 40, 25 and
            ' 70 all become 25. Parts with any other graphic representation are skipped in both
            ' passes. If none qualify, minX stays Integer.MaxValue, but nothing is moved.
            Dim minX As Integer = Integer.MaxValue
            Dim eachPart As Part
            For Each eachPart In currDraw.lstPartsSelected
                If TypeOf (eachPart.graphicRep) Is Part.GraphicalIcon Then
                    With DirectCast(eachPart.graphicRep, Part.GraphicalIcon)
                        minX = Math.Min(minX, .xLoc)
                    End With
                End If
            Next eachPart
            For Each eachPart In currDraw.lstPartsSelected
                If TypeOf (eachPart.graphicRep) Is Part.GraphicalIcon Then
                    With DirectCast(eachPart.graphicRep, Part.GraphicalIcon)
                        .xLoc = minX
                        ' Connection point positions are recalculated after each move so that
                        ' attached connections follow the icon.
                        eachPart.setCnxPtReals()
                    End With
                End If
            Next eachPart
            currDraw.draw_objects()
            ' The change is recorded through DoCmd under a descriptive label after the redraw.
            GlbUtility.Util.DoCmd("Align Lefts of Selected Parts", True)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub aligntop_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles aligntop.Click
        Try
            ' Same two-pass scheme as the left alignment, using yLoc. For example, yLoc values 10,
            ' 60 and 35 all become 10.
            Dim minY As Integer = Integer.MaxValue
            Dim eachPart As Part
            For Each eachPart In currDraw.lstPartsSelected
                If TypeOf (eachPart.graphicRep) Is Part.GraphicalIcon Then
                    With DirectCast(eachPart.graphicRep, Part.GraphicalIcon)
                        minY = Math.Min(minY, .yLoc)
                    End With
                End If
            Next eachPart
            For Each eachPart In currDraw.lstPartsSelected
                If TypeOf (eachPart.graphicRep) Is Part.GraphicalIcon Then
                    With DirectCast(eachPart.graphicRep, Part.GraphicalIcon)
                        .yLoc = minY
                        ' Connection points must be recalculated here too, or attached connections
                        ' stay at the old height.
                        eachPart.setCnxPtReals()
                    End With
                End If
            Next eachPart
            currDraw.draw_objects()
            ' Recorded through DoCmd like the left alignment.
            GlbUtility.Util.DoCmd("Align Tops of Selected Parts", True)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ftscreen_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ftscreen.Click
        Try
            ' Fit-to-screen and fit-to-model are separate drawing calls: FitZoom here and
            ' FitToModel below.
            currDraw.FitZoom()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ftmodel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ftmodel.Click
        Try
            currDraw.FitToModel()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


#End Region

End Class
