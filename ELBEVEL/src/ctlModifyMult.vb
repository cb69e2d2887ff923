' Builds a docked editor that changes shared properties of several parts in one step. The
' constructor uses the first part's form controls as a template. It keeps only the properties that
' every part in the list has with the same control type, and lays out one row per property. Each
' row has a checkbox that enables a panel holding the label and the editing control, which is
' filled from the first part's values. Apply copies the checked rows into the matching control of
' each part, calls DoCmd once, and closes the dock.
Imports GlbParts, GlbForms, GlbUtility, GlbUtility.Util, GlbMain, GlbDocks, GlbUnit, GlbPartProperties
Imports System.Windows.Forms

''' <summary>
''' Control to modify propeties of multiple parts at once
''' </summary>
Public Class ctlModifyMult
    ''' <summary>
    ''' Ties a template property to its control and to the checkbox and panel that addPCtlToForm
    ''' creates for its row; EnablePanel and btnApply_Click find rows through these references.
    ''' </summary>
    Private Class PartPropInfo
        Public uprop As UserProp
        Public pctl As PartControl
        Public chk As CheckBox
        Public pnl As Panel
        Public Sub New(ByVal uprop_ As UserProp, ByVal pctl_ As PartControl)
            uprop = uprop_
            pctl = pctl_
        End Sub
    End Class
    Private partPropInfos As New List(Of PartPropInfo)
    ''' <summary>
    ''' Holds the same list passed to the constructor; parts(0) supplies the values shown in every
    ''' row, and Apply writes to each entry.
    ''' </summary>
    Private parts As List(Of Part)
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal lstParts As List(Of Part))
        Me.New()
        Me.parts = lstParts
        Dim lst As New List(Of Part)
        For Each prt In lstParts
            lst.Add(prt)
        Next
        If lst.Count > 0 Then
            ' The first part's form defines the candidate rows; other parts can only remove rows,
            ' never add them.
            Dim prt1 = lst(0)
            lst.RemoveAt(0)

            Dim adform As ADSimFormProps = prt1.DP_Type.adsimForm

            For Each p In adform.partControls
                Dim u = getUPropOfPctl(p, prt1.userProps)

                Dim ppi = New PartPropInfo(u, p)
                partPropInfos.Add(ppi)
            Next
            ' This also checks the first part, and walks backward so that RemoveAt(i) does not
            ' shift entries not yet visited; with three entries, removing index 2 leaves indexes 0
            ' and 1 in place.
            For Each prt In lstParts
                For i = partPropInfos.Count - 1 To 0 Step -1
                    Dim ppi = partPropInfos(i)
                    Dim hasit = PartHasPPInfo(prt, ppi)
                    If Not hasit Then
                        partPropInfos.RemoveAt(i)
                    End If
                Next
            Next
            ' ypos is passed ByRef and advanced by each call, stacking rows: a full row adds 15
            ' plus 30, so rows start at 3, 48, 93.
            Dim ypos As Int32 = 3
            For Each p In partPropInfos
                addPCtlToForm(p.pctl, pnlControls, ypos, p)
            Next
        End If
    End Sub
    ''' <summary>
    ''' A row is kept only if the part has a user property with the same name and that property's
    ''' control has the same control type as the template; otherwise the shared editor could not be
    ''' copied onto it.
    ''' </summary>
    Private Function PartHasPPInfo(ByVal prt As Part, ByVal ppInfo As PartPropInfo) As Boolean
        Dim rc As Boolean = True
        If Not ObjectExistsInList(ppInfo.uprop.name, prt.userProps) Then
            rc = False
        Else
            Dim u = getUPropFromList(ppInfo.uprop.name, prt.userProps)
            Dim pctl = getPCTLbyAttr(prt.DP_Type.adsimForm.partControls, u.name)
            If pctl.controlType <> ppInfo.pctl.controlType Then
                rc = False
            End If
        End If
        Return rc
    End Function
    ''' <summary>
    ''' One handler serves every row checkbox; it matches the sender by reference to toggle only
    ''' that row's panel.
    ''' </summary>
    Private Sub EnablePanel(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is CheckBox Then
            Dim chk = CType(sender, CheckBox)
            For Each p In Me.partPropInfos
                If ReferenceEquals(p.chk, chk) Then
                    p.pnl.Enabled = chk.Checked
                End If
            Next
        End If
    End Sub
    Private Sub addPCtlToForm(ByVal pctl As PartControl, ByRef ctl As Control, ByRef ypos As Int32, ByRef pp As PartPropInfo)
        If pctl Is Nothing Then Exit Sub

        Dim chk As New CheckBox
        pp.chk = chk
        chk.Top = ypos + 10
        chk.AutoSize = True
        ctl.Controls.Add(chk)
        AddHandler chk.CheckedChanged, AddressOf EnablePanel

        Dim pnl As New Panel
        pnl.AutoSize = True
        pnl.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        pnl.Top = ypos
        pnl.Left = 20
        ' Panels start disabled, and btnApply_Click ignores unchecked rows, so nothing changes
        ' until the user ticks a row.
        pnl.Enabled = False
        pp.pnl = pnl
        ctl.Controls.Add(pnl)

        Dim yp2 As Int32 = 3

        Dim lbl As New Label()
        lbl.Text = pctl.label
        lbl.Top = yp2
        lbl.Height = 15
        lbl.AutoSize = True
        pnl.Controls.Add(lbl)
        yp2 = yp2 + 15
        ypos = ypos + 15

        ' Each branch reuses the template control's own widget and reparents it into the row
        ' panel, with its value taken from the first part.
        If pctl.controlType = ControlType.TextBox Then
            Dim prt = parts(0)
            pctl.value = getPropVal(prt, pctl)
            If pctl.adText IsNot Nothing Then
                pctl.adText.txt.Top = yp2
                pnl.Controls.Add(pctl.adText.txt)
                pctl.adText.txt.BringToFront()

                pctl.adText.isOptional = pctl.isOptional
                pctl.adText.uncheckedValue = pctl.uncheckedValue

                Dim u = getUPropFromList(pctl.partAttribute, prt.userProps)
                Dim prop = u.prtProp

                ' Are we modifying an actual property? Then add a button AND possibly a comboBox for units
                Dim btn As New Button
                ' The button name encodes the part and attribute so that the shared
                ' PropertyComplex handler can tell which property was clicked.
                btn.Name = getBtnNameForPrtAttr(prt, pctl.partAttribute)
                btn.Text = "..."
                btn.Top = yp2
                btn.Left = 100
                btn.Width = 30
                pnl.Controls.Add(btn)
                btn.BringToFront()

                AddHandler btn.Click, AddressOf PropertyComplex
                If TypeOf prop Is clsPartProperty Then
                    Try
                        pctl.value = getPropVal(prt, pctl)
                        If Not TypeOf prop Is prpUnitless Then
                            pctl.cboUnit = New ComboBox
                            pctl.cboUnit.DropDownStyle = ComboBoxStyle.DropDownList
                            pctl.cboUnit.Top = yp2
                            pctl.cboUnit.Left = 133
                            Dim prt0 = DirectCast(prop, clsPartProperty)
                            Dim lst = prt0.Units()
                            ' The unit currently in use is added first, then every other unit
                            ' whose name differs, so the current unit sits at index 0 without a
                            ' duplicate.
                            If u.unitUsed IsNot Nothing Then
                                pctl.cboUnit.Items.Add(u.unitUsed)
                            End If
                            For Each un In lst
                                If u.unitUsed Is Nothing OrElse un.name <> u.unitUsed.name Then
                                    pctl.cboUnit.Items.Add(un)
                                End If
                            Next
                            pctl.cboUnit.SelectedItem = u.unitUsed
                            ' If selecting unitUsed failed, for example because it is Nothing, the
                            ' first unit is selected; any exception is logged and the row stays
                            ' without a finished unit box.
                            If pctl.cboUnit.SelectedIndex < 0 Then pctl.cboUnit.SelectedIndex = 0
                            pnl.Controls.Add(pctl.cboUnit)
                            pctl.cboUnit.BringToFront()
                        End If
                    Catch ex As Exception
                        PrintErr(ex, False, "")
                    End Try
                End If

                ypos = ypos + 30
            End If
        ElseIf pctl.controlType = ControlType.ComboBox Then
            Dim prt = parts(0)
            pctl.value = getPropVal(prt, pctl)
            Dim cbo = pctl.adDrop.getCbo()
            cbo.Top = yp2
            ypos = ypos + 30

            pnl.Controls.Add(cbo)
            ' An empty selection falls back to the first item so that Apply never copies a missing
            ' selection.
            If cbo.Items.Count > 0 AndAlso cbo.SelectedItem Is Nothing Then
                cbo.SelectedIndex = 0
            End If
            cbo.BringToFront()

            pctl.adDrop.attr = pctl.partAttribute
        ElseIf pctl.controlType = ControlType.CheckBox Then
            Dim prt = parts(0)
            pctl.value = getPropVal(prt, pctl)

            pctl.adCheck.getCheckBox.Top = yp2
            ypos = ypos + 30
            pnl.Controls.Add(pctl.adCheck.getCheckBox)

            ' The box is ticked only when the stored value equals the control's checked value; any
            ' other value shows it unticked.
            If pctl.adCheck.checkedValue = pctl.value Then
                pctl.adCheck.getCheckBox.Checked = True
            Else
                pctl.adCheck.getCheckBox.Checked = False
            End If
            pctl.adCheck.getCheckBox.BringToFront()
            pctl.adCheck.attr = pctl.partAttribute
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            DockManager.CloseDockOfCtl(Me)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' For each part, the target control is looked up by attribute on that part's own form, and
    ''' only ticked rows are copied. DoCmd runs once after all parts are updated.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            For Each prt In parts
                For Each pp In partPropInfos
                    If pp.chk.Checked Then
                        Dim ctlFrom = pp.pctl
                        Dim ctlTo = getPCTLbyAttr(prt.DP_Type.adsimForm.partControls, pp.pctl.partAttribute)
                        TransferPropsSet(ctlFrom, ctlTo, prt)
                    End If
                Next
            Next
            DoCmd("Modify Multiple Parts Properties", True)
            DockManager.CloseDockOfCtl(Me)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Checkbox and combo values go through the target control and then setPropVal. Text values are
    ''' written straight into the part's user property, together with the unit when one was chosen.
    ''' </summary>
    Private Sub TransferPropsSet(ByVal fromPCtl As PartControl, ByRef toPctl As PartControl, ByVal prt As Part)
        toPctl.value = fromPCtl.value
        Select Case (fromPCtl.controlType)
            Case ControlType.CheckBox
                toPctl.adCheck.getCheckBox().Checked = fromPCtl.adCheck.getCheckBox().Checked
                setPropVal(prt, toPctl)
            Case ControlType.ComboBox
                ' Copying by index assumes the target combo lists its items in the same order as
                ' the template.
                toPctl.adDrop.getCbo().SelectedIndex = fromPCtl.adDrop.getCbo().SelectedIndex
                setPropVal(prt, toPctl)
            Case ControlType.TextBox
                toPctl.value = fromPCtl.value
                Dim u As UserProp = getUPropOfPctl(toPctl, prt.userProps)
                u.value = toPctl.value
                ' cboUnit exists only for non-unitless properties, so unitless ones keep their
                ' current unit.
                If fromPCtl.cboUnit IsNot Nothing Then
                    u.unitUsed = CType(fromPCtl.cboUnit.SelectedItem, Unit)
                End If
        End Select
    End Sub
End Class
