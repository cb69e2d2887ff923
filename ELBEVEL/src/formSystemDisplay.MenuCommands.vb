' Menu-command handlers for the main display form: they create and initialise a complex component
' model, close the open model or part type, exit, open dialogs and docked panels, load results,
' and create new part-type files. The handlers share the form's state: CMod and CurrDCT for the
' open document, currDraw and DrawWindow for the canvas, appInfo, and the ribbon, which may be
' Nothing. Each click handler wraps its work in Try and passes any exception to PrintErr,
' including exceptions thrown on purpose for a missing selection or component. CloseCurrent and
' Set_MDI_Caption both branch on whether CurrDCT is a model or a part type.
' CreateComponentFromExisting builds on CreatePTypeFromPart: it copies the selected part's type to
' a new file, then rewrites that copy's properties.
Imports System.Drawing.Drawing2D
Imports System.text
Partial Public Class formSystemDisplay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a fresh model into a complex component saved at filename, then switches the GUI into
    ''' component mode with a cleared canvas, the model window shown, the ribbon expanded, the
    ''' caption updated and the file recorded as opened. The save runs before the mode switch, so
    ''' the file on disk already carries the component flag and definition.
    ''' </summary>
    Public Sub CreateComplexModelSaveAndInitialize(ByVal filename As String)
        'the new component will be saved
        'new componentmode
        'new draw window

        'first new
        NewModel()

        ' CloseCurrent tests this same value of 1 to decide whether to remove the complex part
        ' window keyed "0".
        CMod.modelVariables.IsComponent = 1
        ' An existing complex definition is kept; one is only created, named from filename, when
        ' none is present.
        If CMod.complexDefinition Is Nothing Then
            CMod.complexDefinition = BaseTypeCreator.Create_Complex(Util.getNameFromFileName(filename, False))
        End If
        SaveModel(filename, CMod)
        Util.SwitchComponentMode(True)
        currDraw.ClearDrawingWindow()

        ShowFullModelWindow()
        If CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
            CtlRibbon1.AdFloTestRibbon1.ShowModelTabs()
            CtlRibbon1.AdFloTestRibbon1.MaximizeRibbon()
        End If
        ' This call sits outside the Nothing check above, and any exception it raises, including a
        ' missing ribbon, is swallowed so the caption and the opened-model list are still updated.
        Try
            CtlRibbon1.AdFloTestRibbon1.loadValuesFromModel()
        Catch ex As Exception

        End Try

        Set_MDI_Caption()

        ' Uses CMod.fileName as stored on the model rather than the filename argument.
        appInfo.AddOpenedModel(CMod.fileName)


    End Sub

    ''' <summary>
    ''' Close the currently open model/DPT, update the appinfo and GUI, and show the start page if needed
    ''' </summary>
    ''' <param name="showStrtPage">Whether to show the start page after completely closing everything</param>
    ''' <returns>Whether the current modifying model was cleared completely</returns>
    ''' <remarks></remarks>
    Public Function CloseCurrent(ByVal showStrtPage As Boolean) As Boolean
        ' Returns False only when the save prompt is cancelled, and in that case nothing has been
        ' closed yet; every other path returns True.
        Dim mbr As MsgBoxResult
        Dim crntType As DynaPartType

        'first prompt the save of the model
        mbr = PromptSaveCmod()
        ' Cancel aborts before any state changes, so the caller can keep working with the current
        ' document.
        If mbr = MsgBoxResult.Cancel Then
            Return False
        End If

        'get model
        If Not CurrDCT Is Nothing AndAlso CurrDCT.IsModel Then

            If Not CMod Is Nothing Then
                CMod.CloseMethods()
            End If

        Else
            crntType = CurrDCT
            If Not crntType Is Nothing Then
                drawWindows.RemoveRegPrt("0")
            End If
        End If

        ' Model docks are closed while CurrDCT is still set, because the check below still reads
        ' it.
        DockManager.CloseModelDocks(True)

        ' A component model also has a complex part window keyed "0", which is removed here in
        ' addition to the model docks.
        If Not CurrDCT Is Nothing AndAlso CurrDCT.IsModel Then
            Dim cpt As Model
            cpt = CurrDCT
            If cpt.modelVariables.IsComponent = 1 Then
                drawWindows.RemoveCmplxPrt("0")
            End If
        End If

        ' With CurrDCT cleared, Set_MDI_Caption below shows only the base title and version.
        CurrDCT = Nothing
        If showStrtPage Then
            ShowStartPage()
        End If
        Set_MDI_Caption()

        If CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
            CtlRibbon1.AdFloTestRibbon1.MinimizeRibbon()
            CtlRibbon1.AdFloTestRibbon1.HideModelTabs()
        End If

        Return True
    End Function

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Try
            ' The Boolean result is ignored here; a cancelled save prompt simply leaves everything
            ' open.
            CloseCurrent(True)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Try
            Dim mbr As MsgBoxResult
            'first prompt the save of the model
            mbr = PromptSaveCmod()
            ' Cancel keeps the application running; any other answer reaches End, which terminates
            ' the process at once without further form closing.
            If mbr = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            End

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            MsgBox("Print functionality not implemented yet.")
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub SaveImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        Try
            With SaveFileDialogImage
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' If the picture box has no background image, the resulting exception is
                    ' reported through PrintErr.
                    DrawWindowPicBox.BackgroundImage.Save(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub SaveSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSetupToolStripMenuItem.Click
        Try
            SaveSetup()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub


    Private Sub TablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TablesToolStripMenuItem.Click
        Try
            ShowModelTables()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new ctlTable in Model mode on each call and hands it to DockManager under the
    ''' Tables content type.
    ''' </summary>
    Public Sub ShowModelTables()
        Dim myCtl As ctlTable
        myCtl = New ctlTable
        myCtl.tableMode = ctlTable.enmTableMode.Model
        DockManager.ShowDockedCtl(myCtl, "Tables", GlbDocks.DockContentType.Tables, Nothing)

    End Sub

    Private Sub LoadCasesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadCasesToolStripMenuItem.Click
        Try
            frmLoadCases.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModelToolStripMenuItem.Click
        Try
            ShowModelParameters()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Hosts a new ctlModel in a plain form that sizes itself to the control and scrolls if needed.
    ''' ShowDialog blocks until the user closes it, and Dispose then releases the form together with
    ''' the control it contains.
    ''' </summary>
    Public Sub ShowModelParameters()
        Dim ctlView As ctlModel
        ctlView = New ctlModel

        Dim frm As Form = New Form
        frm.Controls.Add(ctlView)
        frm.Text = "Model Properties"
        frm.AutoScroll = True
        frm.AutoSize = True
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub RunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunToolStripMenuItem.Click
        Try
            ' BringToFront puts the run form on top when it is already open behind other windows.
            frmRun.Show()
            frmRun.BringToFront()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub ShowResultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowResultsToolStripMenuItem.Click
        Try
            With OpenFileDialogResult
                ' The filter is reset before every showing, because this dialog is configured
                ' through ChangeOpenFilter rather than once.
                ChangeOpenFilter(OpenFileDialogResult, True, False, False, False, True, False, False, False, "", False, False)
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim fname As String
                    Dim res As Result
                    fname = .FileName

                    ' The results are read into a new Result and attached to CMod, replacing any
                    ' results attached earlier.
                    res = New Result
                    res.ReadResults(fname)
                    CMod.results = res
                    ' When no result mode has been chosen yet and the ribbon exists, the ribbon's
                    ' temperature radio and setResultMode take over. In every other case the Else
                    ' branch draws directly. For example, mode None with a ribbon goes through the
                    ' ribbon, while an existing Temperature mode only recomputes the spectrum (if
                    ' contours are on) and redraws.
                    If Result.ResultMode = EnumResultMode.None AndAlso CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                        CtlRibbon1.AdFloTestRibbon1.radioTemp.IsChecked = True
                        CtlRibbon1.AdFloTestRibbon1.setResultMode(EnumResultMode.Temperature)
                    Else
                        If Result.ResultMode = EnumResultMode.None Then Result.ResultMode = EnumResultMode.Temperature 'no ribbon to set it
                        If appInfo.isDrawContour Then
                            SetSpectrum()
                        End If
                        currDraw.draw_objects()
                    End If
                End If
            End With
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub DeleteSelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectedToolStripMenuItem.Click
        Try
            ' Deletion of the current selection is left entirely to the current draw window.
            currDraw.DeleteSelected()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each Create... handler follows the same pattern: a new part-type file is written at the
    ''' chosen path by BaseTypeCreator and then opened with OpenPartType. Nothing happens when the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub CreateFlowBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateFlowBarToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_FlowBar(.FileName, False)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same create-then-open pattern as the flow bar, for an end point.
    ''' </summary>
    Private Sub CreateEndPointToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateEndPointToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_Endpoint(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub CreateMidPointToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateMidPointToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_Midpoint(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub CreateFlowPortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateFlowPortToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_FlowPort(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub CreateThermalPortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateThermalPortToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_ThermalPort(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub CreateResistanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateResistanceToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_Resistance(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub CreateCapacitanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateCapacitanceToolStripMenuItem.Click
        Try
            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BaseTypeCreator.Create_Capacitance(.FileName)
                    OpenPartType(.FileName)
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub BackgroundImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackgroundImageToolStripMenuItem.Click
        Try
            frmBackImage.Show()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ReloadPartsTreeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReloadPartsTreeToolStripMenuItem.Click
        Try
            ' The parts list is cleared first so that LoadParts rebuilds it from an empty state
            ' instead of adding to it.
            ClearParts()
            LoadParts()

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ResetZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetZoomToolStripMenuItem.Click
        Try
            ' At scale 1 the picture box is sized to the model's canvas dimensions. For example, a
            ' 2000 by 1500 canvas gives a 2000 wide by 1500 high picture box before the resize
            ' panels are repositioned.
            currDraw.zoomScale = 1
            DrawWindow.picbox.Height = ModifyingModel.modelVariables.CanvasHeight
            DrawWindow.picbox.Width = ModifyingModel.modelVariables.CanvasWidth
            DrawWindow.PositionResizePanels(True, False)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub FluidsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FluidsToolStripMenuItem.Click
        Try
            frmFluid.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub MaterialsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaterialsToolStripMenuItem1.Click
        Try
            frmMaterial.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the window title from a fixed prefix and GetVersion. When a document is open, its
    ''' path is appended after five spaces: CMod.fileName for a model, or the part type's filePath
    ''' otherwise. With nothing open, the title ends after the version and a trailing space.
    ''' </summary>
    Public Sub Set_MDI_Caption()
        Dim dcPath As String

        Me.Text = "ELBEVEL ThermoFlo " & GetVersion() & " "

        If Not CurrDCT Is Nothing Then
            If CurrDCT.IsModel Then
                ' A model CurrDCT without CMod leaves the title at the base text.
                If Not CMod Is Nothing Then
                    dcPath = CMod.fileName
                    Me.Text = Me.Text & "     " & dcPath
                End If
            Else
                Dim crntDPT As DynaPartType = CurrDCT
                If Not crntDPT Is Nothing Then
                    dcPath = crntDPT.filePath
                    Me.Text = Me.Text & "     " & dcPath
                End If
            End If

        End If


    End Sub
    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        Try
            frmLibraryLocations.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub
    Private Sub TreeviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeviewToolStripMenuItem.Click
        Try
            Dim myCtl As ctlModelTree
            myCtl = New ctlModelTree
            ' A new model-tree control is created on each click and shown through DockManager like
            ' the tables panel.
            DockManager.ShowDockedCtl(myCtl, "Model Tree", GlbDocks.DockContentType.ModelTree, Nothing)

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreateComplexFromEFlowBarsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateComplexFromEFlowBarsToolStripMenuItem.Click
        Try
            ' Both checks throw the same message, which PrintErr then shows. The file dialog is
            ' only reached when a complex definition exists on CMod.
            If CMod Is Nothing Then
                Throw New Exception("Please open a complex component before calling this function")
            End If
            If CMod.complexDefinition Is Nothing Then
                Throw New Exception("Please open a complex component before calling this function")
            End If
            With OpenFileDialog1
                ChangeOpenFilter(OpenFileDialog1, True, True, False, False, False, False, False, False, "", False, False)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    CreateComplexFromEFlowBars(.FileName)

                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripMenuItem.Click
        Try
            Dim ctlView As ctlSearch
            ctlView = New ctlSearch
            DockManager.ShowDockedCtl(ctlView, "Search", GlbDocks.DockContentType.Search, Nothing)

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub DockPanel1_ActiveDocumentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DockPanel1.ActiveDocumentChanged
        Try
            ' Passing Nothing lets Util work out the draw window that belongs to the newly active
            ' document.
            Util.GetAndSetCurrentDrawWindow(Nothing)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Writes a copy of the part's type to fpath and returns the type to work with. For a model
    ''' link, the model itself is saved to fpath and returned unchanged, and name is not applied.
    ''' Otherwise the part type is saved, read back from fpath, and that instance gets the path, a
    ''' new id and the given name, has a line graphic reset, and is saved again.
    ''' </summary>
    Public Function CreatePTypeFromPart(ByVal prt As Part, ByVal fpath As String, ByVal name As String) As DynaComponentType
        Dim cpt As Model
        Dim crntDPT As DynaPartType

        'check if prt as model
        If TypeOf prt.partTypeLink Is Model Then
            cpt = prt.partTypeLink
            SaveModel(fpath, cpt)
            Return cpt
        Else
            'use "save as..."
            crntDPT = prt.DP_Type
            crntDPT.SaveToFile(fpath)
        End If

        'open current type
        Dim newDpt As DynaPartType
        ' The instance read back here, not prt.DP_Type, receives the new identity and is the one
        ' returned.
        newDpt = Part.DeserializeDynaComponentType(fpath, False)
        newDpt.filePath = fpath
        newDpt.id = newDpt.getNewID()
        newDpt.name = name
        If TypeOf newDpt.graphicRep Is Part.GraphicalLine Then
            Dim gLineRep As Part.GraphicalLine = newDpt.graphicRep
            ' A line graphic becomes a horizontal segment from x = -50 to x = 50 at y = 0, which
            ' is 100 units long and centred on the origin.
            gLineRep.x1Loc = -50
            gLineRep.x2Loc = 50
            gLineRep.y1Loc = 0
            gLineRep.y2Loc = 0
            ' Clears only the local variable; the graphic stays on newDpt.
            gLineRep = Nothing
        End If

        ' Saves a second time so that the file holds the new id, name and geometry, not just the
        ' copied data.
        newDpt.SaveToFile(fpath)

        Return newDpt
    End Function

    Private Sub LeaveAsIsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeaveAsIsToolStripMenuItem.Click
        Try
            Dim prt As Part
            prt = currDraw.partSelected
            If prt Is Nothing Then Throw New Exception("Please select part first")

            With SaveFileDialogPart
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim fpath As String
                    fpath = .FileName
                    Dim retName As String
                    ' The new name appends "-copy" to the selected part's type name, so "Pipe"
                    ' gives "Pipe-copy".
                    retName = prt.DP_Type.name & "-copy"
                    CreatePTypeFromPart(prt, fpath, retName)
                    MsgBox("Part Type <" & retName & "> created successfully as file <" & fpath & ">")
                End If
            End With

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected part's type to a new file, then folds user properties into solver
    ''' properties. If blnLeaveNonZeroUProps is False, every matching user value or evaluated value
    ''' is substituted. If it is True, a value is only substituted when it is a number equal to 0.
    ''' User properties that no solver property still references are then removed together with
    ''' their form controls, and the result is saved.
    ''' </summary>
    Private Sub CreateComponentFromExisting(ByVal blnLeaveNonZeroUProps As Boolean)
        Dim prt As Part
        prt = currDraw.partSelected
        If prt Is Nothing Then Throw New Exception("Please select part first")

        With SaveFileDialogPart
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fpath As String
                fpath = .FileName
                'create the part type first
                Dim newDpt As DynaComponentType
                newDpt = CreatePTypeFromPart(prt, fpath, prt.DP_Type.name & "-copy")

                '1) for all Uproperties of old part, set them as Sproperty
                Dim oldDpt As DynaPartType
                ' The type read from the new copy is the one modified from here on, despite the
                ' variable name.
                oldDpt = newDpt.GetDPT
                ' The False and True calls bracket the evaluation loop below, which uses
                ' getEvaluatedValue for this part.
                oldDpt.PreGetEvaluatedValue(False, prt)

                For Each sProp As SolverProp In oldDpt.solverProps
                    ' The "name" property is skipped in any letter case, and purely numeric
                    ' expressions need no substitution.
                    If sProp.name.ToLower = "name" Then Continue For
                    Dim sexpress As String
                    sexpress = sProp.expression
                    If (IsNumber(sexpress)) Then Continue For
                    Dim uPropFound As UserProp
                    ' A match requires the whole expression to equal a user property's name.
                    ' Example: expression "L" with user property L = "2.5". With the flag False,
                    ' the expression becomes "2.5" and takes L's unit. With the flag True, it is
                    ' left as is because 2.5 is not 0, and falls through to evaluation.
                    uPropFound = getUPropFromList(sProp.expression, oldDpt.userProps)
                    If Not uPropFound Is Nothing Then
                        If Not blnLeaveNonZeroUProps OrElse (IsNumber(uPropFound.value) AndAlso ConvertStringToSingle(uPropFound.value) = 0) Then
                            sProp.unitUsed = uPropFound.unitUsed
                            sProp.expression = uPropFound.value
                            Continue For
                        End If
                    End If
                    'didn't find, then try to evaluate the expression
                    Dim newExpress As String = ""
                    ' An evaluated result is only used if it is numeric or contains a "T#" table
                    ' reference. With the flag True, only a numeric zero passes, so a table result
                    ' is then never substituted.
                    newExpress = oldDpt.getEvaluatedValue(sProp.name, False, prt, sProp)
                    If IsNumber(newExpress) OrElse newExpress.Contains("T#") Then
                        If Not blnLeaveNonZeroUProps OrElse (IsNumber(newExpress) AndAlso ConvertStringToSingle(newExpress) = 0) Then
                            sProp.expression = newExpress
                        End If
                    End If
                Next
                oldDpt.PreGetEvaluatedValue(True, prt)

                Dim usedProp As New List(Of UserProp)
                For Each uProp As UserProp In oldDpt.userProps
                    'check if the uProp is table or is evaluatable into a number right away (only if blnLeaveNonZeroUProps is true)
                    If IsNumber(uProp.value) OrElse (uProp.value.Contains("T#")) AndAlso _
                    (Not blnLeaveNonZeroUProps OrElse (IsNumber(uProp.value) AndAlso ConvertStringToSingle(uProp.value) = 0)) Then

                        'if it is evaluated into a number, then don't consider it (remove it from form as well)
                        Dim usedFound As Boolean = False
                        ' The usage test is a substring match, so a name such as "L" also counts
                        ' as used by an expression like "LEN".
                        For Each sprop As SolverProp In oldDpt.solverProps
                            If sprop.expression.Contains(uProp.name) Then
                                usedFound = True
                            End If
                        Next
                        If Not usedFound Then
                            'remove the uprop from the form if unused and includes table and is 0
                            usedProp.Add(uProp)
                        End If

                    Else 'if not containing table or number, try to evaluate
                        ' Non-numeric, non-table values are evaluated for this part and replaced
                        ' only when the result is a number; otherwise the expression text is kept.
                        Dim newnum As String = EvaluateExpression(uProp.value, prt, False, New List(Of String))
                        If IsNumber(newnum) Then
                            uProp.value = newnum
                        End If
                    End If
                Next

                For Each uprop As UserProp In oldDpt.userProps
                    If uprop.value.Contains("T#") Then
                        ' Tables referenced by "T#" values are attached to the new type, so the
                        ' saved file can resolve them; a table already in the list is not added
                        ' twice.
                        Dim trylisttables As List(Of Table) = getTablesFromExpression(uprop.value, prt)
                        For Each t As Table In trylisttables
                            'need to add it to the part type
                            If Not oldDpt.tables.Contains(t) Then
                                oldDpt.tables.Add(t)
                            End If
                        Next
                    End If
                Next

                '2) remove the userprops for all the entries in usedProp
                Dim prtf As PartControl
                ' For each unused user property, the first form control whose partAttribute equals
                ' its name is found before the property is removed, and that control is then
                ' removed too.
                For i As Integer = usedProp.Count - 1 To 0 Step -1
                    Dim usd As UserProp
                    usd = usedProp(i)
                    prtf = Nothing
                    For Each pf As PartControl In oldDpt.adsimForm.partControls
                        If pf.partAttribute = usd.name Then
                            prtf = pf
                            Exit For
                        End If
                    Next
                    oldDpt.removeUProp(usd)
                    If prtf Is Nothing = False Then
                        oldDpt.adsimForm.partControls.Remove(prtf)
                    End If
                Next

                Dim modelToSave As Model = Nothing
                ' Only a model copy is passed to SaveSetup; for a plain part type, Nothing is
                ' passed.
                If newDpt.IsModel Then modelToSave = newDpt
                'save again
                oldDpt.SaveSetup(modelToSave)

                MsgBox("Part Type <" & oldDpt.name & "> create successfully as file <" & fpath & ">")

            End If
        End With
    End Sub

    Private Sub UserPropsToSolverPropsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserPropsToSolverPropsToolStripMenuItem.Click
        Try
            ' False substitutes every resolvable user property, whatever its value.
            CreateComponentFromExisting(False)

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub NonZeroUpropsToSpropsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NonZeroUpropsToSpropsToolStripMenuItem.Click
        Try
            ' True substitutes only values that are numbers equal to 0.
            CreateComponentFromExisting(True)

        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub WizardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardToolStripMenuItem.Click
        Try
            formWizardPart.Show()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CreateDefaultPartsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateDefaultPartsToolStripMenuItem.Click
        Try
            CreateDefaultParts()
            ' The parts list is cleared and reloaded after the default parts are created, so they
            ' appear in it.
            ClearParts()
            LoadParts()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub
End Class
