' Drives a step-by-step form for setting up the current model. InitializeWizard fills wizSteps in
' display order, and each step pairs a title, question, description, tree node and user control
' with a forward and a backward offset. Neighbouring steps are never stored: nextWizStep and
' lastWizStep are recomputed from currentWizStep's index plus or minus those offsets, so list
' order alone defines the path. LoadWizardStep shows a step's control in ctrlPanel, sets the
' button states from the offsets and marks the step's node in TreeView1. Each Next or Back press
' saves mdl to its file, so a model must be loaded before navigating.
Imports GlbWizard
Imports System.Windows.Forms
Imports System.Drawing
Public Class formWizardModel

    ''' <summary>
    ''' Taken from GlbMain.CMod in InitializeWizard. NextStep and BackStep save it by its fileName,
    ''' so it must be set before any navigation.
    ''' </summary>
    Public mdl As GlbModel.Model
    ''' <summary>
    ''' Order matters here: steps are reached by index offsets, not by name, so inserting a step
    ''' shifts where every offset lands.
    ''' </summary>
    Public wizSteps As New List(Of GlbWizard.WizardStep)

    ' define the list of steps for the wizard
    Public Sub InitializeWizard()

        'If this model wizard is for a model other than the one in the current drawing then can get the appropriate model and use it here
        ' (This limits changing the model via the wizard to the current drawings model only - in case the window went unfocues and the correct drawing was not set for CDwg
        mdl = GlbMain.CMod

        Dim hideCondExp As String
        Dim hideCondVal As String
        ' MaxStep goes into CreateWizStep's nsteps parameter (NextSteps), and this local nsteps
        ' goes into bsteps (BackSteps), because of the parameter order.
        Dim MaxStep As Integer = 1, nsteps As Integer = 1

        ' A step is hidden only when these two strings are equal. "1" and "0" never match, so
        ' every step built here is shown.
        hideCondExp = "1"
        hideCondVal = "0"

        ' Enables Next early when a saved model is open. formWizard_Load sets the button again
        ' after the first step is loaded.
        If Not mdl Is Nothing Then
            If mdl.fileName <> "" Then
                Me.NextButton.Enabled = True
            End If
        End If


        Dim wizName As String = "Model"
        Dim stepTitle As String = "Open / New Model"
        Dim Question As String = "Please Click to Open or create a New model and then click Next"
        Dim desc As String = "Open: Open an existing ThermoFlo model" + vbCrLf + vbCrLf + "New: Create a new ThermoFlo model with the preset defaults and save it to the file location"
        ' Nodes(key) searches only top-level nodes and yields Nothing for a missing key, which
        ' would make LoadWizardStep throw when it checks the node.
        Dim nod As TreeNode = Me.TreeView1.Nodes("ModelNode")
        Dim ctrl As UserControl = New wizModelOpen()

        ' First step: NextSteps 1 and BackSteps 0, so Back starts disabled and lastWizStep returns
        ' this same step.
        MaxStep = 1
        nsteps = 0
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)

        ' currentWizStep must be set before any navigation, because both neighbour properties
        ' index from it.
        Me.currentWizStep = Me.wizSteps(0)
        '**************************************************************************************************
        wizName = "Engine"
        stepTitle = "Engine"
        Question = "Select the engine to use"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ' The two strings are passed straight to wizReplacePart. The following part steps differ
        ' only in these arguments and in their texts.
        ctrl = New wizReplacePart("35", "engines")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Pump"
        stepTitle = "Pump"
        Question = "Select the pump to use"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("37", "pumps")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Radiator"
        stepTitle = "Radiator"
        Question = "Select the radiator to use"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("39", "radiators")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Thermostat"
        stepTitle = "Thermostat"
        Question = "Select the thermostat to use"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("41", "thermostats")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Pipe1"
        stepTitle = "Pipe - Radiator to Thermostat"
        Question = "Select the pipe to use between the radiator and the thermostat"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("43", "pipes")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Pipe2"
        stepTitle = "Pipe - Radiator to Pump"
        Question = "Select the pipe to use between the radiator and the pump"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("45", "pipes")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Pipe3"
        stepTitle = "Pipe - Pump to Thermostat"
        Question = "Select the pipe to use between the thermostat and the pump"
        desc = ""
        nod = Me.TreeView1.Nodes("GeomNode")
        ctrl = New wizReplacePart("47", "pipes")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)

        '**************************************************************************************************
        wizName = "InitTemp"
        stepTitle = "Initial Temperature"
        Question = "Set the default initial temperature to be used for components"
        desc = ""
        nod = Me.TreeView1.Nodes("BCsNode")
        ' wizOneModelProp receives a property name, a flag and a unit label. The next four steps
        ' reuse it with different names, flags and units.
        ctrl = New wizOneModelProp("InitialTemp", False, "Celsius")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)

        '**************************************************************************************************
        wizName = "ThermostatSetPoint"
        stepTitle = "Thermostat Set Point"
        Question = "Set the thermostat set point for the model"
        desc = "This is the set point of the thermostat in Celsius. The set point is the point at which when the temperature is turned on when rises above this and turned off when goes below this point."
        nod = Me.TreeView1.Nodes("BCsNode")
        ctrl = New wizOneModelProp("Thermostat_SetPoint", False, "Celsius")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)

        '**************************************************************************************************
        wizName = "Ambient"
        stepTitle = "Ambient Temperature"
        Question = "Set the ambient temperature to be used for the model"
        desc = ""
        nod = Me.TreeView1.Nodes("BCsNode")
        ctrl = New wizOneModelProp("Ambient", True, "Celsius")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "PressureRef"
        stepTitle = "Reference Pressure"
        Question = "Set the reference pressure to be used for the model"
        desc = ""
        nod = Me.TreeView1.Nodes("BCsNode")
        ctrl = New wizOneModelProp("PressureRef", True, "Pascal")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "VelocityRef"
        stepTitle = "Reference Velocity"
        Question = "Set the reference velocity to be used for the model"
        desc = ""
        nod = Me.TreeView1.Nodes("BCsNode")
        ctrl = New wizOneModelProp("VelocityRef", True, "m/s")
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        Dim items As New List(Of String)
        Dim fld As GlbFluid.Fluid
        For Each fld In GlbInterfaceSetup.iSetup.fluids
            items.Add(fld.name)
        Next
        wizName = "Fluid"
        stepTitle = "Fluid"
        Question = "Set the default fluid to be used for flow paths in the model"
        desc = "The selected fluid will be used for any paths that are not statically set to a certain fluid."
        nod = Me.TreeView1.Nodes("BCsNode")
        ctrl = New wizOneCboModelProp("DefaultFluid", True, items)
        MaxStep = 1
        nsteps = 1
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)
        '**************************************************************************************************
        wizName = "Finish"
        stepTitle = "Wizard Complete"
        Question = "You are finished."
        desc = "Please make any modifications by going through the wizard again or using the modify form."
        nod = Me.TreeView1.Nodes("RunNode")
        ctrl = New wizFinishModel()
        ' Finish has NextSteps 0, so Next is disabled there and nextWizStep returns the step
        ' itself, which stops NextStep's guard from moving further.
        MaxStep = 0
        nsteps = 1
        hideCondExp = "1"
        hideCondVal = "0"
        CreateWizStep(wizName, stepTitle, Question, desc, nod, ctrl, MaxStep, nsteps, hideCondExp, hideCondVal)

    End Sub

    ''' <summary>
    ''' Previous step is the current index minus BackSteps. For example, index 3 with BackSteps 1
    ''' gives index 2, and the first step's BackSteps 0 gives the step itself. The setter stores
    ''' nothing, so assigning to this property has no effect.
    ''' </summary>
    Public Property lastWizStep() As WizardStep
        Get
            Dim ind As Integer
            ind = Me.wizSteps.IndexOf(currentWizStep) - (currentWizStep.BackSteps)
            Return wizSteps(ind)

        End Get

        Set(ByVal value As WizardStep)

        End Set
    End Property

    ''' <summary>
    ''' Next step is the current index plus NextSteps; index 0 with NextSteps 1 gives index 1. An
    ''' index past the end of the list would throw ArgumentOutOfRangeException. The setter is empty,
    ''' like lastWizStep's.
    ''' </summary>
    Public Property nextWizStep() As WizardStep
        Get
            Dim ind As Integer

            ind = Me.wizSteps.IndexOf(currentWizStep) + (currentWizStep.NextSteps)
            Return wizSteps(ind)

        End Get

        Set(ByVal value As WizardStep)

        End Set
    End Property

    ' procedure to create and add a new wizard step to the wizSteps list
    Public Sub CreateWizStep(ByVal name As String, ByVal stepTitle As String, ByVal Question As String, ByVal Desc As String, _
                             ByRef nod As TreeNode, ByRef ctrl As UserControl, ByVal nsteps As Integer, ByVal bsteps As Integer, _
                             ByVal hideCondExp As String, ByVal hideCondVal As String)

        ' Copies the arguments onto a new WizardStep and appends it, so call order fixes each
        ' step's index.
        Dim wiz As New WizardStep()

        wiz.Name = name
        wiz.StepTitle = stepTitle
        wiz.Question = Question
        wiz.Description = Desc
        wiz.Node = nod
        wiz.ctrl = ctrl
        wiz.NextSteps = nsteps
        wiz.BackSteps = bsteps
        wiz.HideCondExpression = hideCondExp
        wiz.HideCondValue = hideCondVal

        Me.wizSteps.Add(wiz)
    End Sub

    ' procedure to load this step in the wizard
    Public Function LoadWizardStep(ByVal wiz As WizardStep) As Boolean


        Dim stcexp, stcval As String


        stcexp = wiz.HideCondExpression
        stcval = wiz.HideCondValue
        ' Hidden steps return before any label, control or button changes, leaving the previous
        ' step's display on screen for the caller to move past.
        If (stcexp = stcval) Then ' basically if something is wrong with this pass sets for comparison for it to be hidden
            Return True ' true to indicate that this one is to be hidden. In which case the calling proc can move to the next step
        End If

        Me.StepNameLabel.Text = wiz.StepTitle
        Me.QuestionLabel.Text = wiz.Question
        Me.DescriptionTextBox.Text = wiz.Description

        ' Clearing first keeps exactly one step control in the panel.
        Me.ctrlPanel.Controls.Clear()
        Me.ctrlPanel.Controls.Add(wiz.ctrl)
        ' Centres the control. Here / yields a Double that is rounded to Integer on assignment: a
        ' panel width of 401 and a control width of 250 give 200.5 - 125 = 75.5, which rounds to
        ' 76.
        wiz.ctrl.Left = (Me.ctrlPanel.Width / 2) - (wiz.ctrl.Width / 2)
        wiz.ctrl.Top = (Me.ctrlPanel.Height / 2) - (wiz.ctrl.Height / 2)

        ' An offset of 0 marks an end of the list, and the matching button is disabled there
        ' because pressing it would land on the same step.
        If wiz.NextSteps = 0 Then
            Me.NextButton.Enabled = False
        Else
            Me.NextButton.Enabled = True
        End If

        If wiz.BackSteps = 0 Then
            Me.BackButton.Enabled = False
        Else
            Me.BackButton.Enabled = True
        End If

        ' Only controls of type wizSPropTwoChoices get LoadValues called when shown.
        If TypeOf wiz.ctrl Is wizSPropTwoChoices Then
            CType(wiz.ctrl, wizSPropTwoChoices).LoadValues()
        End If

        ' Marks this step's node and, through expandAndCheckParents, each ancestor. NextStep and
        ' BackStep clear the tree before calling here.
        wiz.Node.Checked = True
        expandAndCheckParents(wiz.Node)

        Return False

    End Function


    ''' <summary>
    ''' The step on screen. Both neighbour properties compute their result from it.
    ''' </summary>
    Public currentWizStep As WizardStep
    Public nextWizStep_ As WizardStep ' used for setting up the procedure
    Public lastWizStep_ As WizardStep

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds the steps, then shows the first one. Next stays enabled only when mdl has a non-empty
    ''' fileName, overriding what LoadWizardStep set. Any exception goes to PrintErr instead of
    ''' escaping the Load event.
    ''' </summary>
    Private Sub formWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitializeWizard()
            LoadWizardStep(wizSteps(0))

            If Not mdl Is Nothing Then
                If mdl.fileName <> "" Then
                    Me.NextButton.Enabled = True
                    Return
                End If
            End If
            Me.NextButton.Enabled = False

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Public Sub NextStep()
        ' At Finish, nextWizStep equals currentWizStep, so nothing moves, but the model is still
        ' saved below.
        If Not nextWizStep Is currentWizStep Then
            unCheckAndCollapseAllNodes()
            ' The step is loaded before currentWizStep moves, so nextWizStep on the assignment
            ' below is still computed from the old step and names the step just loaded.
            Dim AutoNextStep As Boolean = LoadWizardStep(nextWizStep)
            Me.lastWizStep = Me.currentWizStep
            Me.currentWizStep = Me.nextWizStep
            Me.currentWizStep.ctrl.Focus()
            ' A hidden step becomes current without being displayed, and the recursive call
            ' advances again. Return skips this frame's save because the inner call saves.
            If AutoNextStep Then
                Me.NextStep()
                Return
            End If
        End If
        ' Saves on every Next press, including at Finish. A Nothing mdl throws here, and
        ' NextButton_Click catches it.
        GlbLoadSave.SaveModel(mdl.fileName, mdl)
    End Sub

    Private Sub NextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextButton.Click
        Try

            Me.NextStep()

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Public Sub BackStep()
        If Not Me.lastWizStep Is Me.currentWizStep Then
            unCheckAndCollapseAllNodes()
            ' Mirrors NextStep: the previous step is loaded before currentWizStep is reassigned,
            ' so lastWizStep still resolves from the old step.
            Dim AutoLastStep As Boolean = Me.LoadWizardStep(Me.lastWizStep)
            Me.nextWizStep = Me.currentWizStep
            Me.currentWizStep = Me.lastWizStep
            If AutoLastStep = True Then ' have to skip this wiz step
                ' The hidden step is now current, so the recursion steps back once more, and the
                ' inner call does the save.
                Me.BackStep()
                Return
            End If
        End If
        GlbLoadSave.SaveModel(mdl.fileName, mdl)

    End Sub

    Private Sub BackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Try
            Me.BackStep()

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets only three levels of the tree; deeper nodes keep their checked and expanded state.
    ''' </summary>
    Sub unCheckAndCollapseAllNodes()
        Dim n1, n2, n3 As TreeNode

        For Each n1 In Me.TreeView1.Nodes
            n1.Checked = False
            n1.Collapse()
            For Each n2 In n1.Nodes
                n2.Checked = False
                n2.Collapse()
                For Each n3 In n2.Nodes
                    n3.Checked = False
                    n3.Collapse()
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Walks up from nod to the root, expanding and checking each ancestor. A top-level node has no
    ''' parent, so the recursion ends at once.
    ''' </summary>
    Sub expandAndCheckParents(ByVal nod As TreeNode)
        If nod.Parent Is Nothing Then

        Else
            nod.Parent.Expand()
            nod.Parent.Checked = True
            expandAndCheckParents(nod.Parent)
        End If
    End Sub

    ''' <summary>
    ''' Closes without a further save; the last save happened on the previous Next or Back press.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
