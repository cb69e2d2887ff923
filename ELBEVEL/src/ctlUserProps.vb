' A user control for editing the user-defined properties of a dynamic part type and the form
' controls that show them. setDCT stores the component type and an optional part. dct prefers the
' part's current type link, and dpt turns that into a DynaPartType. The editing handlers get the
' type to change through GetDPT and then keep several collections in step: the type's userProps,
' its adsimForm.partControls, lboxPartControls, the part's own userProps when a part is set, and
' the form layout tree when there is one. Selecting an entry in lboxPartControls fills the editor
' fields, and the Modify button writes them back through a helper chosen by control type.
Imports GlbUtility.Util

Public Class ctlUserProps

  ''' <summary>
  ''' Cached component type, which the dct getter overwrites whenever a part has been set.
  ''' </summary>
  Private _dct As GlbParts.DynaComponentType
  Private prt As GlbParts.Part

  ''' <summary>
  ''' Call this before the control loads, because ctlUserProps_Load lists the controls of whatever
  ''' dpt resolves to at that moment.
  ''' </summary>
  Public Sub setDCT(ByVal dynaCmpT_ As GlbParts.DynaComponentType, ByVal prt_ As GlbParts.Part)
    _dct = dynaCmpT_
    prt = prt_
  End Sub
  ''' <summary>
  ''' Returns dct unchanged when it is already a DynaPartType. Any other non-null dct is cast to
  ''' GlbModel.Model and its complexDefinition is returned instead.
  ''' </summary>
  Public ReadOnly Property dpt() As GlbParts.DynaPartType
    Get
      If TypeOf dct Is GlbParts.DynaPartType Then
        Return CType(dct, GlbParts.DynaPartType)
      ElseIf Not dct Is Nothing Then
        Dim mdl As GlbModel.Model
        mdl = CType(dct, GlbModel.Model)
        Return mdl.complexDefinition
      Else
        Return Nothing
      End If
    End Get
  End Property
  ''' <summary>
  ''' When a part is set, _dct is refreshed from prt.partTypeLink on every read, so the part's link
  ''' takes priority over the type passed to setDCT.
  ''' </summary>
  Public ReadOnly Property dct() As GlbParts.DynaComponentType
    Get
      If Not prt Is Nothing Then _dct = prt.partTypeLink
      Return _dct
    End Get
  End Property

  Private Sub btnModifyFormTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyFormTitle.Click
    Try
      Dim dpt As GlbParts.DynaPartType
      ' The local dpt hides the property here, so Me.dpt is needed to pass the property's value to
      ' GetDPT.
      dpt = GetDPT(True, Me.dpt, dct, prt)
      dpt.adsimForm.title = txtFormTitle.Text
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Adds a new TextBox-type control with a unique name, along with matching user props on the type
  ''' and the part and a layout node, so that every list knows about it.
  ''' </summary>
  Private Sub btnCtlAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtlAdd.Click
    Try
      Dim NewAttrib As String = "Default1"
      Dim exists As Boolean = False
      Dim n As Integer = 1
      Dim prtCtl As GlbForms.PartControl
      Dim dpt As GlbParts.DynaPartType

      dpt = GetDPT(True, Me.dpt, dct, prt)

      '' Get unique default name
      Do
        exists = False
        If ObjectExistsInList(NewAttrib, dpt.userProps) Then
          ''New Name not unique
          n = n + 1
          exists = True
          NewAttrib = "Default" & n
        End If
      Loop While exists

      ''Add new unique name to userprops list for the dynaparttype and part if it exists

      Dim prtP As New GlbParts.UserProp(NewAttrib, "", "", "0") 'prop vs userprop, this one is strictly for part
      ' The attribute and the label both start as the new name, which is how the control and its
      ' user prop are paired.
      prtCtl = New GlbForms.PartControl(GlbForms.ControlType.TextBox, NewAttrib, NewAttrib, False, "")
      dpt.userProps.Add(prtP)
      dpt.adsimForm.partControls.Add(prtCtl)
      lboxPartControls.Items.Add(prtCtl)
      If Not prt Is Nothing Then
        ' The part gets its own UserProp instance rather than sharing the type's object, so its
        ' value can differ from the type's.
        Dim uprop As New GlbParts.UserProp(NewAttrib, "", "", "0")
        prt.userProps.Add(uprop)
        prt.ClearDicUserProps()
      End If
      ' The layout is optional; when it exists, the new name is added as a tree node so the
      ' property appears in the layout.
      If Not IsNothing(dpt.adsimForm.frmLayout) Then
        With dpt.adsimForm.frmLayout
          .treeNd.nodes.Add(New GlbForms.FormLayout.Tree(NewAttrib))
        End With
      End If
      ' Called after the type's userProps list changes, just as the part's dictionary is cleared
      ' above.
      dpt.ClearDicUserProps()
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Removes the selected control from the form and the list box, then removes its user prop from
  ''' the type and, by name, from the part.
  ''' </summary>
  Private Sub btnCtlRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtlRemove.Click
    Try
      If Not lboxPartControls.SelectedItem Is Nothing Then
        Dim dpt As GlbParts.DynaPartType
        dpt = GetDPT(True, Me.dpt, dct, prt)

        Dim prtCtl As GlbForms.PartControl
        prtCtl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)

        dpt.adsimForm.partControls.Remove(prtCtl)
        lboxPartControls.Items.Remove(prtCtl)

        Dim userProp As GlbParts.UserProp
        userProp = getUPropOfPctl(prtCtl, dpt.userProps)
        dpt.removeUProp(userProp)
        If Not prt Is Nothing Then
          Dim prtP As GlbParts.UserProp
          ' The part holds a separate UserProp instance, so it is found by name rather than by
          ' reference.
          prtP = prt.GetUserProp(userProp.name)
          prt.userProps.Remove(prtP)
          prt.ClearDicUserProps()
        End If
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
  ''' <summary>
  ''' Looks up the form's own control by the attribute of the selected list entry, so later edits
  ''' reach the object held in partControls. With nothing selected, reading pctl.partAttribute
  ''' throws, and the calling handler's Catch reports the error.
  ''' </summary>
  Private Function GetPCTLNewOrOld() As GlbForms.PartControl
    Dim pctl As GlbForms.PartControl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
    Dim pctlCheck As GlbForms.PartControl = pctl
    pctlCheck = dpt.adsimForm.GetPartControl(pctl.partAttribute)
    Return pctlCheck
  End Function

  Private Sub btnModifyFormControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyFormControlName.Click
    Try
      If Not lboxPartControls.SelectedItem Is Nothing Then
        Dim dpt As GlbParts.DynaPartType
        Dim pctl As GlbForms.PartControl

        dpt = GetDPT(True, Me.dpt, dct, prt)
        pctl = GetPCTLNewOrOld()
        ' An invalid name is replaced by the control's current attribute, so the rename below is
        ' skipped but the other fields are still saved.
        Try
          ErrorCheckName(txtFormControlName.Text)
        Catch ex As Exception
          txtFormControlName.Text = pctl.partAttribute
        End Try
        If pctl.partAttribute <> txtFormControlName.Text Then
          ' renameProp receives the old attribute, so it must run before pctl.partAttribute is
          ' overwritten.
          If Not dpt.adsimForm.frmLayout Is Nothing Then
            dpt.adsimForm.frmLayout.renameProp(pctl.partAttribute, txtFormControlName.Text)
          End If
        End If

        Dim userProp As GlbParts.UserProp
        userProp = getUPropOfPctl(pctl, dpt.userProps)

        ' The control and its user prop are renamed together so they stay paired by name.
        pctl.partAttribute = txtFormControlName.Text
        userProp.name = txtFormControlName.Text

        pctl.label = txtFormItemLabel.Text
        pctl.description = txtControlDescription.Text
        pctl.fileName = txtFileName.Text

        ' These helpers read the list box selection and the per-type fields directly rather than
        ' using pctl.
        If pctl.controlType = GlbForms.ControlType.TextBox Then
          ModifyFormControlText()
        ElseIf pctl.controlType = GlbForms.ControlType.ComboBox Then
          ModifyFormCtlItem()
        ElseIf pctl.controlType = GlbForms.ControlType.CheckBox Then
          ModifyFormControlCheckBox()
        End If
        UpdateListBoxSelectedItem(lboxPartControls)
        dpt.ClearDicUserProps()
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  Private Sub btnAddLboxItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLboxItem.Click
    Try
      Dim ecboItem As GlbForms.ADDropDownBox.CboItem
      Dim dpt As GlbParts.DynaPartType
      dpt = GetDPT(True, Me.dpt, dct, prt)
      Dim pctl As GlbForms.PartControl
      ' Items are added to the control's adDrop. If the selected control has no drop-down, the
      ' resulting exception is caught and reported.
      pctl = GetPCTLNewOrOld()
      ecboItem = New GlbForms.ADDropDownBox.CboItem
      ecboItem.text = "Default"
      ecboItem.value = "0"
      pctl.adDrop.items.Add(ecboItem)
      lboxFormControlItems.Items.Add(ecboItem)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
  Private Sub btnRemoveLboxItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveLboxItem.Click
    Try
      Dim ecboItem As GlbForms.ADDropDownBox.CboItem
      Dim dpt As GlbParts.DynaPartType
      dpt = GetDPT(True, Me.dpt, dct, prt)
      Dim pctl As GlbForms.PartControl
      pctl = GetPCTLNewOrOld()
      ecboItem = CType(lboxFormControlItems.SelectedItem, GlbForms.ADDropDownBox.CboItem)
      If Not ecboItem Is Nothing Then
        pctl.adDrop.items.Remove(ecboItem)
        lboxFormControlItems.Items.Remove(ecboItem)
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Saves the selected item's text and value. It then makes the value of item 0 the default value
  ''' of the user prop, so reordering or editing the first item changes the default.
  ''' </summary>
  Public Sub ModifyFormCtlItem()
    Dim ecboItem As GlbForms.ADDropDownBox.CboItem
    Dim pctl As GlbForms.PartControl
    pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
    ecboItem = CType(lboxFormControlItems.SelectedItem, GlbForms.ADDropDownBox.CboItem)
    If Not ecboItem Is Nothing Then
      ecboItem.text = txtFormItemText.Text
      ecboItem.value = txtFormItemValue.Text
      'add/change default value to the part's uprop list
      Try
        Dim uprop As GlbParts.UserProp = getUPropOfPctl(pctl, dpt.userProps)
        uprop.value = pctl.adDrop.items(0).value
      Catch ex As Exception
      End Try
    End If
    ' These flags are written even when no item is selected.
    pctl.isOptional = chkListBoxIsOptional.Checked
    pctl.uncheckedValue = txtListboxUncheckedValue.Text
  End Sub
  ''' <summary>
  ''' Saves the unit type, unit and value of a text control.
  ''' </summary>
  Public Sub ModifyFormControlText()
    If Not lboxPartControls.SelectedItem Is Nothing Then
      Dim pctl As GlbForms.PartControl
      Dim prtP As GlbParts.UserProp
      Dim selectedUnit As GlbUnit.Unit
      pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
      prtP = getUPropOfPctl(pctl, dpt.userProps)
      ' The comparison ignores case, so changing only the case of the unit type keeps the existing
      ' prtProp.
      If prtP.unitType.ToLower() <> cboUnitType.Text.ToLower() Then
        prtP.unitType = cboUnitType.Text
        '' update the control on the form
        prtP.setProp()
      End If
      selectedUnit = CType(cboUnit.SelectedItem, GlbUnit.Unit)
      prtP.prtProp.setUnit(selectedUnit)
      'Update uprop
      prtP.unitUsed = selectedUnit
      prtP.prtProp.value = txtFormTxtValue.Text
      ' Copied back from prtProp so the user prop holds exactly what prtProp stored.
      prtP.value = prtP.prtProp.value
      pctl.isOptional = chkTextboxIsOptional.Checked
      pctl.uncheckedValue = txtTextboxUncheckedValue.Text
    End If
  End Sub

  Private Sub btnName2Label_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnName2Label.Click
    Try
      txtFormItemLabel.Text = txtFormControlName.Text
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Handles both the picture and the link. The stored location comes from getLocalImagePath, while
  ''' the preview loads from the path that was picked.
  ''' </summary>
  Private Sub picForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picForm.Click, lnkSetImage.Click
    Try
      Dim ofd As OpenFileDialog
      Dim filePath As String

      ofd = formSystemDisplay.OpenFileDialogImage
      If ofd.ShowDialog = DialogResult.OK Then
        filePath = ofd.FileName
        If System.IO.File.Exists(filePath) Then
          Dim dpt As GlbParts.DynaPartType
          dpt = GetDPT(True, Me.dpt, dct, prt)
          dpt.adsimForm.formImgLoc = getLocalImagePath(filePath)
          picForm.Image = getImageFromFile(filePath)
        End If
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkClearImage.LinkClicked
    Try
      Dim dpt As GlbParts.DynaPartType
      dpt = GetDPT(True, Me.dpt, dct, prt)
      ' Only acts when a location is set, so clearing an already empty image does nothing.
      If dpt.adsimForm.formImgLoc <> "" Then
        dpt.adsimForm.formImgLoc = ""
        picForm.Image = Nothing
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' The default value is whichever of the two strings the default check box selects. For example,
  ''' with checked "1", unchecked "0" and the box ticked, prtP.value becomes "1".
  ''' </summary>
  Public Sub ModifyFormControlCheckBox()
    If Not lboxPartControls.SelectedItem Is Nothing Then
      Dim pctl As GlbForms.PartControl
      pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
      Dim prtP As GlbParts.UserProp = getUPropOfPctl(pctl, dpt.userProps)
      Dim checkedValue As String = txtCheckedValue.Text
      Dim uncheckedValue As String = txtUncheckedValue.Text
      Dim dchk As Boolean = chkDefaultValue.Checked
      If dchk = True Then
        prtP.value = checkedValue
      Else
        prtP.value = uncheckedValue
      End If
      pctl.adCheck.checkedValue = checkedValue
      pctl.adCheck.uncheckedValue = uncheckedValue
    End If
  End Sub

  ''' <summary>
  ''' Refills the list from dpt. If ExampleComboBox has no items, setting SelectedIndex throws, and
  ''' the Catch reports it.
  ''' </summary>
  Private Sub ctlUserProps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      lboxPartControls.Items.Clear()
      If Not dpt Is Nothing Then
        txtFormTitle.Text = dpt.adsimForm.title
        For Each prtCtl As GlbForms.PartControl In dpt.adsimForm.partControls
          lboxPartControls.Items.Add(prtCtl)
        Next
      End If
      ExampleComboBox.SelectedIndex = 0
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Checking a radio button in code raises CheckedChanged, which shows the matching group box, but
  ''' not Click, so the type-conversion code in rdbTextIcon_Click does not run on selection.
  ''' </summary>
  Private Sub lboxPartControls_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxPartControls.SelectedIndexChanged
    Try
      Dim pctl As GlbForms.PartControl
      pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
      If Not pctl Is Nothing Then
        txtFormItemLabel.Text = pctl.label
        If pctl.controlType = GlbForms.ControlType.TextBox Then
          rdbText.Checked = True
          LoadFormControlText(pctl)
        ElseIf pctl.controlType = GlbForms.ControlType.ComboBox Then
          rdbListBox.Checked = True
          ' The drop-down is read through ADCtl here, while the other paths use adDrop.
          Dim ecboTmp As GlbForms.ADDropDownBox = CType(pctl.ADCtl, GlbForms.ADDropDownBox)
          LoadFormControlItems(ecboTmp, pctl)
        ElseIf pctl.controlType = GlbForms.ControlType.CheckBox Then
          rdbCheckbox.Checked = True
          LoadFormControlCheckbox(pctl)
        End If
        txtFormControlName.Text = pctl.partAttribute
        txtControlDescription.Text = pctl.description
        txtFileName.Text = pctl.fileName
        GroupBoxFormControlProps.Enabled = True
      Else
        GroupBoxFormControlProps.Enabled = False
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  Private Sub LoadFormControlItems(ByVal ecbo As GlbForms.ADDropDownBox, ByVal pctl As GlbForms.PartControl)
    lboxFormControlItems.Items.Clear()
    Dim cboItem As GlbForms.ADDropDownBox.CboItem
    For Each cboItem In ecbo.items
      lboxFormControlItems.Items.Add(cboItem)
    Next
    chkListBoxIsOptional.Checked = pctl.isOptional
    txtListboxUncheckedValue.Text = pctl.uncheckedValue
  End Sub

  Private Sub LoadFormControlText(ByVal pctl As GlbForms.PartControl)
    Dim prtP As GlbParts.UserProp
    prtP = getUPropOfPctl(pctl, dpt.userProps)
    ' An empty unit type is shown as [Unitless], and in that case the unit combo keeps its
    ' previous text.
    If prtP.unitType = "" Then
      cboUnitType.Text = "[Unitless]"
    Else
      cboUnitType.Text = prtP.unitType
      cboUnit.Text = prtP.UnitName
    End If
    txtFormTxtValue.Text = prtP.value
    chkTextboxIsOptional.Checked = pctl.isOptional
    txtTextboxUncheckedValue.Text = pctl.uncheckedValue
  End Sub
  Private Sub LoadFormControlCheckbox(ByVal pctl As GlbForms.PartControl)
    Dim prtP As GlbParts.UserProp
    prtP = getUPropOfPctl(pctl, dpt.userProps)
    Dim adackTmp As GlbForms.ADCheckBox = pctl.adCheck
    ' The default box is shown checked only when the stored value equals the checked value
    ' exactly; any other value shows it unchecked.
    If prtP.value = adackTmp.checkedValue Then
      chkDefaultValue.Checked = True
    Else
      chkDefaultValue.Checked = False
    End If
    txtCheckedValue.Text = adackTmp.checkedValue
    txtUncheckedValue.Text = adackTmp.uncheckedValue
  End Sub

  Private Sub lboxFormControlItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxFormControlItems.SelectedIndexChanged
    Try
      Dim ecboItem As GlbForms.ADDropDownBox.CboItem
      ecboItem = CType(lboxFormControlItems.SelectedItem, GlbForms.ADDropDownBox.CboItem)
      If Not ecboItem Is Nothing Then
        txtFormItemText.Text = ecboItem.text
        txtFormItemValue.Text = ecboItem.value
      Else
        txtFormItemText.Text = ""
        txtFormItemValue.Text = ""
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  Private Sub rdbText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbText.CheckedChanged
    Try
      If rdbText.Checked Then
        ' Moved to the list-items group's Left, so the three group boxes share one spot and only
        ' the visible one is seen.
        GroupBoxTextBoxProps.Left = GroupBoxLboxItems.Left
        GroupBoxTextBoxProps.Visible = True
      Else
        GroupBoxTextBoxProps.Visible = False
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  Private Sub rdbListBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbListBox.CheckedChanged
    Try
      If rdbListBox.Checked Then
        GroupBoxLboxItems.Visible = True
      Else
        GroupBoxLboxItems.Visible = False
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Also runs when the box is checked in code, such as on selection, and then turns the selected
  ''' control into a CheckBox and drops its prtProp and unit type.
  ''' </summary>
  Private Sub rdbCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCheckbox.CheckedChanged
    Try
      If rdbCheckbox.Checked Then
        GroupBoxCheckBox.Left = GroupBoxLboxItems.Left
        GroupBoxCheckBox.Visible = True
        If Not lboxPartControls.SelectedItem Is Nothing Then
          Dim pctl As GlbForms.PartControl
          pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
          pctl.controlType = GlbForms.ControlType.CheckBox
          Dim prtP As GlbParts.UserProp = getUPropOfPctl(pctl, dpt.userProps)
          prtP.prtProp = Nothing
          prtP.unitType = ""
        End If
      Else
        GroupBoxCheckBox.Visible = False
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' A user click on any of the three radios converts the selected control to that type. It creates
  ''' the type-specific control the first time and otherwise reloads the editor fields from the
  ''' existing one.
  ''' </summary>
  Private Sub rdbTextIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbText.Click, rdbListBox.Click, rdbCheckbox.Click
    Try
      If Not lboxPartControls.SelectedItem Is Nothing Then
        Dim pctl As GlbForms.PartControl
        pctl = CType(lboxPartControls.SelectedItem, GlbForms.PartControl)
        Dim prtP As GlbParts.UserProp = getUPropOfPctl(pctl, dpt.userProps)
        If rdbText.Checked Then
          pctl.controlType = GlbForms.ControlType.TextBox
          ' Rebuilds prtProp, which the list-box and check-box branches set to Nothing.
          prtP.setProp()
          If pctl.adText Is Nothing Then
            pctl.adText = New GlbForms.ADTextBox(pctl.isOptional, pctl.uncheckedValue)
          Else : LoadFormControlText(pctl)
          End If
        ElseIf rdbListBox.Checked Then
          pctl.controlType = GlbForms.ControlType.ComboBox
          prtP.prtProp = Nothing
          prtP.unitType = ""
          If pctl.adDrop Is Nothing Then
            pctl.adDrop = New GlbForms.ADDropDownBox(pctl.isOptional, pctl.uncheckedValue, pctl.partAttribute)
          Else : LoadFormControlItems(pctl.adDrop, pctl)
          End If
        Else
          pctl.controlType = GlbForms.ControlType.CheckBox
          prtP.prtProp = Nothing
          prtP.unitType = ""
          If pctl.adCheck Is Nothing Then
            pctl.adCheck = New GlbForms.ADCheckBox(pctl.partAttribute)
          Else : LoadFormControlCheckbox(pctl)
          End If
        End If
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
#Region "IO Units"

  ''' <summary>
  ''' Repopulates the units for the chosen type. If nothing ends up selected, the first unit is
  ''' chosen, so ModifyFormControlText has a unit to apply.
  ''' </summary>
  Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
    Try
      If cboUnitType.Text = "" Then
        cboUnit.Items.Clear()
      Else
        setCboUnitFromUnitType(cboUnitType.Text, cboUnit)
        If (cboUnit.Items.Count > 0) AndAlso (cboUnit.SelectedIndex = -1) Then
          cboUnit.SelectedIndex = 0
        End If
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
#End Region

  ''' <summary>
  ''' Each calculator button writes into its own value text box, and the value is saved only when
  ''' Modify is pressed.
  ''' </summary>
  Private Sub btnCalcListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcListbox.Click
    Try
      GlbForms.ShowCalc(txtFormItemValue, Nothing, ctlCalculator.calcValueType.UserProp)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
  Private Sub btnCalcTextbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcTextbox.Click
    Try
      GlbForms.ShowCalc(txtFormTxtValue, Nothing, ctlCalculator.calcValueType.UserProp)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
  Private Sub btnCalcCheckboxChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcCheckboxChecked.Click
    Try
      GlbForms.ShowCalc(txtCheckedValue, Nothing, ctlCalculator.calcValueType.UserProp)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub
  Private Sub btnCalcCheckboxUnchecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcCheckboxUnchecked.Click
    Try
      GlbForms.ShowCalc(txtUncheckedValue, Nothing, ctlCalculator.calcValueType.UserProp)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' Checks the name on every keystroke and reports any error but leaves the text as typed; the
  ''' Modify handler is what restores the old name.
  ''' </summary>
  Private Sub txtFormControlName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFormControlName.TextChanged
    Try
      ErrorCheckName(txtFormControlName.Text)
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

  ''' <summary>
  ''' The chosen path goes only into the text box until Modify copies it to pctl.fileName.
  ''' </summary>
  Private Sub btnSelectHelpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHelpFile.Click
    Try
      If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
        txtFileName.Text = OpenFileDialog1.FileName
      End If
    Catch ex As Exception
      PrintErr(ex, False, "")
    End Try
  End Sub

End Class
