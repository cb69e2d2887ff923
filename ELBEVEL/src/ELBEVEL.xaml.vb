' Code-behind for the main ribbon. Most handlers copy a control's value into the shared
' GlbApplication.appInfo settings and call SaveAppInfo at once, so each change is persisted on its
' own, or they write to the open model in GlbMain.CMod. Other handlers open docked views, help
' pages or file dialogs, and one of them builds a complex part from an external model through a
' converter executable. Ribbon minimize and maximize work through the shared
' ADFloRibbon.isTESMinimize flag, which is set around changes made in code so that the btnMinimize
' handler ignores them. Every event handler catches exceptions and passes them to PrintErr, so a
' failed conversion or a missing model shows up there and is never thrown to the caller.
Option Strict Off
Option Explicit On

Imports ZedGraph
Imports System.IO
Imports System.Runtime.InteropServices
Imports ELBEVELParentProject
Imports Microsoft.Office.Interop
Imports System.Windows.Forms


Partial Public Class ELBEVELRibbon
  Inherits System.Windows.Controls.UserControl

#Region "ELBEVEL Ribbon"

  ''' <summary>
  ''' Handles both Checked and Unchecked, so one handler keeps the stored undo preference and the
  ''' undo engine in line with the check box.
  ''' </summary>
  Private Sub saveUndoFiles_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles saveUndoFiles.Checked, saveUndoFiles.Unchecked
    Try
      ' Acts only when the check box differs from the stored value, so raising the event again
      ' with the same state neither toggles undo nor rewrites the settings file.
      If GlbApplication.appInfo.isUndoSaved <> saveUndoFiles.IsChecked Then
        ' The flag is stored before undo is enabled or disabled and saved last, so the saved
        ' settings always match the state just applied.
        GlbApplication.appInfo.isUndoSaved = saveUndoFiles.IsChecked
        If GlbApplication.appInfo.isUndoSaved = True Then
          GlbUndo.undo.EnableUndo()
        Else
          GlbUndo.undo.DisableUndo()
        End If

        GlbApplication.SaveAppInfo()
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Bar orientation uses separate Checked and Unchecked handlers. Each one writes a fixed value
  ''' and saves, with no check against the current value.
  ''' </summary>
  Private Sub isHoriz_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles isHoriz.Checked
    Try
      GlbApplication.appInfo.graphPrefs.isBarHorizontal = True
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub isHoriz_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles isHoriz.Unchecked
    Try
      GlbApplication.appInfo.graphPrefs.isBarHorizontal = False
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The unit galleries below all follow the same pattern: cast the selected item to GlbUnit.Unit,
  ''' store it as the result unit for one quantity and save at once.
  ''' </summary>
  Private Sub tempGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles tempGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resTempUnit = CType(tempGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub presGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles presGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resPresUnit = CType(presGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try

  End Sub

  Private Sub velGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles velGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resVelUnit = CType(velGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub flowGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles flowGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resFlowRateUnit = CType(flowGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub MFloGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles MFloGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resMassFlowRateUnit = CType(MFloGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub EFloGalUnit_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Object)) Handles EFloGalUnit.SelectionChanged
    Try
      GlbApplication.appInfo.resEnthalpyFlowRateUnit = CType(EFloGalUnit.SelectedItem, GlbUnit.Unit)
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The stepper button and Params both open the same model parameters form.
  ''' </summary>
  Private Sub stepper_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles stepper.Click
    Try
      openModelParamsForm()

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub Params_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Params.Click
    Try
      openModelParamsForm()

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' With Option Strict Off, comparing a String to Nothing also matches an empty string, so a
  ''' cleared box shows the prompt. Non-numeric text such as "abc" makes CSng throw, and PrintErr
  ''' reports it.
  ''' </summary>
  Private Sub ambTemp_LostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles ambTemp.LostKeyboardFocus
    Try
      If ambTemp.Text = Nothing Then
        MsgBox("Please input a numeric value")
      Else
        ' The ambient value goes to the open model's variables, not to appInfo, so nothing is
        ' saved here. If no model is open, the resulting exception is caught.
        GlbMain.CMod.modelVariables.Ambient = CSng(ambTemp.Text)
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Reached when an item is picked from the list. Only a ComboBoxItem whose content is numeric is
  ''' used, and anything else is ignored silently.
  ''' </summary>
  Private Sub cboStep_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboStep.SelectionChanged
    Try
      If Not cboStep.SelectedValue Is Nothing Then
        If IsNumeric(CType(cboStep.SelectedValue, System.Windows.Controls.ComboBoxItem).Content) Then
          GlbMain.CMod.modelVariables.TimeStep = CSng(CType(cboStep.SelectedValue, System.Windows.Controls.ComboBoxItem).Content)
        End If
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Reached for typed text. CSng parses it directly, so "0.5" gives 0.5, while an empty or
  ''' non-numeric entry throws and leaves the time step as it was.
  ''' </summary>
  Private Sub cboStep_LostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles cboStep.LostKeyboardFocus
    Try
      GlbMain.CMod.modelVariables.TimeStep = CSng(cboStep.Text)

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub


  ''' <summary>
  ''' Picking from the list goes through IsNumeric and then CInt, which rounds to even: a content of
  ''' "12.5" stores 12 and "13.5" stores 14.
  ''' </summary>
  Private Sub cboIVAxisTextSize_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboIVAxisTextSize.SelectionChanged
    Try

      If Not cboIVAxisTextSize.SelectedValue Is Nothing Then
        If IsNumeric(CType(cboIVAxisTextSize.SelectedValue, System.Windows.Controls.ComboBoxItem).Content) Then
          GlbApplication.appInfo.graphPrefs.ivAxisTextSize = CInt(CType(cboIVAxisTextSize.SelectedValue, System.Windows.Controls.ComboBoxItem).Content)
          GlbApplication.SaveAppInfo()
        End If
      End If

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The typed text is assigned to the integer preference through an implicit conversion allowed by
  ''' Option Strict Off. Non-numeric text throws before SaveAppInfo, so nothing is saved.
  ''' </summary>
  Private Sub cboIVAxisTextSize_LostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles cboIVAxisTextSize.LostKeyboardFocus
    Try
      GlbApplication.appInfo.graphPrefs.ivAxisTextSize = cboIVAxisTextSize.Text
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Same list path as the axis text size, applied to the axis label angle.
  ''' </summary>
  Private Sub cboIVAxisTextAngle_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboIVAxisTextAngle.SelectionChanged
    Try
      If Not cboIVAxisTextAngle.SelectedValue Is Nothing Then
        If IsNumeric(CType(cboIVAxisTextAngle.SelectedValue, System.Windows.Controls.ComboBoxItem).Content) Then
          GlbApplication.appInfo.graphPrefs.ivAxisTextAngle = CInt(CType(cboIVAxisTextAngle.SelectedValue, System.Windows.Controls.ComboBoxItem).Content)
          GlbApplication.SaveAppInfo()
        End If

      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The typed angle text is converted implicitly. A failed conversion skips the save.
  ''' </summary>
  Private Sub cboIVAxisTextAngle_LostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles cboIVAxisTextAngle.LostKeyboardFocus
    Try
      GlbApplication.appInfo.graphPrefs.ivAxisTextAngle = cboIVAxisTextAngle.Text
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Same list path again, applied to the legend text size.
  ''' </summary>
  Private Sub cboLegendTextSize_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboLegendTextSize.SelectionChanged
    Try
      If Not cboLegendTextSize.SelectedValue Is Nothing Then
        If (IsNumeric(CType(cboLegendTextSize.SelectedValue, System.Windows.Controls.ComboBoxItem).Content) = True) Then
          GlbApplication.appInfo.graphPrefs.legendTextSize = CInt(CType(cboLegendTextSize.SelectedValue, System.Windows.Controls.ComboBoxItem).Content)
          GlbApplication.SaveAppInfo()

        End If

      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The typed legend size is converted implicitly and saved only if the conversion succeeds.
  ''' </summary>
  Private Sub cboLegendTextSize_LostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles cboLegendTextSize.LostKeyboardFocus
    Try
      GlbApplication.appInfo.graphPrefs.legendTextSize = cboLegendTextSize.Text
      GlbApplication.SaveAppInfo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Process.Start with an address opens it in the system's default handler. The help buttons below
  ''' do the same.
  ''' </summary>
  Private Sub requestFeat_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles requestFeat.Click
    Try
      Process.Start("http://www.vendor.example/suite/suite_feature.htm")
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' An update runs only when IsVersionUpToDate returns False. Otherwise the user is only told that
  ''' the version is current.
  ''' </summary>
  Private Sub chkUpdates_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkUpdates.Click
    Try
      If formSystemDisplay.IsVersionUpToDate() = True Then
        MsgBox("Version is up to date.")
      Else
        formSystemDisplay.UpdateADFlo()
      End If

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub howDewEye_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles howDewEye.Click
    Try
      Process.Start("http://www.vendor.example/suite/suite_howto.htm")
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub userMan_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles userMan.Click
    Try
      Process.Start("http://www.vendor.example/thermoflo/manual")
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Creates a new overview control on each click and docks it with content type Other.
  ''' </summary>
  Private Sub partsinp_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles partsinp.Click
    Try

      GlbDocks.DockManager.ShowDockedCtl(New ctlPartInputsOverview(), "Model Parts Inputs View", GlbDocks.DockContentType.Other, Nothing)

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try


  End Sub

  ''' <summary>
  ''' Exits without changing the drawing mode when there is no drawing picture box or it has no
  ''' background image. In that case the button's checked state and the drawing mode can differ.
  ''' </summary>
  Private Sub thermal_btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles thermal_btn.Click
    Try
      Dim thermalOn As Boolean
      If GlbMain.DrawWindowPicBox Is Nothing OrElse GlbMain.DrawWindowPicBox.BackgroundImage Is Nothing Then
        Exit Sub
      End If
      thermalOn = False
      ' IsChecked is a nullable Boolean, so only an explicit True turns thermal mode on. Both
      ' False and Nothing leave it off.
      If thermal_btn.IsChecked = True Then thermalOn = True
      GlbDraw.currDraw.changeThermalMode(thermalOn)
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try

  End Sub

  ''' <summary>
  ''' The display toggles below share one pattern: update the appInfo flag only when it changes,
  ''' redraw, then save.
  ''' </summary>
  Private Sub dispPartKeys_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles dispPartKeys.Unchecked, dispPartKeys.Checked
    Try
      Dim buttonValue As Boolean = dispPartKeys.IsChecked
      If GlbApplication.appInfo.isDrawPartKeys <> buttonValue Then
        ' The flag is set before draw_objects so the redraw reads the new value.
        GlbApplication.appInfo.isDrawPartKeys = buttonValue

        'update draw objects
        GlbDraw.currDraw.draw_objects()
        GlbApplication.SaveAppInfo()
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub dispPartNames_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles dispPartNames.Unchecked, dispPartNames.Checked
    Try
      Dim buttonValue As Boolean = dispPartNames.IsChecked
      If GlbApplication.appInfo.isDrawPartNames <> buttonValue Then
        GlbApplication.appInfo.isDrawPartNames = buttonValue

        'update draw objects
        GlbDraw.currDraw.draw_objects()
        GlbApplication.SaveAppInfo()
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Wired to dispPortArrows, whatever the handler name says, and drives isDrawPortArrows.
  ''' </summary>
  Private Sub dispPortNames_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles dispPortArrows.Checked, dispPortArrows.Unchecked
    Try
      Dim buttonValue As Boolean = dispPortArrows.IsChecked
      If buttonValue <> GlbApplication.appInfo.isDrawPortArrows Then
        GlbApplication.appInfo.isDrawPortArrows = buttonValue

        'update draw objects
        GlbDraw.currDraw.draw_objects()
        GlbApplication.SaveAppInfo()
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  Private Sub dispResZigZag_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles dispResZigZag.Checked, dispResZigZag.Unchecked
    Try
      Dim buttonValue As Boolean = dispResZigZag.IsChecked
      If GlbApplication.appInfo.isDrawResistZigZag <> buttonValue Then
        GlbApplication.appInfo.isDrawResistZigZag = buttonValue

        'update draw objects
        GlbDraw.currDraw.draw_objects()
        GlbApplication.SaveAppInfo()
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Needs an open model that has a complex definition. Either missing piece throws, and the
  ''' message goes to PrintErr.
  ''' </summary>
  Private Sub createBars_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles createBars.Click
    Try
      If GlbMain.CMod Is Nothing Then
        Throw New Exception("Please open a complex component before calling this function")
      End If
      If GlbMain.CMod.complexDefinition Is Nothing Then
        Throw New Exception("Please open a complex component before calling this function")
      End If

      ' Reuses the main form's shared open dialog, so ChangeOpenFilter here replaces any filter
      ' left by earlier use.
      Dim openFileDialog As OpenFileDialog = formSystemDisplay.OpenFileDialog1
      Call GlbUtility.Util.ChangeOpenFilter(openFileDialog, True, True, False, False, False, False, False, False, "", False, False)
      If openFileDialog.ShowDialog() = DialogResult.OK Then
        Call GlbUtility.Util.CreateComplexFromEFlowBars(openFileDialog.FileName)
      End If
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Wraps CreateCmpFromEFlo so that any exception from the conversion chain is reported instead of
  ''' thrown.
  ''' </summary>
  Private Sub createEFlo_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles createEFlo.Click
    Try
      Call CreateCmpFromEFlo()
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Steps run in a fixed order: close the current model, pick the source model, pick where the
  ''' complex part is saved, convert the source to XML, build the complex part from that XML, then
  ''' pack the source and the XML into the part file.
  ''' </summary>
  Public Sub CreateCmpFromEFlo()
    Dim fileOpened As Boolean
    fileOpened = formSystemDisplay.CloseCurrent(False)
    ' Continues only when CloseCurrent returns True. On False the method returns before any dialog
    ' is shown.
    If fileOpened = False Then Exit Sub
    Dim openFileDialog As OpenFileDialog = formSystemDisplay.OpenFileDialog1
    Call GlbUtility.Util.ChangeOpenFilter(openFileDialog, True, False, False, False, False, False, False, True, "eflo", False, False)
    Dim res As DialogResult = openFileDialog.ShowDialog()
    If res = DialogResult.OK Then
      Dim efloModelName As String
      efloModelName = openFileDialog.FileName
      MsgBox("Please select (in the following dialog) the location to save the complex part.")
      Dim fileSaveDialogComplex As SaveFileDialog
      fileSaveDialogComplex = formSystemDisplay.SaveFileDialogPart
      res = fileSaveDialogComplex.ShowDialog()
      If res = DialogResult.OK Then
        Dim cmpFileName As String
        cmpFileName = fileSaveDialogComplex.FileName
        Dim xmlFileName As String
        ' The XML name is the chosen part path without its extension plus ".aef". For example, a
        ' part saved as model.cmp gives model.aef beside it.
        xmlFileName = GlbUtility.Util.getFileNameWOextFromFileName(cmpFileName) & ".aef"
        'convert eflo to efloxml
        CreateEFlowbarsXMLFile(efloModelName, xmlFileName)
        'create complex model
        GlbUtility.Util.CreateComplexFromElectroFloModel(xmlFileName, cmpFileName)
        'add eflo to zip file
        Dim zipPackage As Packaging.Package = OpenZip(cmpFileName)
        ' OpenZip can only run once the complex file exists, and both added files must exist
        ' first. The source model and the generated XML are stored under separate ZipPartEnum
        ' entries.
        Add_ModFiletoZip(zipPackage, efloModelName, ZipPartEnum.ElectroFlo)
        Add_ModFiletoZip(zipPackage, xmlFileName, ZipPartEnum.EFloInfo)
        ' Closing the package commits the added parts to the file.
        CloseZip(zipPackage)
      End If

    End If
  End Sub

  ''' <summary>
  ''' Runs the converter executable with the source path, the literal argument adflo and the output
  ''' path.
  ''' </summary>
  Public Sub CreateEFlowbarsXMLFile(ByVal efloFileName As String, ByVal xmlFileName As String)
    Dim runString As String
    ' Chr(34) wraps each path in double quotes, so paths with spaces stay single arguments. The
    ' folder string is joined straight to the executable name, so it has to end with a path
    ' separator.
    runString = GlbUtility.Util.GetElectroFloFolder() & "ElectroFlo.exe " & Chr(34) & efloFileName & Chr(34) & " adflo " & Chr(34) & xmlFileName & Chr(34)
    ' The third Shell argument (Wait = True) blocks until the converter exits, so the XML file
    ' exists before the caller reads it.
    Shell(runString, AppWinStyle.NormalFocus, True)
  End Sub

  ''' <summary>
  ''' Disables Home and collapses the model tabs. ShowModelTabs reverses exactly this set.
  ''' </summary>
  Sub HideModelTabs()
    home.IsEnabled = False
    modelSet.Visibility = Windows.Visibility.Collapsed
    analysis.Visibility = Windows.Visibility.Collapsed
    results.Visibility = Windows.Visibility.Collapsed
    modeling.Visibility = Windows.Visibility.Collapsed
    view.Visibility = Windows.Visibility.Collapsed
  End Sub
  Sub ShowModelTabs()
    home.IsEnabled = True
    modelSet.Visibility = Windows.Visibility.Visible
    analysis.Visibility = Windows.Visibility.Visible
    results.Visibility = Windows.Visibility.Visible
    modeling.Visibility = Windows.Visibility.Visible
    view.Visibility = Windows.Visibility.Visible

    ' Unlike MaximizeRibbon and MinimizeRibbon, this calls HackForMinimize on the hosted ribbon
    ' instance held by the main form.
    formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.HackForMinimize()

  End Sub

  Function GetMaximizedHeightForRibbon() As Integer
    Return GlbApplication.appInfo.ribbonMaxSize
  End Function

  Function GetMinimizedHeightForRibbon() As Integer
    Return GlbApplication.appInfo.ribbonMinSize
  End Function

  ''' <summary>
  ''' Resizes the host first, then clears IsMinimized and unchecks btnMinimize while isTESMinimize
  ''' is True, so btnMinimize_Checked does not toggle the ribbon again.
  ''' </summary>
  Sub MaximizeRibbon()
    Dim maxHeight As Integer
    maxHeight = GetMaximizedHeightForRibbon()
    formSystemDisplay.CtlRibbon1.ElementHost1.Height = maxHeight
    ADFloRibbon.isTESMinimize = True
    formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.Ribbon1.IsMinimized = False
    btnMinimize.IsChecked = False
    ' Cleared after the check box change so that later clicks by the user run the toggle again.
    ADFloRibbon.isTESMinimize = False
    HackForMinimize()
  End Sub

  ''' <summary>
  ''' Mirror of MaximizeRibbon, but HackForMinimize runs first here instead of last.
  ''' </summary>
  Sub MinimizeRibbon()
    HackForMinimize()
    Dim minHeight As Integer
    minHeight = GetMinimizedHeightForRibbon()
    formSystemDisplay.CtlRibbon1.ElementHost1.Height = minHeight
    ADFloRibbon.isTESMinimize = True
    formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.Ribbon1.IsMinimized = True
    btnMinimize.IsChecked = True
    ADFloRibbon.isTESMinimize = False
  End Sub

  ''' <summary>
  ''' Chooses the direction from Ribbon1.IsMinimized, not from the host height. For example, with
  ''' min 30 and max 140 and the ribbon not minimized, the host becomes 30. When changeIsMinVar is
  ''' False, only the host height changes and IsMinimized is left as it was.
  ''' </summary>
  Sub minimizeRibToggle(ByVal changeIsMinVar As Boolean)
    Dim min As Integer = GlbApplication.appInfo.ribbonMinSize
    Dim max As Integer = GlbApplication.appInfo.ribbonMaxSize
    Dim isMinimized As Boolean

    Dim size As Integer
    isMinimized = formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.Ribbon1.IsMinimized
    If isMinimized = False Then
      'minimize
      HackForMinimize()
      formSystemDisplay.CtlRibbon1.ElementHost1.Height = min
      If changeIsMinVar = True Then
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.Ribbon1.IsMinimized = True
        Dim isMin As Boolean
        isMin = IsRibbonMinimized()
        size = 0
      End If

    Else
      'maximize
      HackForMinimize()
      formSystemDisplay.CtlRibbon1.ElementHost1.Height = max
      If changeIsMinVar = True Then
        formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.Ribbon1.IsMinimized = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Guards against re-entry. MaximizeRibbon and MinimizeRibbon set isTESMinimize before they
  ''' change btnMinimize.IsChecked, so this handler skips the toggle when the change comes from
  ''' code. The Finally block also runs on Exit Sub, so the flag is always False once this returns.
  ''' </summary>
  Private Sub btnMinimize_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnMinimize.Checked, btnMinimize.Unchecked
    Try
      ' minimizeRibToggle(True) changes both the host height and Ribbon1.IsMinimized.
      If ADFloRibbon.isTESMinimize = False Then
        ADFloRibbon.isTESMinimize = True
        minimizeRibToggle(True)
      End If

      Exit Sub
    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    Finally
      ADFloRibbon.isTESMinimize = False
    End Try
  End Sub
  ''' <summary>
  ''' Infers the state from the host height only. Using the min-30 example, a height of 30 gives
  ''' True and any other height gives False, whatever Ribbon1.IsMinimized says.
  ''' </summary>
  Function IsRibbonMinimized() As Boolean
    Dim min As Integer = GlbApplication.appInfo.ribbonMinSize
    Dim height As Integer
    height = formSystemDisplay.CtlRibbon1.ElementHost1.Height
    If height = min Then
      Return True
    Else
      Return False
    End If

  End Function

  Private Sub showMenuStrip_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles showMenuStrip.Checked, showMenuStrip.Unchecked
    Try
      Dim showTheMenuStrip As Boolean?
      showTheMenuStrip = showMenuStrip.IsChecked
      ' For a nullable IsChecked of Nothing, the comparison gives Nothing, which If treats as not
      ' true, so an indeterminate state shows the menu strip.
      If showTheMenuStrip = False Then
        formSystemDisplay.MenuStrip1.Visible = False
      Else
        formSystemDisplay.MenuStrip1.Visible = True
      End If
    Catch e1 As Exception
      GlbUtility.Util.PrintErr(e1)
    End Try
  End Sub

  ''' <summary>
  ''' Wired to CreateReport. Opens the report preferences in a dock of content type Main.
  ''' </summary>
  Private Sub testReport_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CreateReport.Click
    Try
      Dim ctl As New ctlReportPreferences
      GlbDocks.DockManager.ShowDockedCtl(ctl, "Report Preferences", GlbDocks.DockContentType.Main, Nothing)

    Catch ex As Exception
      GlbUtility.Util.PrintErr(ex)
    End Try
  End Sub


#End Region

End Class
