' Event handlers for a WPF ribbon user control that pass button clicks, focus losses and gallery
' selections on to the shared model (CMod, currDraw, appInfo), the dock manager and WinForms
' forms. Each handler wraps its work in Try/Catch and hands any exception to PrintErr with False
' and an empty string, so a failed action is reported instead of escaping the WPF event. Most
' docked panels are built new on every click; the solver and model parameter controls come from
' getters and are reused while their dock still exists. Values typed into ribbon text boxes go
' straight into CMod.modelVariables or appInfo, and appInfo changes are persisted through
' SaveAppInfo.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Ribbon

Partial Public Class ELBEVELRibbon
    Inherits System.Windows.Controls.UserControl

#Region "define variables"

#End Region

    Private Sub bkgrdimg_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles bkgrdimg.Click
        Try
            frmBackImage.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub showstartpage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnstartpage.Click
        Try
            ShowStartPage()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub showlibcomp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles showlibcomp.Click
        Try
            formSystemDisplay.ShowLibComps()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub fullmodel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles fullmodel.Click
        Try
            formSystemDisplay.ShowFullModelWindow()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub closextabs_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles closextabs.Click
        Try
            DockManager.CloseModelDocks(False)

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds an input file name from the model file name and runs it, using only the first load
    ''' case if there is one: with fName "pump" and a first load case named "hot", lcFName is
    ''' "pump_hot.inp"; with no load cases it is "pump.inp" and lc stays Nothing.
    ''' </summary>
    Private Sub ribbonrun_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ribbonrun.Click
        Try
            Dim fName As String = getFileNameWOextFromFileName(CMod.fileName)
            Dim lc As LoadCase = Nothing
            Dim lcFName As String = ""
            If CMod.loadCases.Count > 0 Then
                lc = CMod.loadCases(0)
                lcFName = fName & "_" & lc.name & ".inp"
            Else
                lcFName = fName & ".inp"
            End If
            ' lc is passed as Nothing when the model has no load cases, so the callee must accept
            ' that.
            CreateFNameInpAndRun(lcFName, lc, True, "", False, False, "")

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub slvrparam_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles slvrparam.Click
        Try
            ' The solver parameters control is fetched from a getter and reused. A dock is created
            ' only when it was never shown or its dock has been disposed; otherwise the control
            ' reloads its properties and the existing dock is shown again.
            Dim slrparamctl As ctlSolverParameters = GetSolverParamsControl()
            If slrparamctl.dck Is Nothing OrElse slrparamctl.dck.IsDisposed = True Then
                slrparamctl.dck = DockManager.ShowDockedCtl(slrparamctl, "Solver Parameters", GlbDocks.DockContentType.Other, Nothing)
            Else
                slrparamctl.LoadSolverProps()
                slrparamctl.dck.Show()
            End If

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub loadresults_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles loadresults.Click
        Try
            CMod.ReadResults(False)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub modellist_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles modellist.Click
        Try
            ' A new control is created on every click, so repeated clicks open several Model
            ' Listview docks.
            Dim newModelListview As New ctlModelListview
            DockManager.ShowDockedCtl(newModelListview, "Model Listview", GlbDocks.DockContentType.ModelListview, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached elsewhere, for example from XAML;
    ''' tree_Click_1 is the handler wired to tree.Click in this class.
    ''' </summary>
    Private Sub tree_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim newModelTree As New ctlModelTree
            DockManager.ShowDockedCtl(newModelTree, "Model Tree", GlbDocks.DockContentType.ModelTree, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub modmultipart_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles modmultipart.Click
        Try
            ' Does nothing when no parts are selected; the selected list is passed to the new
            ' control as it stands.
            If currDraw.lstPartsSelected.Count > 0 Then
                Dim modifyMultControl As New ctlModifyMult(currDraw.lstPartsSelected)
                Dim modifyDock As WeifenLuo.WinFormsUI.Docking.DockContent = DockManager.ShowDockedCtl(modifyMultControl, "Modify Multiple Parts", GlbDocks.DockContentType.Other, Nothing)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub save_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles save.Click

        Try
            formSystemDisplay.Save()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub saveAs_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles saveAs.Click
        Try
            formSystemDisplay.SaveAs()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub open_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles open.Click

        Try
            ' Acts only when the click originated on the split menu item itself; Click events that
            ' bubble up from its sub-items carry a different OriginalSource and are ignored here.
            If TypeOf (e.OriginalSource) Is RibbonApplicationSplitMenuItem Then
                formSystemDisplay.OpenModelPrompt()
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub


    Private Sub newModel_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles newModel.Click, newmodelsub.Click

        Try
            ' Marks the routed event handled so it stops bubbling. Because newModel and
            ' newmodelsub share this handler, this keeps one click from running it twice when one
            ' element is nested in the other.
            e.Handled = True
            formSystemDisplay.NewModelPrompt()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub newCplxPrt_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles newcomplex.Click
        Try
            e.Handled = True
            formSystemDisplay.NewComplexModelPrompt()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles close.Click
        Try
            formSystemDisplay.CloseCurrent(True)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub saveImg_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles saveImg.Click
        Try
            ' The dialog result is compared with the WinForms DialogResult. The image saved is the
            ' picture box's BackgroundImage, so if that is Nothing the Save call throws and
            ' PrintErr reports it.
            Dim savefd As SaveFileDialog = formSystemDisplay.SaveFileDialogImage
            If savefd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DrawWindowPicBox.BackgroundImage.Save(savefd.FileName)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub opnRecov_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles opnRecov.Click
        Try
            formSystemDisplay.OpenRecoveryPrompt()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub del_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles del.Click
        Try
            currDraw.DeleteSelected()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both LostKeyboardFocus and LostFocus, so it can fire twice for one focus change.
    ''' Writing the same value twice does no harm.
    ''' </summary>
    Private Sub gTolerance_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles gTolerance.LostKeyboardFocus, gTolerance.LostFocus
        Try
            ' In VB, comparing a String to Nothing with = also matches an empty string, so a
            ' cleared box is rejected. Text that cannot be converted for the assignment throws and
            ' goes to PrintErr.
            If gTolerance.Text = Nothing Then
                MsgBox("Please input a numeric value")
                Return
            End If
            CMod.modelVariables.GridTolerance = gTolerance.Text
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub pRad_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles pRad.LostKeyboardFocus, pRad.LostFocus
        Try
            If pRad.Text = Nothing Then
                MsgBox("Please input a numeric value")
                ' Puts the last stored radius back in the box so it does not stay empty.
                pRad.Text = appInfo.portRadius
                Return
            End If

            ' Compares the text with the stored radius in string form, so unchanged input does not
            ' redraw or save. This includes the second of the two focus events. Example:
            ' portRadius 2.5 and text "2.5" do nothing; text "3" stores the new value, redraws and
            ' saves.
            If pRad.Text <> CStr(appInfo.portRadius) Then
                appInfo.portRadius = pRad.Text
                ' The redraw is skipped when no drawing is open, but the new radius is still
                ' saved.
                If currDraw IsNot Nothing Then currDraw.draw_objects()
                SaveAppInfo()
            End If

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub sensors_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles sensors.Click
        Try
            Dim newSensorControl As New ctlSensors
            DockManager.ShowDockedCtl(newSensorControl, "Sensors", GlbDocks.DockContentType.Sensors, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub sensfxn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles sensfxn.Click
        Try
            formSystemDisplay.ShowSensorFunctions()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Like tree_Click, this has no Handles clause; advSearch.Click is wired to advSearch_Click_1.
    ''' </summary>
    Private Sub advSearch_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim new_ctlSearch As New ctlSearch
            DockManager.ShowDockedCtl(new_ctlSearch, "Seach", GlbDocks.DockContentType.Search, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Addsensbtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Addsensbtn.Click
        Try
            ' With nothing selected, the user is told and no sensors are added.
            If currDraw.lstPartsSelected.Count = 0 Then
                MsgBox("Please first select a part for which you would like to add a sensor.")
                Exit Sub
            End If

            For Each sp As Part In currDraw.lstPartsSelected
                ' Only FlowBar parts get a sensor; any other part type shows its own message, and
                ' the loop goes on with the remaining parts.
                Select Case sp.pType
                    Case PartTypeEnum.FlowBar
                        ' The name joins the part name and its global key, e.g. "bar1_42" for part
                        ' "bar1" with key 42.
                        Dim sname As String = getPartName(sp) & "_" & sp.GlobalKey ' generic sensor name
                        ' Creates a temperature sensor attached to the flow bar through its
                        ' GlobalKey rather than an object reference.
                        Dim s As New Sensor(sname, Sensor.SensorType.Temp, Sensor.SensorObjType.FlowBar, sp.GlobalKey, 1)
                        ' Nothing here checks for an existing sensor with the same name, so
                        ' clicking again adds another sensor for the same part.
                        CMod.sensors.Add(s) 'add to current model that contains the sensor
                    Case Else
                        MsgBox("Sensor Type not enabled for <" & sp.pType & ">")
                End Select
            Next sp
            ' Shown after the loop even when every selected part was of an unsupported type and
            ' nothing was added.
            MsgBox("Sensors added for selected parts")

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub


#Region "select ribbon elements"

    Private Sub tree_Click_1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles tree.Click
        Try
            Dim newModelTree As New ctlModelTree
            DockManager.ShowDockedCtl(newModelTree, "Model Tree", GlbDocks.DockContentType.ModelTree, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub advSearch_Click_1(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles advSearch.Click
        Try
            Dim new_ctlSearch As New ctlSearch
            DockManager.ShowDockedCtl(new_ctlSearch, "Search", GlbDocks.DockContentType.Search, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub showSpec_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles showSpec.Click
        Try
            ' Uses the shared color key control from GetColorKey rather than creating a new one.
            Dim ResultSpectrumControl As ctlColorKey = GetColorKey()
            ResultSpectrumControl.DisplayResultSpectrum()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub matl_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles matl.Click
        Try
            frmMaterial.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub


    Private Sub reloadPtsTree_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles reloadPtsTree.Click
        Try
            ClearParts()
            LoadParts()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

#End Region

#Region "Model Properties"

    ''' <summary>
    ''' LoadModelProps runs in both branches before the dock is shown, so a reused dock always shows
    ''' the current model values. The dock is recreated only when it is missing or disposed.
    ''' </summary>
    Private Sub openModelParamsForm()
        'open model properties dialog
        Dim modelPropsControl As ctlModelProps = GetModelPropsControl()
        If modelPropsControl.dck Is Nothing OrElse modelPropsControl.dck.IsDisposed = True Then
            modelPropsControl.LoadModelProps()
            modelPropsControl.dck = DockManager.ShowDockedCtl(modelPropsControl, "Model Parameters", GlbDocks.DockContentType.Other, Nothing)
        Else
            modelPropsControl.LoadModelProps()
            modelPropsControl.dck.Show()
        End If

    End Sub

    ''' <summary>
    ''' Changing the gallery unit first converts the ambient temperature text from the model's
    ''' current unit to the chosen one, and then switches the model unit. This order matters because
    ''' the old unit is read from AmbientUnit. Selecting the unit object already in use exits early.
    ''' </summary>
    Private Sub galUnits_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles galUnits.SelectionChanged

        Try
            Dim selUnit As Unit 'is ribbongallery
            selUnit = galUnits.SelectedItem
            If selUnit Is CMod.modelVariables.AmbientUnit Then Exit Sub
            With ambTemp
                Convert_Value_From_Unit_AtoB(.Text, CMod.modelVariables.AmbientUnit, selUnit)
            End With
            CMod.modelVariables.AmbientUnit = selUnit
            SetAmbUnitComboValues()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the ambient temperature dropdown in the model's current unit. The list is cleared
    ''' first so presets do not pile up after each unit change. Each Celsius preset in
    ''' AmbientTempCelsiusValues is passed through Get_Value_From_SI with that unit and stored as a
    ''' Single.
    ''' </summary>
    Private Sub SetAmbUnitComboValues()
        ambTemp.Items.Clear()

        Dim unt As Unit = CMod.modelVariables.AmbientUnit
        Dim ambTempC As Single
        Dim tempValueInOrigUnit As Single

        For ind As Integer = 0 To (AmbientTempCelsiusValues.Length - 1)
            ambTempC = AmbientTempCelsiusValues(ind)
            tempValueInOrigUnit = Get_Value_From_SI(ambTempC, unt)
            ambTemp.Items.Add(tempValueInOrigUnit)
        Next

    End Sub

#Region "time step"

    ''' <summary>
    ''' Public so code outside the ribbon can switch the view to variable time step: the stepper is
    ''' shown and the fixed-step combo box is hidden.
    ''' </summary>
    Public Sub SetVariableTimeStepChecked()
        stepper.Visibility = Windows.Visibility.Visible
        cboStep.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chkStep_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkStep.Click
        Try
            ' IsChecked is a nullable Boolean; = True is false for both False and Nothing, so an
            ' indeterminate box falls back to the fixed-step view.
            If chkStep.IsChecked = True Then
                SetVariableTimeStepChecked()
            Else
                stepper.Visibility = Windows.Visibility.Collapsed
                cboStep.Visibility = Windows.Visibility.Visible
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

#End Region

    Private Sub steadyState_Checked(sender As Object, e As RoutedEventArgs) Handles steadyState.Checked
        Try
            ' IsTransient is stored as a code: 2 here for steady state, 1 for transient. CMod is
            ' checked first because Checked can fire while the ribbon is loading, before a model
            ' exists.
            If CMod IsNot Nothing Then CMod.modelVariables.IsTransient = 2
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TransientState_Checked(sender As Object, e As RoutedEventArgs) Handles TransientState.Checked
        Try
            ' No CMod check here; if there is no model, the exception is reported through
            ' PrintErr.
            CMod.modelVariables.IsTransient = 1
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub timeEnd_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles timeEnd.LostFocus
        Try
            ' Same empty-text check as the grid tolerance; only LostFocus is handled for this box.
            If timeEnd.Text = Nothing Then
                MsgBox("Please input a numeric value")
                Return
            End If
            CMod.modelVariables.TimeEnd = timeEnd.Text
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub advRun_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles advRun.Click
        Try
            ' BringToFront raises the form when it is already open behind other windows.
            frmRun.Show()
            frmRun.BringToFront()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

#End Region

#Region "results"

    Private Sub dispResCont_Checked(sender As Object, e As RoutedEventArgs) Handles _
        dispResCont.Unchecked, dispResCont.Checked
        Try
            ' Handles both Checked and Unchecked. appInfo is written and saved only when the
            ' stored flag differs from the check box, which avoids needless saves.
            If appInfo.isDrawContour <> dispResCont.IsChecked Then
                appInfo.isDrawContour = dispResCont.IsChecked
                SaveAppInfo()
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub showSensGraph_Click(sender As Object, e As RoutedEventArgs) Handles showSensGraph.Click
        Try
            ' The control is created before the checks and is simply dropped when no results are
            ' loaded. Both results and results.resInter must be present before the graph can be
            ' docked.
            Dim SensorGraphControl As New ctlGraphSensor 'create new each time
            If CMod.results Is Nothing Then
                MsgBox("Please read results.")
                Return
            End If
            If CMod.results.resInter Is Nothing Then
                MsgBox("Please read results.")
                Return
            End If
            SensorGraphControl.SetResInter(CMod.results.resInter)
            ' Unlike the other panels, it is docked as Main content.
            DockManager.ShowDockedCtl(SensorGraphControl, "Sensor Graphs", GlbDocks.DockContentType.Main, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
#End Region

#Region "preferences"
    Private Sub prefs_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles prefs.Click
        Try
            frmLibraryLocations.Show()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub pr_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles prtValueCheck.Click
        Try
            frmPartValueRangeCheck.Show()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
#End Region

#Region "save/download parts"
    Private Sub createPrtSel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles createPrtSel.Click
        Try
            ' Works on the single partSelected, not the multi-selection list. Throwing sends the
            ' prompt through PrintErr instead of a MsgBox.
            Dim curPart As Part = currDraw.partSelected
            If curPart Is Nothing Then
                Throw New Exception("Please select part first")
            Else
                Dim savefd As SaveFileDialog = formSystemDisplay.SaveFileDialogPart
                Dim fName As String
                Dim newPartName As String
                If savefd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    fName = savefd.FileName
                    ' The new part type name comes from the part's type name, not from the chosen
                    ' file: type "Valve" gives "Valve-copy" whatever the file is called.
                    newPartName = curPart.DP_Type.name & "-copy"
                    formSystemDisplay.CreatePTypeFromPart(curPart, fName, newPartName)
                    MsgBox("Part Type <" & newPartName & "> created successfully as file <" & fName & ">")
                End If


            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub dwnldPrts_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles dwnldPrts.Click
        Try
            ' A new download control is docked on every click; nothing reuses an open one.
            DockManager.ShowDockedCtl(New ctlDownloadParts, "Download Parts", GlbDocks.DockContentType.Other, Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
#End Region

End Class
