''' <summary>
''' Runs a step-by-step form for setting up a component part type. InitializeWizard builds a fixed,
''' ordered list of steps once, and the Next and Back buttons move through that list. Each step
''' carries a title, question, description, a tree node for its section and a user control that is
''' placed in ctrlPanel. Movement depends only on currentWizStep: its index in wizSteps plus
''' NextSteps, or minus BackSteps, gives the neighbouring step. A neighbour whose hide condition
''' matches is skipped by recursing one step further, so choices on earlier steps decide which later
''' steps appear. The part setup is saved after each move, and the global parts are reloaded when
''' the form closes.
''' </summary>
Public Class formWizardPart
    ''' <summary>
    ''' Part type being edited. Hide conditions are evaluated against its solverProps, and SaveSetup
    ''' is called on it after each move.
    ''' </summary>
    Public dpt As GlbParts.DynaPartType
    ''' <summary>
    ''' Ordered step list. The index of each step is its position in the Next/Back walk, so the
    ''' order of the CreateWizStep calls is the order of the wizard.
    ''' </summary>
    Public wizSteps As New List(Of GlbWizard.WizardStep)
    ''' <summary>
    ''' currentWizStep is the step now displayed, and both navigation properties compute their
    ''' result from it.
    ''' </summary>
    Public lastWizStep_, nextWizStep_, currentWizStep As GlbWizard.WizardStep
    Public Sub InitializeWizard()
        Dim name, question, desc As String
        Dim nodex As TreeNode
        Dim ctrlx As UserControl
        ' nsteps and bsteps are the forward and backward offsets in wizSteps. The value 0 disables
        ' the matching button and leaves navigation on the same step.
        Dim nsteps As Integer = 1
        Dim bsteps As Integer = 1
        ' A step is hidden when hideCond evaluates to a string equal to hideCondVal. The default
        ' "1" against "0" therefore keeps a step visible until a property name replaces it.
        Dim hideCond As String = "1"
        Dim hideCondVal As String = "0"

        ' Next is enabled only when a part type is already set. Otherwise formWizard_Load disables
        ' it again after the first step loads.
        If dpt IsNot Nothing Then
            NextButton.Enabled = True
        End If

        name = "Component"
        question = "Open / New Component"
        desc = "Please Click to Open or create a New component and then click Next"
        Dim openNewComp As String = "Open: Open an existing component" & vbNewLine & vbNewLine & _
            "New: Create a new component with the preset defaults and save it to the file location"
        ' The tree node tells the user which section (model, geometry, boundary conditions, mesh,
        ' misc) the step belongs to. LoadWizardStep checks and expands it.
        nodex = TreeView1.Nodes("ModelNode")
        ctrlx = New wizPartTypeOpen()
        ' The first step has bsteps = 0, so Back is disabled there and lastWizStep returns the
        ' step itself, which stops BackStep.
        nsteps = 1 : bsteps = 0
        CreateWizStep(name, question, desc, openNewComp, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)
        ' Set only after the first CreateWizStep call, because the list is empty before that.
        currentWizStep = wizSteps(0)

        name = "IncludeSolidArea"
        question = "Include Solid Area Effects"
        desc = "Would you like this component to include the effects of the solid area of the component?"
        Dim solidAreaDesc As String = "This will require setting the Solid Area, Mass, Specific Heat, and Conductivity."
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizSPropTwoChoices("Include Solid Area", "Don't Include Solid Area", "is_Include_Solid")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, solidAreaDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)
        ' The next five steps (Length through Conductivity, indices 2 to 6) use this condition
        ' with value "0". They are skipped when is_Include_Solid evaluates to "0".
        hideCond = "is_Include_Solid"
        name = "Length"
        question = "Length"
        desc = "Please set the length of the component"
        Dim lengthDesc As String = "This is the length of the path that the flow follows"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Length")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, lengthDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "SolidArea"
        question = "Solid Area"
        desc = "Please set the solid area of the component"
        Dim solArDesc As String = "This is the cross sectional area of the solid part of the component"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Solid_Area")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, solArDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "Mass"
        question = "Mass"
        desc = "Please set the mass of the component"

        Dim massDesc As String = "This is the mass of the solid part of the component"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Mass")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, massDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "SpecificHeat"
        question = "Specific Heat"
        desc = "Please set the specific heat of the solid of the component"
        Dim spHeatDesc As String = "This is the specific heat of the solid part of the component"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Specific_Heat")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, spHeatDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "Conductivity"
        question = "Thermal Conductivity"
        desc = "Please set the thermal conductivity of the solid of the component"
        Dim condDesc As String = "This is the thermal conductivity of the solid part of the component"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Thermal_Conductivity_k")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, condDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)


        ' Resetting to "1" makes the wall-friction question always visible, whatever was chosen
        ' for the solid area.
        hideCond = "1"
        name = "CalcWallFriction"
        question = "Calculate Wall Friction"
        desc = "Would you like the wall friction to be calculated in the component?"
        Dim calcWallDesc As String = "If the wall friction is calculated, roughness and length will need to be entered as well."
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizSPropTwoChoices("Calculate Wall Friction", "Do not Calculate Wall Friction", "is_Calc_Wall_Friction")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, calcWallDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        hideCond = "is_Calc_Wall_Friction"

        name = "Roughness"
        question = "Roughness / Epsilon"
        desc = "Please set the roughness of the component"
        Dim roughDesc As String = "This is the roughtness or epsilon value of the component"
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Roughness")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, roughDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        ' Length appears a second time, here under the wall-friction condition. It is asked if
        ' either the solid area or wall friction is included, and asked twice if both are.
        name = "Length"
        question = "Length"
        desc = "Please set the length of the component"
        Dim lenghtDesc As String = "This is the length of the path that the flow follows"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Length")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, lenghtDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        hideCond = "1"
        name = "LossCoefficient"
        question = "Loss Coefficient"
        desc = "Would you like to set a loss coefficient for the component? If not leave/set as zero."
        Dim lossCoefDesc As String = "Loss coefficient refers to that portion of pressure lost by fluids while moving through a pipe, hose, or other limited space. In mechanical systems such as internal combustion engines, it refers to the power lost overcoming the friction between two moving surfaces."
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Loss_Coefficient_K")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, lossCoefDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "CrossSectionArea"
        question = "Cross-Sectional Area"
        desc = "Please set the cross-sectional area for this component."
        Dim crossSectionAreaDesc As String = "This is the cross-sectinal area of the fluid section. This cannot be zero."
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Cross_Section_Area")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, crossSectionAreaDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "HeightChange"
        question = "Height Change"
        desc = "Please set the height change from the inlet to the outlet of this component"
        Dim heightChangeDesc As String = "This is the overall difference in height from the inlet to the outlet. (local maximum altitude relative to itself within the component)"
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Height_Change")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, heightChangeDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "Perimeter"
        question = "Perimeter"
        desc = "Please set the perimeter of this component"
        Dim perimeterDesc As String = "This is the perimeter of the component. This cannot be zero."
        nodex = TreeView1.Nodes("GeometryNode")
        ctrlx = New wizOneSolverProp("Wetted_Perimeter")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, perimeterDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)


        name = "FixedFlowRate"
        question = "Fix Flow Rate"
        desc = "Would you like to fix the flow rate of your component"
        Dim fixedFlowRateDesc As String = "Please note that if you would like to fix the flow rate of the component, the pump power will be ignored."

        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizSPropTwoChoices("Yes, fix the flow rate", "No, don't fix the flow rate", "is_Flow_Rate_Fixed")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, fixedFlowRateDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        ' hideCondVal is set again explicitly here, though it is still "0" at this point. FlowRate
        ' is skipped when is_Flow_Rate_Fixed evaluates to "0".
        hideCond = "is_Flow_Rate_Fixed"
        hideCondVal = "0"
        name = "FlowRate"
        question = "Flow Rate"
        desc = "Would you like to set the flow rate of your component."
        Dim flowRateDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Flow_Rate")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, flowRateDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        hideCond = "is_Flow_Rate_Fixed"
        ' The value is flipped to "1", so FixedPressureChange is hidden when the flow rate is
        ' fixed, which matches its description.
        hideCondVal = "1"
        name = "FixedPressureChange"
        question = "Fix Pressure Change"
        desc = "Would you like to set the pressure change of your component?"
        Dim fixedPressureChangeDesc As String = "Please note that if you would like to fix the flow rate of the component, the pressure change will be ignored."
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizSPropTwoChoices("Yes, fix the pressure change", "No, don't fix the pressure change", "is_Pressure_Change_Fixed")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, fixedPressureChangeDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        hideCond = "is_Pressure_Change_Fixed"
        hideCondVal = "0"
        name = "PressureChange"
        question = "Pressure Change"
        desc = "Would you like to set the pressure change of your component."
        Dim pressureChangeDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Pressure_Change")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, pressureChangeDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        ' The fixed solid temperature question and its value (indices 18 and 19) use the same
        ' solid-area condition as the geometry steps above.
        hideCond = "is_Include_Solid"
        hideCondVal = "0"
        name = "FixedSolidTemp"
        question = "Fix Solid Temperature"
        desc = "Would you like to fix the solid temperature of your component"
        Dim fixedSolidTempDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizSPropTwoChoices("Yes, fix the solid temperature", "No, don't fix the solid temperature", "is_Temperature_Solid_Fixed")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, fixedSolidTempDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "SolidTemp"
        question = "Solid Temperature"
        desc = "Please set the fixed/initial solid temperature of your component."
        Dim solidTemp As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Temperature_Solid")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, solidTemp, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        ' The fluid temperature steps and the fluid heat input are always shown.
        hideCond = "1"
        hideCondVal = "0"
        name = "FixedFluidTemp"
        question = "Fix Fluid Temperature"
        desc = "Would you like to fix the fluid temperature of your component"
        Dim fixedFluidTempDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizSPropTwoChoices("Yes, fix the fluid temperature", "No, don't fix the fluid temperature", "is_Temperature_Fluid_Fixed")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, fixedFluidTempDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "FluidTemp"
        question = "Fluid Temperature"
        desc = "Please set the fixed/initial fluid temperature of your component."
        Dim fluidTemp As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Temperature_Fluid")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, fluidTemp, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "HeatFluid"
        question = "Heat in Fluid"
        desc = "Would you like to add heat to the fluid of your component? If not, leave/set the value to zero."
        Dim heatFluidDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Heat_Input_Fluid")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, heatFluidDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        ' Heat input to the solid is skipped on the same condition as the other solid steps.
        hideCond = "is_Include_Solid"
        hideCondVal = "0"
        name = "HeatSolid"
        question = "Heat in Solid"
        desc = "Would you like to add heat to the solid of your component? If not, leave/set the value to zero."
        Dim heatSolidDesc As String = ""
        nodex = TreeView1.Nodes("BCsNode")
        ctrlx = New wizOneSolverProp("Heat_Input_Solid")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, heatSolidDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        hideCond = "1"
        hideCondVal = "0"
        name = "Nodes"
        question = "Mesh Nodes"
        desc = "Would you like to modify the number of nodes used to solve your component? If not, leave/set the value to two."
        Dim meshNodeDesc As String = ""
        nodex = TreeView1.Nodes("MeshNode")
        ctrlx = New wizOneSolverProp("Number_of_Nodes")
        nsteps = 1 : bsteps = 1
        CreateWizStep(name, question, desc, meshNodeDesc, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "Picture"
        question = "Component Icon"
        desc = "Set the image for the component"
        Dim compIcon As String = "This image will be used to represent the part in the component toolbox. If 'Icon' is selected, this image will represent the part on the graphical diagram. 'Flow Line' signifies that a line like a pipe will represent the part on the graphical diagram."
        nodex = TreeView1.Nodes("MiscNode")
        ctrlx = New wizPicture()
        nsteps = 1 : bsteps = 1
        hideCond = "1"
        hideCondVal = "0"
        CreateWizStep(name, question, desc, compIcon, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

        name = "Finish"
        question = "Wizard Complete"
        desc = "You are finished."
        Dim finishMessage As String = "Please make any modifications by going through the wizard again or using the modify form."
        nodex = TreeView1.Nodes("MiscNode")
        ctrlx = New wizFinishPart()
        ' The Finish step has nsteps = 0. Next is disabled there, and nextWizStep returns the step
        ' itself, so NextStep only saves.
        nsteps = 0 : bsteps = 1
        hideCond = "1"
        hideCondVal = "0"
        CreateWizStep(name, question, desc, finishMessage, nodex, ctrlx, nsteps, bsteps, hideCond, hideCondVal)

    End Sub
    ''' <summary>
    ''' The setter stores nothing. Assigning to this property has no effect, and the value is always
    ''' recomputed from currentWizStep.
    ''' </summary>
    Public Property lastWizStep() As GlbWizard.WizardStep
        Get
            ' Example: with currentWizStep at Roughness (index 8) and BackSteps 1, this returns
            ' CalcWallFriction (index 7). With BackSteps 0 it returns the current step.
            Dim bStep As Integer = wizSteps.IndexOf(currentWizStep) - currentWizStep.BackSteps
            Return wizSteps(bStep)
        End Get
        Set(ByVal value As GlbWizard.WizardStep)

        End Set
    End Property
    ''' <summary>
    ''' Like lastWizStep, this has an empty setter. The result depends only on currentWizStep and
    ''' its NextSteps.
    ''' </summary>
    Public Property nextWizStep() As GlbWizard.WizardStep
        Get
            ' Example: from FixedFlowRate (index 14) with NextSteps 1, this returns FlowRate
            ' (index 15). On Finish (index 26) NextSteps is 0, so it returns Finish itself.
            Dim nStep As Integer = wizSteps.IndexOf(currentWizStep) + currentWizStep.NextSteps
            Return wizSteps(nStep)
        End Get
        Set(ByVal value As GlbWizard.WizardStep)

        End Set
    End Property


    ''' <summary>
    ''' The arguments shift by one on the way in. The caller's question becomes StepTitle (shown in
    ''' StepNameLabel), desc becomes Question, and the long text becomes Description.
    ''' </summary>
    Public Sub CreateWizStep(ByVal name As String, ByVal stepTitle As String, ByVal Question As String, ByVal Desc As String, ByRef nod As TreeNode, ByRef ctrl As UserControl, ByVal nsteps As Integer, ByVal bsteps As Integer, ByVal hideCondExp As String, ByVal hideCondVal As String)
        Dim wizStep As New GlbWizard.WizardStep
        wizStep.Name = name
        wizStep.StepTitle = stepTitle
        wizStep.Question = Question
        wizStep.Description = Desc
        wizStep.Node = nod
        wizStep.ctrl = ctrl
        wizStep.NextSteps = nsteps
        wizStep.BackSteps = bsteps
        wizStep.HideCondExpression = hideCondExp
        wizStep.HideCondValue = hideCondVal
        ' Appending fixes the step's index, which the navigation properties use for their offsets.
        wizSteps.Add(wizStep)
    End Sub


    ''' <summary>
    ''' Returns True when the step is hidden, and in that case leaves the displayed controls
    ''' untouched. Returns False after the step has been shown.
    ''' </summary>
    Public Function LoadWizardStep(ByVal wiz As GlbWizard.WizardStep) As Boolean
        Dim hideCondExp = wiz.HideCondExpression
        Dim hideCondVal = wiz.HideCondValue
        Try
            ' A numeric condition such as "1" is used as it is. A name found among dpt's solver
            ' properties is replaced by that property's expression.
            If Not GlbUtility.Util.IsNumber(hideCondExp) Then
                If GlbUtility.Util.ObjectExistsInList(hideCondExp, dpt.solverProps) Then
                    'get property from part and set hideCondExp to solver prop's expression
                    Dim wizSolverProp = GlbUtility.Util.getSPropFromList(hideCondExp, dpt.solverProps)
                    hideCondExp = wizSolverProp.expression

                End If
            End If
            ' A Part is built from dpt and prepared with PreGetEvaluatedValue before the
            ' expression is evaluated, so the condition sees the current property values.
            Dim prt As New GlbParts.Part(dpt)
            dpt.PreGetEvaluatedValue(False, prt)

            hideCondExp = GlbUtility.Util.EvaluateExpression(hideCondExp, prt, True, New List(Of String))
        Catch ex As Exception

        End Try


        ' The comparison is a plain string comparison. Any exception above is swallowed, leaving
        ' hideCondExp as it was at that point, so a literal "1" still does not match "0" and the
        ' step is shown.
        If hideCondExp = hideCondVal Then
            Return True
        End If
        StepNameLabel.Text = wiz.StepTitle
        QuestionLabel.Text = wiz.Question
        DescriptionTextBox.Text = wiz.Description
        ' Only one step control is in the panel at a time. The same control instance is reused
        ' whenever that step is shown again.
        ctrlPanel.Controls.Clear()
        ctrlPanel.Controls.Add(wiz.ctrl)
        ' Centres the control in the panel. Example: a panel 400 wide with a control 300 wide
        ' gives Left = 200 - 150 = 50.
        wiz.ctrl.Left = CInt(ctrlPanel.Width / 2 - wiz.ctrl.Width / 2)
        wiz.ctrl.Top = CInt(ctrlPanel.Height / 2 - wiz.ctrl.Height / 2)
        ' The buttons follow the step's own offsets. This is how the first step disables Back and
        ' Finish disables Next.
        If wiz.NextSteps = 0 Then
            NextButton.Enabled = False
        Else
            NextButton.Enabled = True
        End If
        If wiz.BackSteps = 0 Then
            BackButton.Enabled = False
        Else
            BackButton.Enabled = True
        End If

        ' Only the two-choice controls have LoadValues called each time they are displayed. Other
        ' step controls are added as they are.
        If (TypeOf wiz.ctrl Is wizSPropTwoChoices) Then
            DirectCast(wiz.ctrl, wizSPropTwoChoices).LoadValues()
        End If


        ' Marks the step's section in the tree and its ancestors. unCheckAndCollapseAllNodes is
        ' called first during navigation, so only the current path stays checked.
        wiz.Node.Checked = True
        expandAndCheckParents(wiz.Node)
        Return False
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Builds the steps and shows the first one. Errors are reported through PrintErr instead of
    ''' failing the form load.
    ''' </summary>
    Private Sub formWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitializeWizard()

            LoadWizardStep(wizSteps(0))
            ' This runs after LoadWizardStep has enabled Next for step 0. With no part type, the
            ' user cannot move on from the Open/New step.
            If dpt Is Nothing Then
                NextButton.Enabled = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Advances to the next visible step. When the neighbour is hidden, LoadWizardStep returns True
    ''' and the method recurses from that hidden step.
    ''' </summary>
    Public Sub NextStep()
        ' On Finish the neighbour is the current step, so there is no move and only the save below
        ' runs.
        If Not nextWizStep Is currentWizStep Then
            unCheckAndCollapseAllNodes()
            Dim cont = LoadWizardStep(nextWizStep)

            ' Has no effect because the setter is empty. The following line uses the nextWizStep
            ' getter, which still refers to the step just loaded, because currentWizStep has not
            ' changed yet.
            lastWizStep = currentWizStep
            currentWizStep = nextWizStep
            currentWizStep.ctrl.Focus()
            ' Example: from IncludeSolidArea with is_Include_Solid at "0", indices 2 to 6 each
            ' return True in turn. The recursion stops on CalcWallFriction (index 7), whose
            ' condition is "1".
            If cont Then
                NextStep()
                Return
            End If
        End If
        ' The Return after the recursive call means only the innermost call, the one that displays
        ' a step, reaches this save.
        dpt.SaveSetup(Nothing)
    End Sub

    Private Sub NextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        Try
            NextStep()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of NextStep that moves by BackSteps. Hidden steps are skipped by recursing backwards,
    ''' and the first step (BackSteps 0) ends the walk.
    ''' </summary>
    Public Sub BackStep()
        If Not lastWizStep Is currentWizStep Then
            unCheckAndCollapseAllNodes()
            Dim cont = LoadWizardStep(lastWizStep)
            ' Has no effect because the setter is empty. Navigation relies only on the assignment
            ' to currentWizStep.
            nextWizStep = currentWizStep
            currentWizStep = lastWizStep
            ' currentWizStep is now the hidden step, so the recursive call measures its BackSteps
            ' from there.
            If cont Then
                BackStep()
                Return
            End If
        End If
        dpt.SaveSetup(Nothing)
    End Sub

    Private Sub BackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackButton.Click
        Try
            BackStep()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears checks and collapses nodes down to three levels: roots, children and grandchildren.
    ''' Deeper nodes are left as they are.
    ''' </summary>
    Public Sub unCheckAndCollapseAllNodes()
        For Each parentNode As TreeNode In TreeView1.Nodes
            parentNode.Checked = False
            parentNode.Collapse()
            For Each child As TreeNode In parentNode.Nodes
                child.Checked = False
                child.Collapse()
                For Each grandchild As TreeNode In child.Nodes
                    grandchild.Checked = False
                    grandchild.Collapse()
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Walks up the Parent chain to the root, expanding and checking each ancestor. A root node,
    ''' whose Parent is Nothing, ends the recursion.
    ''' </summary>
    Public Sub expandAndCheckParents(ByVal nod As TreeNode)
        If Not nod.Parent Is Nothing Then
            nod.Parent.Expand()
            nod.Parent.Checked = True
            expandAndCheckParents(nod.Parent)
        End If
    End Sub


    ''' <summary>
    ''' Cancel only closes the form. The FormClosed handler below therefore also runs on cancel.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        Try
            Me.Close()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' The parts held by GlbLoadSave are cleared and then loaded again on every close, so the rest
    ''' of the program sees the part setups as they now stand.
    ''' </summary>
    Private Sub formWizardPart_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            GlbLoadSave.ClearParts()
            GlbLoadSave.LoadParts()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
