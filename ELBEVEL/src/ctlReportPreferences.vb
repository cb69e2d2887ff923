''' <summary>
''' Collects report settings for the current model into one reportInfo object and hands it to
''' GlbReports.CreateImagesAndReport. The constructor fills TreeView1 with every part and TreeView2
''' with only Complex parts from GlbMain.CMod.Parts; each tree node carries its Part in Tag and its
''' GlobalKey as Name. Add, remove and bulk buttons move Parts into ListBox1 or ListBox2 and always
''' change the matching rInfo list in the same step, so each list box mirrors its list. Section
''' checkboxes set rInfo show flags, and the chart, graph and function boxes edit the options of the
''' part selected in ListBox2.
''' </summary>
Public Class ctlReportPreferences

    ''' <summary>
    ''' Output formats used by Apply_Click. They start with Word on and web page off, and change
    ''' only when CheckBox15 or CheckBox3 raises CheckedChanged; the Word-only buttons ignore them.
    ''' </summary>
    Dim makeWordDoc As Boolean = True
    Dim makeWebPage As Boolean = False

    ''' <summary>
    ''' Single settings object shared by every handler here: section flags, the two part lists and
    ''' per-part options all accumulate in it until a report button passes it on. It is never
    ''' reassigned, so the choices last for the life of the control.
    ''' </summary>
    Dim rInfo As New reportInfo

    ''' <summary>
    ''' Setting Checked to its current value raises no CheckedChanged, so these helpers only run a
    ''' box's handler when its state actually flips.
    ''' </summary>
    Public Sub uncheck(ByRef chkbox As CheckBox)
        chkbox.Checked = False
    End Sub

    Public Sub check(ByRef chkbox As CheckBox)
        chkbox.Checked = True
    End Sub

    ''' <summary>
    ''' Ticking CheckBox2 ticks the section boxes one by one, and each of those handlers sets its
    ''' rInfo flag and unticks CheckBox2 again. The closing check(CheckBox2) re-ticks it, which
    ''' re-enters this handler, but every box is already in the wanted state, so no further events
    ''' fire and CheckBox2 ends ticked. CheckBox12 and CheckBox14 are outside this set, and
    ''' unticking CheckBox2 does nothing here.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            uncheck(CheckBox1)
            check(CheckBox4)
            check(CheckBox5)
            check(CheckBox6)
            check(CheckBox7)
            check(CheckBox8)
            check(CheckBox9)
            check(CheckBox10)
            check(CheckBox11)
            check(CheckBox13)
            ' Restores the tick that the section handlers above removed; without it CheckBox2
            ' would end up clear right after being clicked.
            check(CheckBox2)
        End If
    End Sub

    ''' <summary>
    ''' Ticking CheckBox1 clears CheckBox2 and the same section boxes; their handlers run on the
    ''' change and reset the matching rInfo flags to False, so the flags follow the boxes.
    ''' CheckBox2's handler acts only on becoming ticked, so clearing it here starts no cascade.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            uncheck(CheckBox2)
            uncheck(CheckBox4)
            uncheck(CheckBox5)
            uncheck(CheckBox6)
            uncheck(CheckBox7)
            uncheck(CheckBox8)
            uncheck(CheckBox9)
            uncheck(CheckBox10)
            uncheck(CheckBox11)
            uncheck(CheckBox13)
        End If
    End Sub

    ''' <summary>
    ''' Builds both trees from the top-level parts. It only adds nodes and never clears TreeView1 or
    ''' TreeView2.
    ''' </summary>
    Public Sub loadPartsTree()
        ' Each top-level part is offered to both trees; addPrtCompNode adds nothing for a part
        ' that is not Complex.
        For Each prt As GlbParts.Part In GlbMain.CMod.Parts
            addPrtNode(prt, Nothing)
            addPrtCompNode(prt, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Adds prt under nd, or at the root of TreeView1 when nd is Nothing, then recurses into the
    ''' sub-parts of Complex parts so the tree copies the part hierarchy. Nodes.Add(key, text)
    ''' stores GlobalKey as the node Name, which getPart later uses for lookup, while Tag keeps the
    ''' Part itself for the list boxes. Example: a Complex part A with simple sub-parts B and C
    ''' gives root A with children B and C.
    ''' </summary>
    Public Sub addPrtNode(ByVal prt As GlbParts.Part, ByRef nd As TreeNode)
        Dim nodes As TreeNodeCollection = Nothing

        If nd Is Nothing Then
            'parent is nothing therefore the node we are adding the child node to is the root node
            'therefore the node list is one level deeper and just the global nodes list in the parttreeview
            nodes = Me.TreeView1.Nodes
        Else
            'parent is NOT nothing, therefore, we need to add this
            'child node to the parent node is in the node list passed
            'so add the new child node to the list
            nodes = nd.Nodes
        End If

        Select Case prt.pType
            Case GlbParts.PartTypeEnum.Complex
                Dim nd1 As TreeNode = Nothing
                nd1 = nodes.Add(prt.GlobalKey, GlbUtility.Util.getPartNameWKey(prt))
                nd1.Tag = prt
                For Each prt1 As Part In prt.SubParts
                    addPrtNode(prt1, nd1)
                Next
            Case Else
                Dim nd1 As TreeNode = Nothing
                nd1 = nodes.Add(prt.GlobalKey, GlbUtility.Util.getPartNameWKey(prt))
                nd1.Tag = prt
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern for TreeView2 but limited to Complex parts: a non-Complex prt adds nothing, and
    ''' recursion only descends into Complex sub-parts, so simple leaves never appear. With A
    ''' (Complex) holding B (simple) and D (Complex), TreeView2 shows A with the single child D.
    ''' </summary>
    Public Sub addPrtCompNode(ByVal prt As GlbParts.Part, ByRef nd As TreeNode)
        If prt.pType = GlbParts.PartTypeEnum.Complex Then
            Dim nodes As TreeNodeCollection = Nothing

            If nd Is Nothing Then
                'parent is nothing therefore the node we are adding the child node to is the root node
                'therefore the node list is one level deeper and just the global nodes list in the parttreeview
                nodes = Me.TreeView2.Nodes
            Else
                'parent is NOT nothing, therefore, we need to add this
                'child node to the parent node is in the node list passed
                'so add the new child node to the list
                nodes = nd.Nodes
            End If

            Select Case prt.pType
                Case GlbParts.PartTypeEnum.Complex
                    Dim nd1 As TreeNode = Nothing
                    nd1 = nodes.Add(prt.GlobalKey, GlbUtility.Util.getPartNameWKey(prt))
                    nd1.Tag = prt
                    For Each prt1 As Part In prt.SubParts
                        If prt1.pType = GlbParts.PartTypeEnum.Complex Then
                            addPrtCompNode(prt1, nd1)
                        End If
                    Next
                Case Else
                    Dim nd1 As TreeNode = Nothing
                    nd1 = nodes.Add(prt.GlobalKey, GlbUtility.Util.getPartNameWKey(prt))
                    nd1.Tag = prt
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Resolves a node back to its Part through the GlobalKey that addPrtNode and addPrtCompNode
    ''' stored in the node Name.
    ''' </summary>
    Private Function getPart(ByVal nd As TreeNode) As Part
        Dim name As String = nd.Name
        Dim prt As Part = GlbMain.CMod.getPartWGlobalKey(name)

        Return prt
    End Function

    ''' <summary>
    ''' Adds the selected node's Part to ListBox1 and lstPartsWithInputs together. Contains compares
    ''' the Tag against the Parts already listed, so one Part cannot be added twice; a node that is
    ''' Nothing or not selected only shows a prompt.
    ''' </summary>
    Public Sub addSelected(ByRef nd As TreeNode)
        If nd IsNot Nothing AndAlso nd.IsSelected Then
            If ListBox1.Items.Contains(nd.Tag) Then
                Dim msg As String = "Can not add duplicate part"
                MsgBox(msg)
            Else
                Me.ListBox1.Items.Add(nd.Tag)
                Me.rInfo.lstPartsWithInputs.Add(nd.Tag)
            End If
        Else
            Dim msg As String = "Please select a part to add"
            MsgBox(msg)
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of addSelected for ListBox2 and listComplexPartReported. Since TreeView2 holds
    ''' only Complex parts, only Complex parts arrive by this path.
    ''' </summary>
    Public Sub addCompSelected(ByRef nd As TreeNode)
        If nd IsNot Nothing AndAlso nd.IsSelected Then
            If ListBox2.Items.Contains(nd.Tag) Then
                Dim msg As String = "Can not add duplicate part"
                MsgBox(msg)
            Else
                Me.ListBox2.Items.Add(nd.Tag)
                Me.rInfo.listComplexPartReported.Add(nd.Tag)
            End If
        Else
            Dim msg As String = "Please select a part to add"
            MsgBox(msg)
        End If
    End Sub

    ''' <summary>
    ''' The trees are filled only after InitializeComponent has created TreeView1 and TreeView2, and
    ''' GlbMain.CMod must already hold the model when the control is built.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.loadPartsTree()
    End Sub

    ''' <summary>
    ''' SelectedNode is Nothing when no node is chosen; addSelected turns that into a message rather
    ''' than an exception.
    ''' </summary>
    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add.Click
        Try
            Dim nd As TreeNode = Me.TreeView1.SelectedNode
            addSelected(nd)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' SelectedItem is cast to Part and removed from both ListBox1 and lstPartsWithInputs; errors
    ''' go to PrintErr instead of leaving the handler.
    ''' </summary>
    Private Sub Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remove.Click
        Try
            Dim victim As GlbParts.Part

            victim = Me.ListBox1.SelectedItem
            removeFromList(victim)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Walks lstPartsWithInputs by index and returns victim once an entry's prtType is the same
    ''' object as victim's. It returns Nothing for a Nothing victim or an empty list, and VB returns
    ''' Nothing when the loop ends without a match.
    ''' </summary>
    Private Function searchList(ByVal victim As GlbParts.Part) As GlbParts.Part
        Dim index As Integer = 0
        If victim Is Nothing OrElse rInfo.lstPartsWithInputs.Count = 0 Then Return Nothing
        Dim prt As GlbParts.Part = rInfo.lstPartsWithInputs(index)

        For Each prtMustBeRemoved As GlbParts.Part In rInfo.lstPartsWithInputs
            If victim.prtType Is rInfo.lstPartsWithInputs(index).prtType Then
                Return victim
            End If
            index = index + 1
        Next
    End Function

    ''' <summary>
    ''' Removes victim from both listComplexPartReported and ListBox2. Remove drops only the first
    ''' match, which is enough because every add path keeps ListBox2 free of duplicates and the two
    ''' lists hold the same Parts.
    ''' </summary>
    Private Sub removeFromCompList(ByVal victim As GlbParts.Part)
        searchCompList(victim)
        rInfo.listComplexPartReported.Remove(victim)
        Me.ListBox2.Items.Remove(victim)

    End Sub

    ''' <summary>
    ''' Same prtType scan as searchList, run over listComplexPartReported.
    ''' </summary>
    Private Function searchCompList(ByVal victim As GlbParts.Part) As GlbParts.Part
        Dim index As Integer = 0
        If victim Is Nothing OrElse rInfo.listComplexPartReported.Count = 0 Then Return Nothing
        Dim prt As GlbParts.Part = rInfo.listComplexPartReported(index)

        For Each prtMustBeRemoved As GlbParts.Part In rInfo.listComplexPartReported
            If victim.prtType Is rInfo.listComplexPartReported(index).prtType Then
                Return victim
            End If
            index = index + 1
        Next
    End Function

    ''' <summary>
    ''' Keeps ListBox1 and lstPartsWithInputs in step by removing the Part from both.
    ''' </summary>
    Private Sub removeFromList(ByVal victim As GlbParts.Part)
        searchList(victim)
        rInfo.lstPartsWithInputs.Remove(victim)
        Me.ListBox1.Items.Remove(victim)
    End Sub

    ''' <summary>
    ''' Empties ListBox1 and lstPartsWithInputs together; ClearAll2 does the same for ListBox2 and
    ''' listComplexPartReported.
    ''' </summary>
    Public Sub ClearAll1()
        Me.ListBox1.Items.Clear()
        rInfo.lstPartsWithInputs.Clear()
    End Sub

    Public Sub ClearAll2()
        Me.ListBox2.Items.Clear()
        rInfo.listComplexPartReported.Clear()
    End Sub

    ''' <summary>
    ''' Takes the node from TreeView2, so only Complex parts reach ListBox2 through this button.
    ''' </summary>
    Private Sub compAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles compAdd.Click
        Try
            Dim nd As TreeNode = Me.TreeView2.SelectedNode
            addCompSelected(nd)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub compRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles compRemove.Click
        Try
            Dim victim As GlbParts.Part

            victim = Me.ListBox2.SelectedItem
            removeFromCompList(victim)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report with the format flags set by CheckBox15 and CheckBox3; with neither
    ''' ticked, both flags passed are False.
    ''' </summary>
    Private Sub Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Apply.Click
        Try
            GlbReports.CreateImagesAndReport(rInfo, makeWordDoc, makeWebPage)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Wired to both wordDoc and goButton. It always asks for a Word document and no web page,
    ''' whatever makeWordDoc and makeWebPage hold.
    ''' </summary>
    Private Sub wordDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wordDoc.Click, goButton.Click
        Try
            GlbReports.CreateImagesAndReport(rInfo, True, False)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each section handler follows this pattern: ticking sets its rInfo flag and clears CheckBox1
    ''' and CheckBox2, since the choice is now made box by box; unticking only clears the flag.
    ''' Clearing those two boxes starts no cascade, because their handlers act only on becoming
    ''' ticked.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        Try
            'save all chnages to reportInfo
            If CheckBox4.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showTempChart = True
            Else
                rInfo.showTempChart = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        Try

            If CheckBox5.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showFlowChart = True
            Else
                rInfo.showFlowChart = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        Try

            If CheckBox6.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showPressChart = True
            Else
                rInfo.showPressChart = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        Try

            If CheckBox7.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showFunctions = True
            Else
                rInfo.showFunctions = False
            End If

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        Try

            If CheckBox9.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showTempGraph = True
            Else
                rInfo.showTempGraph = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        Try

            If CheckBox11.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showFlowGraph = True
            Else
                rInfo.showFlowGraph = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged
        Try
            If CheckBox10.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showPressGraph = True
            Else
                rInfo.showPressGraph = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub



    ''' <summary>
    ''' Unlike the other section handlers, this one leaves CheckBox1 and CheckBox2 alone, and
    ''' neither of them changes CheckBox14, so showImgParts is set only here.
    ''' </summary>
    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox14.CheckedChanged
        Try

            If CheckBox14.Checked Then
                rInfo.showImgParts = True
            Else
                rInfo.showImgParts = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub



    ''' <summary>
    ''' CheckBox12 clears CheckBox1 and CheckBox2 like the others, but neither of those boxes
    ''' touches it, so showModelImg keeps its value when CheckBox1 or CheckBox2 is ticked.
    ''' </summary>
    Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
        Try

            If CheckBox12.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showModelImg = True
            Else
                rInfo.showModelImg = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        Try

            If CheckBox8.Checked Then
                uncheck(CheckBox2)
                uncheck(CheckBox1)
                rInfo.showModelSummary = True
            Else
                rInfo.showModelSummary = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag before clearing CheckBox1 and CheckBox2; the order is harmless because
    ''' clearing them runs no further code.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged
        Try

            If CheckBox13.Checked Then
                rInfo.showPartsInput = True
                uncheck(CheckBox2)
                uncheck(CheckBox1)
            Else
                rInfo.showPartsInput = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the inputs list; the complex-part list is cleared by removeAll1.
    ''' </summary>
    Private Sub removeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeAll.Click
        Try
            ClearAll1()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    Private Sub removeAll1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeAll1.Click
        Try
            ClearAll2()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Appends each top-level part not already in ListBox1 and keeps existing entries, so repeated
    ''' clicks create no duplicates.
    ''' </summary>
    Private Sub addTopLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addTopLevel.Click
        Try
            For Each prt As Part In GlbMain.CMod.Parts
                If Not Me.ListBox1.Items.Contains(prt) Then
                    Me.ListBox1.Items.Add(prt)
                    rInfo.lstPartsWithInputs.Add(prt)
                End If

            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces rather than extends the list: ListBox1 and lstPartsWithInputs are both cleared
    ''' first, then filled from getDeepParts(True), so no Contains check is used here.
    ''' </summary>
    Private Sub addAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addAll.Click

        Try
            Me.ListBox1.Items.Clear()
            rInfo.lstPartsWithInputs.Clear()
            For Each prt As Part In GlbMain.CMod.getDeepParts(True)
                Me.ListBox1.Items.Add(prt)
                rInfo.lstPartsWithInputs.Add(prt)
            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")

        End Try
    End Sub

    ''' <summary>
    ''' Adds only top-level Complex parts to ListBox2 and listComplexPartReported, skipping any
    ''' already listed.
    ''' </summary>
    Private Sub topLevel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles topLevel1.Click
        Try
            For Each prt As Part In GlbMain.CMod.parts
                If prt.pType = PartTypeEnum.Complex Then
                    If Not Me.ListBox2.Items.Contains(prt) Then
                        Me.ListBox2.Items.Add(prt)
                        rInfo.listComplexPartReported.Add(prt)
                    End If
                End If
            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clears ListBox2 and listComplexPartReported, then refills them with every Complex part that
    ''' getDeepParts(True) returns; other part types are skipped.
    ''' </summary>
    Private Sub addAll1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addAll1.Click
        Try
            Me.ListBox2.Items.Clear()
            rInfo.listComplexPartReported.Clear()
            For Each prt As Part In GlbMain.CMod.getDeepParts(True)
                If prt.pType = PartTypeEnum.Complex Then
                    Me.ListBox2.Items.Add(prt)
                    rInfo.listComplexPartReported.Add(prt)
                End If

            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each update method copies one checkbox into the options that rInfo.GetPartOptions returns
    ''' for sel, the part selected in ListBox2. With no selection, sel is Nothing and the tick is
    ''' not recorded anywhere.
    ''' </summary>
    Public Sub updateChartFlow(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)
        If chartFlow.Checked Then
            cpOp.chFlow = True
        Else
            cpOp.chFlow = False
        End If

    End Sub
    Public Sub updateChartPress(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)
        If chartPress.Checked Then
            cpOp.chPress = True
        Else
            cpOp.chPress = False
        End If
    End Sub
    Public Sub updateChartTemp(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)

        If chartTemp.Checked Then
            cpOp.chTemp = True
        Else
            cpOp.chTemp = False
        End If

    End Sub
    Public Sub updateFunc(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)

        If func.Checked Then
            cpOp.funct = True
        Else
            cpOp.funct = False
        End If
    End Sub
    Public Sub updateGraphFlow(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)

        If graphFlow.Checked Then
            cpOp.grFlow = True
        Else
            cpOp.grFlow = False
        End If

    End Sub
    Public Sub updateGraphPress(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)

        If graphPress.Checked Then
            cpOp.grPress = True
        Else
            cpOp.grPress = False
        End If

    End Sub
    Public Sub updateGraphTemp(ByRef sel As GlbParts.Part)
        Dim cpOp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        cpOp = rInfo.GetPartOptions(sel)

        If graphTemp.Checked Then
            cpOp.grTemp = True
        Else
            cpOp.grTemp = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the seven per-part boxes from the options of sel. Every box that flips raises its own
    ''' handler, which writes the same value back for the still-selected part, so the round trip
    ''' leaves the options unchanged.
    ''' </summary>
    Public Sub updateCheckBoxes(ByRef sel As GlbParts.Part)
        Dim temp As GlbReports.ReportComplexPartOptions

        If sel Is Nothing Then Exit Sub
        temp = rInfo.GetPartOptions(sel)
        If temp.chTemp Then
            check(chartTemp)
        Else
            uncheck(chartTemp)
        End If
        If temp.chPress Then
            check(chartPress)
        Else
            uncheck(chartPress)
        End If
        If temp.chFlow Then
            check(chartFlow)
        Else
            uncheck(chartFlow)
        End If
        If temp.funct Then
            check(func)
        Else
            uncheck(func)
        End If
        If temp.grTemp Then
            check(graphTemp)
        Else
            uncheck(graphTemp)
        End If
        If temp.grPress Then
            check(graphPress)
        Else
            uncheck(graphPress)
        End If
        If temp.grFlow Then
            check(graphFlow)
        Else
            uncheck(graphFlow)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the per-part boxes whenever the ListBox2 selection changes. When the selection is
    ''' cleared, updateCheckBoxes exits early and the boxes keep the previous part's values.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Try
            Dim partsel As GlbParts.Part
            partsel = Me.ListBox2.SelectedItem
            Me.updateCheckBoxes(partsel)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub



    ''' <summary>
    ''' These per-part handlers have no Try block, so an exception from GetPartOptions propagates
    ''' out of the event instead of going to PrintErr.
    ''' </summary>
    Private Sub chartTemp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chartTemp.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateChartTemp(partsel)
    End Sub

    Private Sub chartFlow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chartFlow.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateChartFlow(partsel)
    End Sub
    Private Sub chartPress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chartPress.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateChartPress(partsel)
    End Sub

    Private Sub func_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles func.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateFunc(partsel)
    End Sub
    Private Sub graphTemp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graphTemp.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateGraphTemp(partsel)
    End Sub

    Private Sub graphFlow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graphFlow.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateGraphFlow(partsel)
    End Sub
    Private Sub graphPress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graphPress.CheckedChanged
        Dim partsel As GlbParts.Part
        partsel = ListBox2.SelectedItem
        updateGraphPress(partsel)
    End Sub


    ''' <summary>
    ''' Mirrors CheckBox15 into makeWordDoc for Apply_Click.
    ''' </summary>
    Private Sub CheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox15.CheckedChanged
        Try
            If CheckBox15.Checked Then
                makeWordDoc = True
            Else
                makeWordDoc = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors CheckBox3 into makeWebPage; with CheckBox15 also ticked, Apply_Click passes True for
    ''' both outputs.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        Try
            If CheckBox3.Checked Then
                makeWebPage = True
            Else
                makeWebPage = False
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

End Class
