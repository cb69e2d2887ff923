' Builds and runs the docked forms that edit a part's properties. ADSimFormProps holds a part's
' PartControl list and an optional FormLayout tree. showForm walks that tree into stacked panels,
' and addPCtlToForm places each control's label and its widget, loading the value from the part.
' OK writes every control back through setPropVal, redraws when needed and closes the dock.
' FormClosing asks before discarding detected changes. Dropdown and checkbox changes show or hide
' frame panels through the DockUPropInfo that showForm shares with them, and setCPart must run
' before any of this.
Option Strict On

Imports ELBEVEL.GlbDocks
Imports WeifenLuo.WinFormsUI.Docking
Imports ELBEVEL.GlbDocks.DockManager
Imports System.Xml.Serialization
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbUnit
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbUtility.Util
Imports ELBEVEL.GlbPartProperties
Imports ELBEVEL.GlbMain
Imports ELBEVEL.GlbDraw

''' <summary>
''' The helpers, types and handlers for property forms share one module-level field, the calculator
''' that is currently open.
''' </summary>
Public Module GlbForms
    'Holds an instance of calculator to paste back in text box' value.
    Public currentCalc As ctlCalculator

    ''' <summary>
    ''' The link label's Name holds the control's file name, set in addPCtlToForm, so Process.Start
    ''' hands that file to the shell to open. Any failure is reported through PrintErr and is not
    ''' thrown to the click.
    ''' </summary>
    Private Sub LinkLabel_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lnk As LinkLabel = CType(sender, LinkLabel)
            Process.Start(lnk.Name)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Encodes a part and an attribute into one button name, decoded again by
    ''' getPrtAndAttrFromBtnName. For example, key "P12" and attribute "Len" give "P12$Len".
    ''' </summary>
    Public Function getBtnNameForPrtAttr(ByVal prt As Part, ByVal attr As String) As String
        Return prt.GlobalKey & "$" & attr
    End Function

    ''' <summary>
    ''' Splits on "$", takes the first piece as the part key and the second as the attribute, then
    ''' resolves the part through CMod. A name without "$" has no second piece, so reading
    ''' nameParts(1) throws. Any "$" inside the key or the attribute would shift the pieces, and
    ''' only the first two pieces are used.
    ''' </summary>
    Public Sub getPrtAndAttrFromBtnName(ByVal btnName As String, ByRef outPrt As Part, ByRef outAttr As String)
        Dim btnText As String = btnName
        Dim prtKey As String
        Dim nameParts() As String = btnText.Split("$"c)
        prtKey = nameParts(0)
        outAttr = nameParts(1)
        outPrt = CMod.getPartWGlobalKey(prtKey)
    End Sub

#Region "ADSimFormProps"
    ''' <summary>
    ''' A plain Form whose constructor assigns the application icon from resources.
    ''' </summary>
    Public Class ADSimForm
        Inherits Form
        Sub New()
            Me.Icon = My.Resources.ADFlo
        End Sub
    End Class

    ''' <summary>
    ''' The per-part definition of a property form: a title, an image file, the controls and an
    ''' optional layout. dck and the current part exist only at run time. XmlIgnore keeps them out
    ''' of XML serialization, and NonSerialized keeps dck out of binary serialization.
    ''' </summary>
    <Serializable()> Public Class ADSimFormProps
        Public title As String
        ''' <summary>
        ''' A path relative to GetImagesPath. showForm joins the two by plain string concatenation
        ''' and shows the image only when that file exists.
        ''' </summary>
        Public formImgLoc As String
        Public partControls As New List(Of PartControl)

        ''' <summary>
        ''' When Nothing, showForm builds a flat layout from partControls. isAnyControlChanged and
        ''' the OK button then iterate partControls directly instead of the tree.
        ''' </summary>
        Public frmLayout As FormLayout

        ''' <summary>
        ''' Replaced by a new DockContent on each showForm call. OK and Cancel close whichever dock
        ''' it holds at the time.
        ''' </summary>
        <NonSerialized(), XmlIgnore()> Public dck As DockContent


        ' all things under here are not serialized
        ' -----------------------------------------
        ' ********* details below ***************
        <XmlIgnore()> Private _currentPart As Part
        <XmlIgnore()> Private _currentPartKey As String
        ''' <summary>
        ''' Stores the key together with the resolved part. showForm, isAnyControlChanged and the OK
        ''' button all read _currentPart, so this must run before any of them.
        ''' </summary>
        Public Sub setCPart(ByVal part_key As String)
            _currentPart = CMod.getPartWGlobalKey(part_key)
            _currentPartKey = part_key
        End Sub

        Public Function getCPartKey() As String
            Return _currentPartKey
        End Function

        Public Function getCPart() As Part
            Return _currentPart
        End Function

        ' frmClosing events of docking form.
        Public Sub warnIfControlChanged(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            Try
                Dim ctlRef As Control = CType(sender, Control)
                If Me.isAnyControlChanged = True Then
                    If Util.PrintWarn("Values changed will not be saved. Is this OK?",
                                    MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        'not OK, cancel the close event.
                        e.Cancel = True
                    Else ' dont save, trigger closing and let program destroy the form
                        DockManager.PreDockClose(ctlRef)
                    End If
                Else
                    DockManager.PreDockClose(ctlRef)
                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")

            End Try
        End Sub
        ''' <summary>
        ''' Compares each control's current value with the matching user prop of the current part
        ''' and returns True at the first difference. For text controls with units, the selected
        ''' unit and the text are first written onto the user prop's prtProp, and then both value
        ''' and unit are compared. For example, text "5" left unchanged but a different unit
        ''' selected makes the unit comparison differ, so the result is True.
        ''' </summary>
        Public Function isAnyControlChanged() As Boolean
            Dim code As Part = Me._currentPart

            If Not frmLayout Is Nothing Then
                ' get all the tree items
                Dim lstSnodes As List(Of FormLayout.Tree) = frmLayout.getAllSNodes
                ' getAllSNodes includes frame nodes such as "Frame.X". They match no
                ' partAttribute, so they contribute nothing.
                For Each it As FormLayout.Tree In lstSnodes
                    ' check against availablecontrols attribute strings.
                    For Each pctl As PartControl In partControls
                        If pctl.partAttribute = it.str Then
                            Dim up As UserProp = getUPropOfPctl(pctl, code.userProps)
                            If Not up.prtProp Is Nothing AndAlso Not TypeOf up.prtProp Is prpUnitless _
                                AndAlso pctl.controlType = ControlType.TextBox Then ' make sure it isnt a unitless control
                                ' skip the check if there isnt a combobox
                                ' check value and unit if the control has combobox
                                If IsNothing(pctl.cboUnit) Then
                                    ' Exit For leaves only the control loop, so a unit-bearing
                                    ' text control without a unit combobox goes uncompared and the
                                    ' scan moves on to the next tree node.
                                    Exit For
                                End If

                                ' These assignments change the user prop's property object itself,
                                ' before OK is pressed. The unit is set before the value is
                                ' assigned.
                                up.prtProp.setUnit(CType(pctl.cboUnit.SelectedItem, Unit))
                                up.prtProp.value = pctl.value
                                If up.value <> up.prtProp.value Then
                                    Return True
                                End If
                                If up.UnitName <> up.prtProp.unit Then
                                    Return True
                                End If
                            Else ' if unitless prop or not text control, check value from textbox
                                If up.value <> pctl.value Then
                                    Return True
                                End If
                            End If
                            ' Only the first control whose attribute matches this node is checked.
                            ' Any later control with the same attribute is ignored.
                            Exit For
                        End If
                    Next
                Next
            Else
                ' for every partControl, check if the value changed compared to userprop equiv
                For Each pctl As PartControl In partControls
                    Dim up As UserProp = getUPropOfPctl(pctl, code.userProps)
                    If Not up.prtProp Is Nothing AndAlso Not TypeOf up.prtProp Is prpUnitless _
                        AndAlso pctl.controlType = ControlType.TextBox Then ' make sure it isnt a unitless control
                        ' get from the user prop unitvalues -- ignore the default unit chosen in userprop
                        If Not IsNothing(pctl.cboUnit) Then
                            up.prtProp.setUnit(CType(pctl.cboUnit.SelectedItem, Unit))
                            up.prtProp.value = pctl.value
                            If up.value <> up.prtProp.value Then
                                Return True
                            End If
                            If up.UnitName <> up.prtProp.unit Then
                                Return True
                            End If
                        End If
                    Else ' if not text control, check value from textbox
                        If up.value <> pctl.value Then
                            Return True
                        End If
                    End If
                Next
            End If

            ' False is reached only when every compared control matched its user prop.
            Return False
        End Function

        ''' <summary>
        ''' A linear search in list order. The first control with the attribute wins, and Nothing is
        ''' returned when no control has it.
        ''' </summary>
        Public Function GetPartControl(ByVal prtAttrib As String) As PartControl
            For Each prt As PartControl In partControls
                If prt.partAttribute = prtAttrib Then
                    Return prt
                End If
            Next
            Return Nothing
        End Function

    End Class

#End Region

#Region "PartControl"

    ''' <summary>
    ''' Button has no ADControl wrapper. For a Button control, PartControl.ADCtl returns Nothing and
    ''' value is stored in attributeValue.
    ''' </summary>
    <Serializable()> Public Enum ControlType
        TextBox
        ComboBox
        Button
        CheckBox

    End Enum
    ' part control - like a PartProperty in a part but with text details only.
    <Serializable()> Public Class PartControl
        Public partAttribute As String
        ''' <summary>
        ''' Backing store used by value only when ADCtl is Nothing, such as for the Button type.
        ''' </summary>
        Public attributeValue As String
        Public adDrop As ADDropDownBox
        Public adText As ADTextBox
        Public adCheck As ADCheckBox
        ''' <summary>
        ''' Picks the wrapper field that matches controlType. Button, or any other value, gives
        ''' Nothing.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property ADCtl() As ADControl
            Get
                If Me.controlType = GlbForms.ControlType.TextBox Then
                    Return Me.adText
                ElseIf Me.controlType = GlbForms.ControlType.ComboBox Then
                    Return Me.adDrop
                ElseIf Me.controlType = GlbForms.ControlType.CheckBox Then
                    Return Me.adCheck
                Else
                    Return Nothing
                End If
            End Get
        End Property


        Public controlType As ControlType
        Public label As String
        ''' <summary>
        ''' Created by addPCtlToForm only for text properties that carry units. isAnyControlChanged
        ''' and the OK button read the selected Unit from it, and each checks for Nothing first.
        ''' </summary>
        <NonSerialized, XmlIgnore()> Public cboUnit As ComboBox

        Public description As String
        Public fileName As String

        ''' <summary>
        ''' An optional control gets a checkbox. When the box is unchecked, value reports
        ''' uncheckedValue whatever the widget holds.
        ''' </summary>
        Public isOptional As Boolean = False
        ' this will look normally if unchecked.
        Public isSet As Boolean = False
        ''' <summary>
        ''' Also decides the initial check state in addPCtlToForm: a loaded value different from
        ''' this one starts checked.
        ''' </summary>
        Public uncheckedValue As String = ""

        ''' <summary>
        ''' A parameterless constructor, which XmlSerializer requires to create instances when
        ''' reading.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Creates only the wrapper for the given type, and Button creates none. The checkbox
        ''' wrapper keeps its defaults of "1" checked and "0" unchecked.
        ''' </summary>
        Public Sub New(ByVal control_type_ As ControlType, ByVal part_attribute_ As String, ByVal label_ As String,
                       Optional ByVal isOptional_ As Boolean = False, Optional ByVal uncheckedValue_ As String = "")

            partAttribute = part_attribute_
            label = label_
            controlType = control_type_
            isOptional = isOptional_
            uncheckedValue = uncheckedValue_
            Select Case control_type_
                Case ControlType.TextBox
                    adText = New ADTextBox(isOptional_, uncheckedValue_)
                Case ControlType.ComboBox
                    adDrop = New ADDropDownBox(isOptional_, uncheckedValue_, part_attribute_)

                Case ControlType.CheckBox
                    adCheck = New ADCheckBox(part_attribute_)

            End Select
        End Sub

        ''' <summary>
        ''' Reads and writes through the current wrapper, so the string format is the wrapper's own.
        ''' Examples are the dropdown's CboItem value, or the checkbox's checkedValue and
        ''' uncheckedValue.
        ''' </summary>
        <XmlIgnore()> Public Property value() As String
            Get
                Dim adCtlReferred As ADControl = ADCtl
                If adCtlReferred Is Nothing Then
                    Return Me.attributeValue
                Else
                    Return adCtlReferred.value
                End If

            End Get
            Set(ByVal value As String)
                If ADCtl Is Nothing Then
                    Me.attributeValue = value
                Else
                    ADCtl.value = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' For example, label "Length" and attribute "L" give "Length (L)".
        ''' </summary>
        Public Overrides Function toString() As String
            Return label & " (" & partAttribute & ")"
        End Function

    End Class
#End Region

#Region "FormLayout"

    ''' <summary>
    ''' Arranges a form's controls. The tree's nodes are attribute names or frame markers, and
    ''' frames holds each frame's settings. A frame node's str is FRAME_PRE followed by the frame
    ''' name. showForm strips the prefix to get a caption and then finds the Frame by that caption,
    ''' so the two must match exactly.
    ''' </summary>
    <Serializable()> Public Class FormLayout
        Public treeNd As Tree
        Public frames As List(Of Frame)
        ' frame names exist as "Frame.name" in tree->nodes
        Public Const FRAME_PRE As String = "Frame."
        Public Const FRAME_ADVANCED As String = "Advanced"

        ''' <summary>
        ''' One layout node. The root has no str, and frame nodes may nest.
        ''' </summary>
        <Serializable()> Public Class Tree
            Public str As String
            Public nodes As List(Of Tree)
            ''' <summary>
            ''' Not serialized, so it is Nothing after loading until getAllSNodes or
            ''' getDeepSChildNodes runs and restores it.
            ''' </summary>
            <XmlIgnore()> Public parent As Tree
            Public Sub New()
                nodes = New List(Of Tree)
            End Sub

            Public Sub New(ByVal str_ As String)
                nodes = New List(Of Tree)
                str = str_
            End Sub
            Public Overrides Function ToString() As String
                Return str
            End Function

        End Class
        <Serializable()> Public Class Frame
            Public Sub New()

            End Sub
            Public Sub New(ByVal Name_ As String, ByVal Title_ As String)
                name = Name_
                title = Title_
            End Sub
            ''' <summary>
            ''' Returns the title itself when ObjectExistsInList finds no matching frame. Otherwise
            ''' it appends counters from 1 upward. For example, with "Pipe" and "Pipe1" taken, it
            ''' tries "Pipe1" and then returns "Pipe2".
            ''' </summary>
            Public Shared Function getName(ByVal efrmlay As FormLayout, ByVal Title_ As String) As String
                If Not ObjectExistsInList(Title_, efrmlay.frames) Then
                    Return Title_
                End If
                Dim name As String = Title_
                Dim i As Integer = 1
                Do
                    name = Title_ & CStr((i))
                    i += 1
                Loop Until Not ObjectExistsInList(name, efrmlay.frames)
                Return name
            End Function
            Public name As String
            Public title As String
            Public isExpanded As Boolean
            ''' <summary>
            ''' In isGoingToDisplay(Part) this is evaluated as an expression. The change handlers
            ''' compare it directly with a control's attribute name. An empty value or Nothing means
            ''' the frame is always shown.
            ''' </summary>
            Public dependent As String
            ''' <summary>
            ''' The value that hides the frame. With isDependentInverse set, it is the only value
            ''' that keeps the frame shown.
            ''' </summary>
            Public dependentValue As String = "0"
            Public isDependentInverse As Boolean = False

            ''' <summary>
            ''' Evaluates dependent against the part and returns False, meaning hide, when the
            ''' result matches dependentValue. Values match as text, or as numbers when both parse.
            ''' For example, dependentValue "0" and a result "0.0" match numerically, so the frame
            ''' is hidden. With isDependentInverse, any mismatch hides the frame instead.
            ''' </summary>
            Public Function isGoingToDisplay(ByVal prt As Part) As Boolean
                Dim shrPrt As Boolean = True
                If Not dependent Is Nothing AndAlso dependent <> "" Then ' if there is dependency
                    prt.DP_Type.PreGetEvaluatedValue(True, prt)
                    Dim dep As String = EvaluateExpression(dependent, prt, True, New List(Of String))
                    If Not isDependentInverse Then
                        If dependentValue = dep Then
                            shrPrt = False
                        Else ' try numbers
                            If IsNumber(dep) AndAlso IsNumber(dependentValue) AndAlso
                                ConvertStringToSingle(dep) = ConvertStringToSingle(dependentValue) Then
                                shrPrt = False
                            End If
                        End If
                    Else
                        ' In the inverse case, two numbers are compared only numerically, so "1.0"
                        ' against "1" counts as equal and keeps the frame shown. Otherwise the
                        ' plain strings are compared.
                        If IsNumber(dep) AndAlso IsNumber(dependentValue) Then
                            If ConvertStringToSingle(dep) <> ConvertStringToSingle(dependentValue) Then
                                shrPrt = False
                            End If
                        ElseIf dependentValue <> dep Then
                            shrPrt = False

                        End If
                    End If
                End If
                Return shrPrt
            End Function
            ''' <summary>
            ''' The same rules as the Part overload, but applied to a value the caller already has,
            ''' such as a control's current value. The dropdown and checkbox handlers use it to
            ''' avoid evaluating the expression again.
            ''' </summary>
            Public Function isGoingToDisplay(ByVal checkedValue As String) As Boolean
                Dim shrPrt As Boolean = True
                If Not dependent Is Nothing AndAlso dependent <> "" Then ' if there is dependency
                    If Not isDependentInverse Then
                        If dependentValue = checkedValue Then
                            shrPrt = False
                        Else ' try numbers
                            If IsNumber(checkedValue) AndAlso IsNumber(dependentValue) AndAlso
                                ConvertStringToSingle(checkedValue) = ConvertStringToSingle(dependentValue) Then
                                shrPrt = False
                            End If
                        End If
                    Else
                        If IsNumber(checkedValue) AndAlso IsNumber(dependentValue) Then
                            If ConvertStringToSingle(checkedValue) <> ConvertStringToSingle(dependentValue) Then
                                shrPrt = False
                            End If
                        ElseIf dependentValue <> checkedValue Then
                            shrPrt = False

                        End If
                    End If
                End If
                Return shrPrt
            End Function
            Public Overrides Function ToString() As String
                Return name
            End Function
        End Class

        ''' <summary>
        ''' Starts with an empty root node and no frames. This parameterless constructor is also the
        ''' one XmlSerializer uses.
        ''' </summary>
        Public Sub New()
            Me.treeNd = New Tree
            frames = New List(Of Frame)
        End Sub
        ' construct formlayout content from the list of pctls only
        Public Sub New(ByVal lstPctls As List(Of PartControl))
            Me.treeNd = New Tree
            frames = New List(Of Frame)
            For Each pctl As PartControl In lstPctls
                treeNd.nodes.Add(New Tree(pctl.partAttribute))
            Next
        End Sub

        ''' <summary>
        ''' Returns all descendants of nd in depth-first preorder, not including nd itself, and sets
        ''' each one's parent on the way. For example, children A(B, C) and D give A, B, C, D.
        ''' </summary>
        Public Function getDeepSChildNodes(ByVal nd As Tree) As List(Of Tree)
            Dim llst As List(Of Tree) = New List(Of Tree)
            For Each n As Tree In nd.nodes
                llst.Add(n)
                n.parent = nd
                Dim childs = getDeepSChildNodes(n)
                For Each childn As Tree In childs
                    llst.Add(childn)
                Next
            Next
            Return llst
        End Function

        ''' <summary>
        ''' Returns the node "Frame.Advanced". When blnCreate is set and no such frame exists, it
        ''' adds the Frame and a new top-level node. If the frame exists but no node has that
        ''' string, getSNd returns Nothing.
        ''' </summary>
        Public Function getAdvancedFrame(ByVal blnCreate As Boolean) As Tree
            Dim sobjStr As String = FRAME_ADVANCED
            Dim frm As Frame = Nothing
            If ObjectExistsInList(sobjStr, frames) Then
                frm = CType(getObjectFromList(sobjStr, frames), Frame)
                Return getSNd(FRAME_PRE & sobjStr)

            ElseIf blnCreate Then
                frm = New Frame(sobjStr, sobjStr)
                Dim tre As New Tree(FRAME_PRE & frm.name)
                treeNd.nodes.Add(tre)
                frames.Add(frm)
                Return tre

            Else
                Return Nothing
            End If
        End Function

        Public Function getFrame(ByVal name As String) As Frame
            Dim frm As Frame = Nothing
            If ObjectExistsInList(name, frames) Then
                frm = CType(getObjectFromList(name, frames), Frame)
                Return frm
            End If
            Return Nothing
        End Function

        ' gets all nodes of the tree.
        Public Function getAllSNodes() As List(Of Tree)
            Dim llst As New List(Of Tree)
            For Each tre As Tree In treeNd.nodes
                llst.Add(tre)
                tre.parent = Me.treeNd
                Dim childs = getDeepSChildNodes(tre)
                For Each childn As Tree In childs
                    llst.Add(childn)
                Next
            Next
            Return llst
        End Function

        ''' <summary>
        ''' An empty name returns the root. Otherwise the first node in preorder whose str matches
        ''' is returned, or Nothing when none does.
        ''' </summary>
        Public Function getSNd(ByVal Name_ As String) As Tree
            Dim name As String = Name_
            Select Case name
                Case ""
                    Return Me.treeNd
            End Select

            For Each n As Tree In getAllSNodes()
                If n.str = name Then
                    Return n
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Only the first matching node is renamed. An unknown name makes getSNd return Nothing,
        ''' and the assignment then throws.
        ''' </summary>
        Public Sub renameProp(ByVal name_old As String, ByVal name_new As String)
            Dim nd As Tree = getSNd(name_old)
            nd.str = name_new

        End Sub
        ''' <summary>
        ''' getSNd runs getAllSNodes, which sets nd.parent, so the removal works even on a freshly
        ''' loaded tree. The node's whole subtree goes with it.
        ''' </summary>
        Public Sub removeProp(ByVal name As String)
            Dim nd As Tree = getSNd(name)
            nd.parent.nodes.Remove(nd)
        End Sub


        <Serializable()> Public Class ADFormFrame
            Public isCollapsible As Boolean
            Public title As String
            Public controls As New List(Of String) ' may be a tag string 'tag.TAG'
            Public Sub New()

            End Sub
        End Class

    End Class
#End Region

#Region "ADControl"
    ''' <summary>
    ''' XmlInclude registers the three concrete wrappers with XmlSerializer. Each wrapper exposes
    ''' its widget's state as one string through value.
    ''' </summary>
    <Serializable(), XmlInclude(GetType(ADTextBox)), XmlInclude(GetType(ADCheckBox)), XmlInclude(GetType(ADDropDownBox))>
    Public MustInherit Class ADControl
        Public MustOverride Property value() As String
        Protected Sub New()

        End Sub

        ' given the Index of the frame in the Docktagstab, get the panelIndex in lstPanel
        Protected Function getIndexOfPanelForFrame(ByVal dckInfo As DockUPropInfo, ByVal frameIndex As Integer) As Integer
            Dim indexPnl As Integer = -1
            Dim frm As FormLayout.Frame = dckInfo.lstFrames(frameIndex)
            For i As Integer = 0 To dckInfo.lstPanels.Count - 1
                Dim ctrl As Control = dckInfo.lstPanels(i)
                If TypeOf ctrl Is ctlCollapse Then
                    Dim dckPnl As ctlCollapse = CType(ctrl, ctlCollapse)
                    If dckPnl.CaptionTitle = frm.name Then
                        Return i
                    End If
                    dckPnl = Nothing
                End If
            Next

            Return indexPnl
        End Function
    End Class
    ''' <summary>
    ''' Wraps a TextBox and an optional CheckBox. Both widgets are created by field initializers and
    ''' are not serialized. The Nothing checks in value cover instances built without those
    ''' initializers running.
    ''' </summary>
    <Serializable()> Public Class ADTextBox
        Inherits ADControl
        Public isOptional As Boolean = False
        Public uncheckedValue As String = ""
        <NonSerialized(), XmlIgnore()> Public txt As New TextBox
        <NonSerialized(), XmlIgnore()> Public chk As New CheckBox

        Public Sub New()

        End Sub

        Public Sub New(ByVal isOptional_ As Boolean, ByVal uncheckedValue_ As String)
            isOptional = isOptional_
            uncheckedValue = uncheckedValue_
        End Sub
        ''' <summary>
        ''' When optional and unchecked, the text is ignored and uncheckedValue is returned. Setting
        ''' checks the box exactly when the new value differs from uncheckedValue, and the text is
        ''' always written. For example, with uncheckedValue "", setting "3" checks the box and
        ''' shows 3.
        ''' </summary>
        Public Overrides Property value() As String
            Get
                If isOptional AndAlso Not chk Is Nothing AndAlso Not chk.Checked Then
                    Return uncheckedValue
                Else
                    If txt Is Nothing Then : Return ""
                    Else : Return txt.Text
                    End If
                End If
            End Get
            Set(ByVal value As String)
                If txt Is Nothing Then : txt = New TextBox : End If
                If (isOptional) Then
                    If chk Is Nothing Then : chk = New CheckBox : End If
                    If value <> uncheckedValue Then
                        chk.Checked = True
                    Else
                        chk.Checked = False

                    End If
                End If
                txt.Text = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Wraps a drop-down list whose entries are CboItems. value is the selected item's value
    ''' string, not its displayed text.
    ''' </summary>
    <Serializable()> Public Class ADDropDownBox
        Inherits ADControl

        '' composed of a Combobox.Text (as value) and unit for value (as tag).
        '' for eg. Text =5, tag = mcp for 5mcp.
        '' the property =5 stored in Value and unit in tag.
        <Serializable()> Public Class CboItem
            Public text As String
            Public value As String
            Public Overrides Function ToString() As String
                Return text
            End Function
            Public Sub New()

            End Sub
            Public Sub New(ByVal text_ As String, ByVal value_ As String)
                text = text_
                value = value_

            End Sub
        End Class
        Public isOptional As Boolean = False
        Public uncheckedValue As String = ""

        ''' <summary>
        ''' Declared WithEvents so that selection changes run chk_CheckedChanged, which drives
        ''' dependent frames.
        ''' </summary>
        <NonSerialized(), XmlIgnore()> Private WithEvents cbo As New ComboBox
        <NonSerialized(), XmlIgnore()> Public chk As New CheckBox
        <XmlIgnore()> Public attr As String
        ''' <summary>
        ''' Left Nothing until showForm assigns it after the panels are built. Until then, the
        ''' selection handler does nothing.
        ''' </summary>
        <XmlIgnore()> Public dckInfo As DockUPropInfo

        ''' <summary>
        ''' Serialized item list used by getTextOfValue. addItem puts an item only into the
        ''' ComboBox, not into this list.
        ''' </summary>
        Public items As New List(Of CboItem)
        Public Sub addItem(ByVal itm As CboItem)
            cbo.Items.Add(itm)
        End Sub
        ''' <summary>
        ''' When optional and unchecked, returns uncheckedValue. Otherwise it returns the selected
        ''' CboItem's value, or "" when nothing is selected. The selected item must be a CboItem, or
        ''' the cast throws.
        ''' </summary>
        Public Overrides Property value() As String
            Get
                If isOptional AndAlso Not chk.Checked Then ' if unchecked
                    Return uncheckedValue
                Else
                    If cbo Is Nothing Then : Return ""
                    Else
                        If Not cbo.SelectedItem Is Nothing Then
                            Dim itm As CboItem = CType(cbo.SelectedItem, CboItem)
                            Return itm.value
                        Else : Return ""
                        End If

                    End If
                End If
            End Get
            Set(ByVal value As String)
                ' Unlike ADTextBox, the checkbox state here depends on the value being non-empty,
                ' not on uncheckedValue. addPCtlToForm later overrides that state.
                If cbo Is Nothing Then : cbo = New ComboBox : End If
                If (isOptional) Then
                    If chk Is Nothing Then : chk = New CheckBox : End If
                    If value <> "" Then
                        chk.Checked = True
                    Else
                        chk.Checked = False

                    End If
                End If

                ' get the text of the value
                cbo.Text = getTextOfValue(value)
            End Set
        End Property
        ' get output of a value compared to combobox.
        Public Function getTextOfValue(val As String) As String
            For Each itm As CboItem In items
                If itm.value = val Then
                    Return itm.text
                End If
            Next
            Return val
        End Function

        Public Function getCbo() As ComboBox
            Return cbo
        End Function

        ''' <summary>
        ''' Replaces the combobox with a fresh, empty drop-down list. Being WithEvents, the
        ''' selection handler is moved to the new instance, and items already added to the old box
        ''' are lost.
        ''' </summary>
        Public Sub InitializeCombobox()
            cbo = New ComboBox
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        ''' <summary>
        ''' Sets DropDownList on the initializer-created box, so only listed items can be chosen.
        ''' </summary>
        Public Sub New()
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        ''' <summary>
        ''' Chains to New() so the drop-down style is applied before the settings are stored.
        ''' </summary>
        Public Sub New(ByVal isOptional_ As Boolean, ByVal uncheckedValue_ As String, ByVal part_attr_ As String)
            Me.New()
            isOptional = isOptional_
            uncheckedValue = uncheckedValue_
            Me.attr = part_attr_
        End Sub

        ' hides or exposes dependent panels
        Public Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectedIndexChanged
            Try
                If Not dckInfo Is Nothing Then

                    ' For Each property of dockable form, collect the frame dependents referring to this control.
                    For frm As Integer = 0 To dckInfo.lstFrames.Count - 1
                        Dim ofrm As FormLayout.Frame = dckInfo.lstFrames(frm)
                        If ofrm.dependent = attr Then ' if control is dependent upon
                            ' for each dependent referring to this control,
                            ' if frame's dependent is the same as this control value, show panel.
                            ' if checkbox unchecked, hide panel always.
                            Dim chkVal As String = Me.value
                            ' get panel corresponding to frame.
                            Dim indexPnl = getIndexOfPanelForFrame(Me.dckInfo, frm)
                            If indexPnl <> -1 Then
                                If ofrm.isGoingToDisplay(chkVal) Then
                                    dckInfo.lstPanels(indexPnl).Show()
                                Else
                                    dckInfo.lstPanels(indexPnl).Hide()

                                End If
                            End If
                        End If
                    Next

                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub
    End Class

#Region "button"
    ''' <summary>
    ''' The OK button of a property form. Parent supplies the controls, the layout, the current part
    ''' and the dock to close.
    ''' </summary>
    Public Class EButton

        Public Parent As ADSimFormProps
        Public WithEvents btn As Button = New Button
        Public Sub New(ByVal parent_ As ADSimFormProps)

            Parent = parent_
        End Sub

        ''' <summary>
        ''' Writes every control's value into the current part, in layout order when a layout exists
        ''' and in list order otherwise. It redraws for fluid parts or when the part's name changed,
        ''' closes the dock, and passes a description of the change to DoCmd.
        ''' </summary>
        Public Sub Click_Event(sender As System.Object, e As System.EventArgs) Handles btn.Click
            Try
                Dim code As Part = Parent.getCPart
                Dim bPrtChanged As Boolean = False
                ' for every property of part, copy val into prt
                Dim cppart As String = GlbUtility.Util.getPartName(code)
                If Not Parent.frmLayout Is Nothing Then
                    Dim lstSnodes As List(Of FormLayout.Tree) = Parent.frmLayout.getAllSNodes
                    For Each it As FormLayout.Tree In lstSnodes
                        For Each pctl As PartControl In Parent.partControls
                            If pctl.partAttribute = it.str Then
                                Try
                                    ' When setPropVal throws, the fallback fetches the property
                                    ' object from prtType by the attribute name, applies the
                                    ' selected unit, and sets value through late binding.
                                    util.setPropVal(code, pctl)
                                Catch ex As Exception
                                    Dim prop As clsPartProperty = CType(CallByName(code.prtType, pctl.partAttribute, CallType.Get), clsPartProperty)
                                    If Not pctl.cboUnit Is Nothing Then
                                        prop.setUnit(CType(pctl.cboUnit.SelectedItem, Unit))
                                    End If
                                    CallByName(prop, "value", CallType.Set, pctl.value)
                                End Try

                                ' Only the first control matching this node is written. A later
                                ' control with the same attribute is not.
                                Exit For
                            End If


                        Next
                    Next
                Else ' just create propertyvariables for partcontrols available
                    For Each pctl As PartControl In Parent.partControls
                        Try
                            util.setPropVal(code, pctl)
                        Catch ex As Exception
                            Dim prop As clsPartProperty = CType(CallByName(code.prtType, pctl.partAttribute, CallType.Get), clsPartProperty)
                            If Not pctl.cboUnit Is Nothing Then
                                prop.setUnit(CType(pctl.cboUnit.SelectedItem, Unit))
                            End If
                            CallByName(prop, "value", CallType.Set, pctl.value)
                        End Try
                    Next
                End If

                ' check if there is real changes in props which need to redraw the part
                ' for pipes with opposite properties, change ev will not be captured as fstr
                ' or tstr will become opposite (which is same as ev!), hence check for real changes after replace val
                Dim cpppart As String = GlbUtility.Util.getPartName(code)
                ' A name that differs before and after the writes marks the part as changed. Fluid
                ' parts are redrawn regardless.
                If cppart <> cpppart Then bPrtChanged = True
                If code.pType = PartTypeEnum.Fluid OrElse bPrtChanged Then currDraw.draw_objects()

                If Not Me.Parent.dck Is Nothing Then
                    DockManager.CloseDockCont(CType(Me.Parent.dck, DockContent))
                End If

                DoCmd("Modified Properties of part <" & cpppart & "> key <" & code.GlobalKey & ">", False)
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' The Cancel button. It writes nothing to the part and only closes the dock held by Parent.
    ''' </summary>
    Public Class ECancelButton

        Public Parent As ADSimFormProps
        Public WithEvents btn As Button = New Button
        Public Sub New(ByVal parent_ As ADSimFormProps)

            Parent = parent_

        End Sub

        ' simply close the form
        Public Sub Click_Event(sender As System.Object, e As System.EventArgs) Handles btn.Click
            Try
                If Not Me.Parent.dck Is Nothing Then
                    DockManager.CloseDockCont(CType(Me.Parent.dck, DockContent))
                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub
    End Class

#End Region
#End Region
#Region "Form building."

    ''' <summary>
    ''' Maps a CheckBox's state to two strings, "1" and "0" by default. attr and dckInfo let its
    ''' change handler drive frames that depend on this attribute.
    ''' </summary>
    <Serializable()> Public Class ADCheckBox
        Inherits ADControl
        <NonSerialized(), XmlIgnore()> Private WithEvents chk As CheckBox = New CheckBox
        <XmlIgnore()> Public attr As String
        <XmlIgnore()> Public dckInfo As DockUPropInfo
        Public checkedValue As String = "1"
        Public uncheckedValue As String = "0"
        ''' <summary>
        ''' Runs on every CheckedChanged, including programmatic ones from the value setter, but
        ''' acts only after showForm has set dckInfo. It applies the same frame show-or-hide rule as
        ''' the dropdown's handler.
        ''' </summary>
        Public Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk.CheckedChanged
            Try
                If Not dckInfo Is Nothing Then

                    ' For Each property of dockable form, collect the frame dependents referring to this control.
                    For frm As Integer = 0 To dckInfo.lstFrames.Count - 1
                        Dim ofrm As FormLayout.Frame = dckInfo.lstFrames(frm)
                        If ofrm.dependent = attr Then ' if control is dependent upon
                            ' for each dependent referring to this control,
                            ' if frame's dependent is the same as this control value, show panel.
                            ' if checkbox unchecked, hide panel always.
                            Dim chkVal As String = Me.value
                            ' get panel corresponding to frame.
                            Dim indexPnl = getIndexOfPanelForFrame(Me.dckInfo, frm)
                            If indexPnl <> -1 Then
                                If ofrm.isGoingToDisplay(chkVal) Then
                                    dckInfo.lstPanels(indexPnl).Show()
                                Else
                                    dckInfo.lstPanels(indexPnl).Hide()

                                End If
                            End If
                        End If
                    Next

                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub
        Public Overrides Property value() As String
            Get
                ' A missing checkbox reports the literal "0", not uncheckedValue.
                If chk Is Nothing Then : Return "0"
                Else
                    If chk.Checked Then : Return checkedValue
                    Else : Return uncheckedValue
                    End If

                End If
            End Get
            Set(ByVal value As String)
                If chk Is Nothing Then : chk = New CheckBox : End If

                ' Only an exact text match with checkedValue checks the box. For example, with
                ' checkedValue "1", the value "1.0" leaves it unchecked.
                If value = checkedValue Then
                    chk.Checked = True
                Else
                    chk.Checked = False

                End If
            End Set
        End Property

        Public Function getCheckBox() As CheckBox
            Return chk
        End Function

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Stores the attribute that frames name as their dependent, and keeps the default "1" and
        ''' "0" strings.
        ''' </summary>
        Public Sub New(ByVal part_attr_ As String)

            Me.attr = part_attr_
        End Sub
        Public Sub New(ByVal checkedVal As String, ByVal unCheckedVal As String, ByVal part_attribute_ As String)
            Me.New(part_attribute_)
            checkedValue = checkedVal
            uncheckedValue = unCheckedVal
        End Sub
    End Class
#Region "Initializers"
    ' property changes on checkbox click
    Public Sub OptionalCheckChange(sender As System.Object, e As System.EventArgs)
        Dim chkBox As CheckBox

        If TypeOf sender Is CheckBox Then
            chkBox = CType(sender, CheckBox)
            If Not chkBox.Tag Is Nothing AndAlso TypeOf chkBox.Tag Is Panel Then
                Dim pnlToShowHide As Panel = CType(chkBox.Tag, Panel)
                pnlToShowHide.Visible = chkBox.Checked
                pnlToShowHide.BringToFront()
            End If
            chkBox = Nothing
        End If

    End Sub

#End Region

#End Region

#Region "Displaying formscontent into the form"

    ''' <summary>
    ''' Builds the part's properties form in a new UserProperties dock: the form's image, then the
    ''' layout's top nodes in order (properties outside frames share a plain panel, each frame is a
    ''' collapse panel, hidden while its dependent says so), then OK and Cancel. setCPart must
    ''' have run. Without a layout, every part control is shown in its list order.
    ''' </summary>
    Public Sub showForm(ByVal frm As ADSimFormProps)
        ' Reads the part that setCPart resolved. Every control's value is loaded from this part.
        Dim prt As Part = frm.getCPart
        Dim lay As FormLayout = frm.frmLayout
        If lay Is Nothing Then lay = New FormLayout(frm.partControls)
        frm.dck = New DockContent
        Dim ttip As New ToolTip
        Dim lstFrames As New List(Of FormLayout.Frame)
        Dim lstPanels As New List(Of Control)
        Dim container As Control = Nothing
        Dim ypos As Integer

        ' The path is a plain concatenation of GetImagesPath and formImgLoc, and the image is
        ' added only when that file exists.
        If frm.formImgLoc <> "" AndAlso IO.File.Exists(GetImagesPath() & frm.formImgLoc) Then
            Dim pic As New PictureBox
            pic.Image = Image.FromFile(GetImagesPath() & frm.formImgLoc)
            pic.SizeMode = PictureBoxSizeMode.AutoSize
            pic.Dock = DockStyle.Top
            lstPanels.Add(pic)
        End If
        ' Consecutive non-frame nodes share one plain panel, and each frame node resets container
        ' so that later loose nodes start a new one. For example, the nodes A, B, Frame.X, C give
        ' a panel holding A and B, a collapse panel X, and then a panel holding C.
        For Each nd As FormLayout.Tree In lay.treeNd.nodes
            If nd.str.StartsWith(FormLayout.FRAME_PRE) Then
                Dim cpnl As ctlCollapse = getCollapsePanel(nd)
                container = cpnl
                ' Controls in a frame start just below the collapse panel's caption.
                ypos = cpnl.DocumentCaption.Height + 3
                ' Frames nested inside this frame are flattened, so their controls land in this
                ' same collapse panel without a panel of their own.
                For Each it As FormLayout.Tree In GetAllNodesOfFrame(nd)
                    addPCtlToForm(getPCTLbyAttr(frm.partControls, it.str), frm, ypos, ttip, container)
                Next
                lstPanels.Add(cpnl)
                ' A frame node with no matching Frame stays visible and is left out of lstFrames,
                ' so no dependent ever hides it.
                Dim fr As FormLayout.Frame = lay.getFrame(cpnl.CaptionTitle)
                If fr IsNot Nothing Then
                    lstFrames.Add(fr)
                    If fr.isExpanded Then cpnl.Expand()
                    ' The initial visibility comes from evaluating the dependent expression
                    ' against the part. Later changes come from the change handlers.
                    If Not fr.isGoingToDisplay(prt) Then cpnl.Hide()
                End If
                container = Nothing
            Else
                If container Is Nothing Then
                    container = getNonCollapsePanel()
                    lstPanels.Add(container)
                    ypos = 3
                End If
                addPCtlToForm(getPCTLbyAttr(frm.partControls, nd.str), frm, ypos, ttip, container)
            End If
        Next

        Dim btnPnl As Panel = getNonCollapsePanel()
        Dim btnOK As New EButton(frm)
        Dim btnCancel As New ECancelButton(frm)
        btnOK.btn.Text = "OK"
        btnCancel.btn.Text = "Cancel"
        btnOK.btn.Top = 3
        btnCancel.btn.Top = 3
        btnCancel.btn.Left = btnOK.btn.Right + 6
        btnPnl.Controls.Add(btnOK.btn)
        btnPnl.Controls.Add(btnCancel.btn)
        lstPanels.Add(btnPnl)

        ' Controls docked to the top are stacked from the last one in the collection, so each
        ' panel is moved to the front to keep the display order.
        For Each pnl As Control In lstPanels
            frm.dck.Controls.Add(pnl)
            pnl.BringToFront()
        Next

        ' The same frame and panel lists are given to every dropdown and checkbox wrapper, so
        ' their change handlers can find a panel by its frame. They are assigned only after all
        ' panels exist.
        Dim dckInfo As New DockUPropInfo(prt, lstFrames, lstPanels, frm.dck)
        For Each pctl As PartControl In frm.partControls
            If pctl.adDrop IsNot Nothing Then pctl.adDrop.dckInfo = dckInfo
            If pctl.adCheck IsNot Nothing Then pctl.adCheck.dckInfo = dckInfo
        Next
        ' Added before ShowDockedCtl's own handler, so a cancelled close is not cleaned up.
        AddHandler frm.dck.FormClosing, AddressOf frm.warnIfControlChanged
        DockManager.ShowDockedCtl(frm.dck, frm.title, DockContentType.UserProperties, dckInfo)
    End Sub

    ''' <summary>
    ''' Places one control at ypos inside container and advances ypos: 15 for the label, plus 25 for
    ''' a combobox, a checkbox, or a text control whose adText exists. Each widget is added first to
    ''' the dock and then to container. A WinForms control has one parent at a time, so it ends up
    ''' in container whenever one is given.
    ''' </summary>
    Private Sub addPCtlToForm(ByVal pctl As PartControl, ByRef frm As ADSimFormProps, ByRef ypos As Integer,
                              ByRef ttip As ToolTip, ByRef container As Control)
        ' An attribute with no matching control adds nothing and leaves ypos as it was.
        If pctl Is Nothing Then Exit Sub

        Dim ctrlLbl As New Label
        ctrlLbl.Text = pctl.label
        ctrlLbl.Top = ypos
        ctrlLbl.Height = 15
        ctrlLbl.AutoSize = True
        Dim ref As Control = frm.dck
        ref.Controls.Add(ctrlLbl)
        If Not container Is Nothing Then
            container.Controls.Add(ctrlLbl)
        End If

        ' *** adding details link to labels too
        If pctl.description <> "" Then
            ttip.SetToolTip(ctrlLbl, pctl.description)

        End If
        If pctl.fileName <> "" Then
            Dim detailLink As New LinkLabel
            AddHandler detailLink.Click, AddressOf LinkLabel_Clicked
            detailLink.BackColor = Color.Transparent
            detailLink.SendToBack()
            detailLink.Text = "Details..."
            ' The Name carries the file that LinkLabel_Clicked opens.
            detailLink.Name = pctl.fileName
            detailLink.Top = ypos
            ' The link starts 5 pixels right of the auto-sized label.
            detailLink.Left = ctrlLbl.Width + 5
            ref.Controls.Add(detailLink)
            If Not container Is Nothing Then
                container.Controls.Add(detailLink)
            End If
        End If
        ypos += 15
        If pctl.controlType = ControlType.TextBox Then
            Dim code As GlbParts.Part = frm.getCPart

            ' set the textbox value from the userprop equiv
            pctl.value = Util.getPropVal(code, pctl)

            If Not pctl.adText Is Nothing Then
                Dim yPltxtBox As Integer = ypos
                Dim containerPl As Control = container
                ' For an optional control, the checkbox sits at ypos in the container, and a panel
                ' at the same height, indented 20, holds the input widgets starting from y 0.
                If pctl.isOptional Then
                    yPltxtBox = 0

                    ' add checkbox
                    pctl.adText.chk.Top = ypos
                    Dim pnlTemp As New Panel
                    ' make only 1 of chk and textbox as the tag value to avoid confusion
                    pctl.adText.chk.Tag = pnlTemp
                    pnlTemp.Top = ypos
                    pnlTemp.Left = 20
                    pnlTemp.AutoSize = True
                    pnlTemp.AutoSizeMode = AutoSizeMode.GrowAndShrink
                    ' set visibility according to the value.
                    Dim blnVisible As Boolean = pctl.isSet
                    ' For example, with uncheckedValue "" and a loaded value "2.5", the box starts
                    ' checked and the panel starts visible.
                    If pctl.value <> pctl.uncheckedValue Then
                        blnVisible = True
                    Else
                        blnVisible = False
                    End If
                    ' Copies the optional settings onto the wrapper so its value getter honours
                    ' the checkbox.
                    pctl.adText.uncheckedValue = pctl.uncheckedValue
                    pctl.adText.isOptional = pctl.isOptional
                    ' Checked is set before OptionalCheckChange is attached, so the panel's
                    ' visibility is applied directly here rather than by the handler.
                    pctl.adText.chk.Checked = blnVisible
                    pnlTemp.Visible = blnVisible

                    ref.Controls.Add(pnlTemp)
                    If Not container Is Nothing Then
                        container.Controls.Add(pnlTemp)
                    End If
                    containerPl = pnlTemp

                    ref.Controls.Add(pctl.adText.chk)
                    If Not container Is Nothing Then
                        container.Controls.Add(pctl.adText.chk)
                    End If
                    AddHandler pctl.adText.chk.CheckedChanged, AddressOf OptionalCheckChange

                End If

                pctl.adText.txt.Top = yPltxtBox
                ref.Controls.Add(pctl.adText.txt)
                If Not containerPl Is Nothing Then
                    containerPl.Controls.Add(pctl.adText.txt)
                End If
                pctl.adText.txt.BringToFront()

                ' get a link of userprop to add units pulldown.
                Dim upr As UserProp = getUPropFromList(pctl.partAttribute, code.userProps)
                Dim prop As Object = upr.prtProp

                ' to add a calculator button next to the text box
                Dim btn As New Button
                ' Encodes the part key and the attribute so that PropertyComplex can find this
                ' control's textbox when the button is clicked.
                btn.Name = getBtnNameForPrtAttr(code, pctl.partAttribute)
                btn.Image = My.Resources.calc
                If pctl.isOptional Then
                    btn.Top = yPltxtBox
                Else
                    btn.Top = yPltxtBox - 3
                End If

                ' Fixed x positions: the textbox at 0, the calculator button at 100 and the unit
                ' combobox at 133.
                btn.Left = 100
                btn.Width = 23
                btn.Height = 25
                ref.Controls.Add(btn)
                If Not containerPl Is Nothing Then
                    containerPl.Controls.Add(btn)
                End If
                btn.BringToFront()
                AddHandler btn.Click, AddressOf PropertyComplex
                ' A unit combobox is added only for a clsPartProperty that is not prpUnitless. Any
                ' exception here is swallowed, leaving the control without a unit combobox.
                If TypeOf prop Is clsPartProperty Then

                    Try
                        ' set the textbox value from the userprop equiv
                        pctl.value = Util.getPropVal(code, pctl)
                        ' ADD UNITS POPULATION FROM USERPROPS.
                        If Not TypeOf prop Is prpUnitless Then
                            pctl.cboUnit = New ComboBox
                            pctl.cboUnit.DropDownStyle = ComboBoxStyle.DropDownList
                            pctl.cboUnit.Top = yPltxtBox
                            pctl.cboUnit.Left = 133
                            Dim pp As clsPartProperty = CType(prop, clsPartProperty)
                            setCboUnitFromUprop(upr, pctl.cboUnit)
                            ref.Controls.Add(pctl.cboUnit)
                            If Not containerPl Is Nothing Then
                                containerPl.Controls.Add(pctl.cboUnit)
                            End If
                            pctl.cboUnit.BringToFront()

                        End If
                    Catch ex As Exception
                    End Try

                End If

                ypos += 25 ' add 25 pixels vert. margin.

            End If

        ElseIf pctl.controlType = ControlType.ComboBox Then

            ' adDrop exists because the PartControl constructor creates it for the ComboBox type.
            Dim code As GlbParts.Part = frm.getCPart
            Dim drPo As ComboBox
            ' set the textbox value from the userprop equiv
            pctl.value = Util.getPropVal(code, pctl)
            Dim containerPl As Control = container
            Dim yPodrop As Integer = ypos


            If pctl.isOptional Then
                yPodrop = 0

                ' add checkbox
                pctl.adDrop.chk.Top = ypos
                Dim pnlTemp As New Panel
                pctl.adDrop.chk.Tag = pnlTemp
                pnlTemp.Top = ypos
                pnlTemp.Left = 20
                pnlTemp.AutoSize = True
                pnlTemp.AutoSizeMode = AutoSizeMode.GrowAndShrink
                ' set visibility according to the value.
                Dim blnVisible As Boolean = pctl.isSet
                ' This comparison with uncheckedValue overrides the checked state that the
                ' dropdown's value setter chose from the value being empty or not.
                If pctl.value <> pctl.uncheckedValue Then
                    blnVisible = True
                Else
                    blnVisible = False
                End If

                pctl.adDrop.chk.Checked = blnVisible
                pnlTemp.Visible = blnVisible

                ref.Controls.Add(pnlTemp)
                If Not container Is Nothing Then
                    container.Controls.Add(pnlTemp)
                End If
                containerPl = pnlTemp

                ref.Controls.Add(pctl.adDrop.chk)
                If Not container Is Nothing Then
                    container.Controls.Add(pctl.adDrop.chk)
                End If
                AddHandler pctl.adDrop.chk.CheckedChanged, AddressOf OptionalCheckChange
            End If

            drPo = pctl.adDrop.getCbo
            drPo.Top = yPodrop
            ypos += 25
            ref.Controls.Add(drPo)
            If Not containerPl Is Nothing Then
                containerPl.Controls.Add(drPo)
            End If
            ' Selects the first item when nothing is selected, so value never reads "" for a list
            ' that has entries.
            If drPo.Items.Count > 0 Then
                If drPo.SelectedItem Is Nothing Then : drPo.SelectedIndex = 0
                End If
            End If
            drPo.BringToFront()
            ' Sets the attribute that the selection handler matches against each frame's
            ' dependent.
            pctl.adDrop.attr = pctl.partAttribute

        ElseIf pctl.controlType = ControlType.CheckBox Then
            Dim code As GlbParts.Part = frm.getCPart
            ' set the textbox value from the userprop equiv
            pctl.value = Util.getPropVal(code, pctl)

            pctl.adCheck.getCheckBox.Top = ypos
            ypos += 25
            ref.Controls.Add(pctl.adCheck.getCheckBox)
            If Not container Is Nothing Then
                container.Controls.Add(pctl.adCheck.getCheckBox)

            End If
            If pctl.adCheck.checkedValue = pctl.value Then
                pctl.adCheck.getCheckBox.Checked = True
            Else
                pctl.adCheck.getCheckBox.Checked = False

            End If
            pctl.adCheck.getCheckBox.BringToFront()
            ' Sets the attribute that the checkbox handler matches against each frame's dependent.
            pctl.adCheck.attr = pctl.partAttribute


        End If
    End Sub

    ''' <summary>
    ''' Flattens a frame's contents, descending only into child frame nodes. For example, Frame.A
    ''' holding x, Frame.B(y) and z gives x, y, z. Children under a non-frame node are not visited.
    ''' </summary>
    Private Function GetAllNodesOfFrame(ByVal frm As FormLayout.Tree) As List(Of FormLayout.Tree)
        Dim llst As New List(Of FormLayout.Tree)
        For Each it As FormLayout.Tree In frm.nodes
            If it.str.StartsWith(FormLayout.FRAME_PRE) Then
                Dim llsst As List(Of FormLayout.Tree) = GetAllNodesOfFrame(it)
                For Each itm As FormLayout.Tree In llsst
                    llst.Add(itm)
                Next
            Else
                llst.Add(it)
            End If
        Next
        Return llst
    End Function
    ''' <summary>
    ''' An auto-sizing, bordered panel docked to the top. It holds loose controls and the OK and
    ''' Cancel buttons.
    ''' </summary>
    Private Function getNonCollapsePanel() As Panel
        Dim pnl As New Panel
        pnl.AutoSize = True
        With pnl
            .BorderStyle = BorderStyle.FixedSingle
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
        End With
        pnl.Dock = DockStyle.Top
        Return pnl
    End Function

    ' create a collapse control object out of a collapse
    Private Function getCollapsePanel(ByVal tre As FormLayout.Tree) As ctlCollapse
        Dim pnl As New ctlCollapse
        pnl.AutoSize = True
        pnl.UseAutoSize = True
        pnl.CaptionTitle = tre.str.Substring(FormLayout.FRAME_PRE.Length)
        pnl.Collapse()
        Return pnl
    End Function
#End Region

#Region "Event handler in pctl for copybutton change - changes the property"
    ''' <summary>
    ''' Decodes the button name back into a part and an attribute. It then finds the first control
    ''' with that attribute in the form props of the part's DP_Type and opens the calculator on that
    ''' control's textbox, with the part as the referred object.
    ''' </summary>
    Public Sub PropertyComplex(ByVal sender As System.Object, ByVal e As EventArgs)
        Try
            Dim btn As Button = CType(sender, Button)
            Dim attribute As String = btn.Name
            Dim prt As Part = Nothing
            getPrtAndAttrFromBtnName(btn.Name, prt, attribute)

            Dim frm As ADSimFormProps = prt.DP_Type.adsimForm

            For Each ctlControl As PartControl In frm.partControls
                If ctlControl.partAttribute = attribute Then

                    ShowCalc(ctlControl.adText.txt, prt, ctlCalculator.calcValueType.UserProp)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Replaces currentCalc with a new calculator bound to the textbox. A text of exactly "0" is
    ''' not pasted, so the calculator opens empty. FormClosing on the calculator's dock clears
    ''' currentCalc.
    ''' </summary>
    Public Sub ShowCalc(ByVal txt As TextBox, ByVal objReferred As Object, ByVal valType As ctlCalculator.calcValueType)
        currentCalc = New ctlCalculator

        currentCalc.objReferred = objReferred
        currentCalc.enmInpType = ctlCalculator.calcInputType.TextBox
        currentCalc.enmValType = valType
        currentCalc.LoadCalcProperties()
        currentCalc.txtValue = txt
        currentCalc.expression.Text = "" ' empty the expression.
        ' *** paste content inside the text to the calc display at startup
        If txt.Text <> "0" Then
            currentCalc.Paste(txt.Text)
        End If

        Dim frm As DockContent = DockManager.ShowDockedCtl(currentCalc, "Calculator", DockContentType.Calculator,
                           Nothing)
        AddHandler CType(frm, Form).FormClosing, AddressOf calculator_FormClosing
        ' remove any equal to or plus symbol from expression and paste it to display
        Dim expr As String = currentCalc.expression.Text
        ' TrimEnd removes every trailing "=" and nothing else. For example, "2+3==" becomes "2+3",
        ' which is pasted back after clearing, with the caret moved to the end.
        Dim exprC As String = expr.TrimEnd("="c)
        currentCalc.AC_Clear()
        currentCalc.Paste(exprC)
        currentCalc.expression.SelectionStart = CType(currentCalc.expression.Text.Length, Integer)

    End Sub

    ''' <summary>
    ''' The cell variant binds the calculator to a grid cell. It always pastes the cell's current
    ''' value, converted with CStr, and then applies the same trim, clear and paste sequence as the
    ''' textbox overload.
    ''' </summary>
    Public Sub ShowCalc(ByVal cel As DataGridViewCell, ByVal objReferred As Object, ByVal valType As ctlCalculator.calcValueType)
        currentCalc = New ctlCalculator
        currentCalc.objReferred = objReferred
        currentCalc.enmInpType = ctlCalculator.calcInputType.Cell
        currentCalc.enmValType = valType
        currentCalc.LoadCalcProperties()
        currentCalc.cellValue = cel
        currentCalc.expression.Text = "" ' empty the expression.
        ' *** paste content inside the text to the calc display at startup
        currentCalc.Paste(CStr(cel.Value))
        DockManager.ShowDockedCtl(currentCalc, "Calculator", DockContentType.Calculator, Nothing)

        ' remove any equal to or plus symbol from expression and paste it to display
        Dim expr As String = currentCalc.expression.Text
        Dim exprC As String = expr.TrimEnd("="c)
        currentCalc.AC_Clear()
        currentCalc.Paste(exprC)
        currentCalc.expression.SelectionStart = CType(currentCalc.expression.Text.Length, Integer)
    End Sub

    ' on closing set varible to nothing
    Private Sub calculator_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' Clearing the field keeps the module from holding a calculator whose dock is closing.
            currentCalc = Nothing
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Module
