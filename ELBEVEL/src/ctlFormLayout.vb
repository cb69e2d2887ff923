' A Windows Forms control that edits a part's form layout: a tree of named entries plus a list of
' frames, shown in TreeView1 and lboxFrames. The visible root node stands for frmLayout.treeNd,
' and each frame appears as a child node whose text is "Frame." followed by the frame name. Each
' edit handler changes the visible TreeNodes and the matching FormLayout.Tree objects together,
' finding the model entry by node text through getSNd. setDPT has to be called first, LoadTree
' builds the view, and several edits finish with Save to persist the part type's setup.
Imports System.Windows.Forms

Public Class ctlFormLayout
    ''' <summary>
    ''' Cached part type; when prt is set, every GetDPT call overwrites it with the result from
    ''' GlbUtility.Util.GetDPT.
    ''' </summary>
    Dim _dpt As GlbParts.DynaPartType
    Dim prt As GlbParts.Part

    ''' <summary>
    ''' When a part is set, this starts from prt.DP_Type, passes it through GlbUtility.Util.GetDPT
    ''' with the toModify flag and caches the result. Otherwise it returns the value given to
    ''' setDPT. Handlers pass True before changing the layout and False for reads.
    ''' </summary>
    Public Function GetDPT(ByVal toModify As Boolean) As GlbParts.DynaPartType
        If Not prt Is Nothing Then
            _dpt = prt.DP_Type
            _dpt = GlbUtility.Util.GetDPT(toModify, _dpt, prt.partTypeLink, prt)
            Return _dpt
        Else
            Return _dpt
        End If
    End Function
    ''' <summary>
    ''' Must run before any other member, because GetDPT, Save and LoadTree all dereference the part
    ''' type it stores.
    ''' </summary>
    Public Sub setDPT(ByVal dpt_ As GlbParts.DynaPartType, ByVal prt_ As GlbParts.Part)
        _dpt = dpt_
        prt = prt_
    End Sub

    ''' <summary>
    ''' Complex part types are never persisted from here; every other type saves its setup with no
    ''' extra argument.
    ''' </summary>
    Public Sub Save()
        If _dpt.prtType <> GlbParts.PartTypeEnum.Complex Then
            _dpt.SaveSetup(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Clears both controls first so repeated loads don't duplicate entries. With no layout, both
    ''' controls stay empty and there is no root node for TParentNode.
    ''' </summary>
    Public Sub LoadTree()
        TreeView1.Nodes.Clear()
        lboxFrames.Items.Clear()
        Dim dpt As GlbParts.DynaPartType = GetDPT(False)
        If dpt.adsimForm.frmLayout Is Nothing Then
            Exit Sub
        End If
        ' The single visible root mirrors treeNd. Child nodes are added with key equal to text so
        ' Nodes(key) lookups by "Frame." name can find them.
        Dim parentNd As TreeNode = TreeView1.Nodes.Add(dpt.adsimForm.frmLayout.treeNd.str)
        parentNd.Expand()
        For Each tnd As GlbForms.FormLayout.Tree In dpt.adsimForm.frmLayout.treeNd.nodes
            Dim realNd As TreeNode = parentNd.Nodes.Add(tnd.str, tnd.str)
            AddChildNodes(realNd, tnd)
        Next
        For Each frame As GlbForms.FormLayout.Frame In dpt.adsimForm.frmLayout.frames
            lboxFrames.Items.Add(frame)
        Next
    End Sub
    ''' <summary>
    ''' Depth-first copy of the model subtree, giving each visible node the Tree's str as both key
    ''' and text.
    ''' </summary>
    Public Sub AddChildNodes(ByVal realNd As TreeNode, ByVal tnd As GlbForms.FormLayout.Tree)
        Dim tmp As TreeNode
        For Each t As GlbForms.FormLayout.Tree In tnd.nodes
            tmp = realNd.Nodes.Add(t.str, t.str)
            AddChildNodes(tmp, t)
        Next
    End Sub
    ''' <summary>
    ''' Because getAllNodes walks in pre-order, a checked parent is listed before its checked
    ''' descendants.
    ''' </summary>
    Private Function getCheckedNodes() As List(Of TreeNode)
        Dim rtn As List(Of TreeNode) = New List(Of TreeNode)
        Dim allNds As List(Of TreeNode) = getAllNodes()
        For Each nd As TreeNode In allNds
            If nd.Checked Then
                rtn.Add(nd)
            End If
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Chooses a target: a newly created frame when rdbNew is checked, otherwise the selected
    ''' frame, or the root when no frame is selected. It then moves every checked node under that
    ''' target in both trees.
    ''' </summary>
    Private Sub btnAddToFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToFrame.Click
        Try

            Dim lst As List(Of TreeNode) = getCheckedNodes()
            Dim real_frmndt As TreeNode = Nothing 'save for next step
            Dim frmndt As GlbForms.FormLayout.Tree = Nothing
            Dim dpt As GlbParts.DynaPartType = GetDPT(True)
            Dim frm As GlbForms.FormLayout.Frame
            If rdbNew.Checked Then
                If txtFrameName.Text = "" Then
                    Throw New Exception("Please enter a name for the frame")
                End If
                ' getName derives the frame's stored name from the layout and the typed text. The
                ' frame's tree entry is then "Frame." plus frm.name in both the model and the
                ' view.
                Dim str As String = GlbForms.FormLayout.Frame.getName(dpt.adsimForm.frmLayout, txtFrameName.Text)
                frm = New GlbForms.FormLayout.Frame(str, txtFrameName.Text)
                lboxFrames.Items.Add(frm)
                Dim frmnd As GlbForms.FormLayout.Tree = New GlbForms.FormLayout.Tree("Frame." & frm.name)
                dpt.adsimForm.frmLayout.treeNd.nodes.Add(frmnd)
                dpt.adsimForm.frmLayout.frames.Add(frm)
                ' addNode places the visible frame node under the root, matching frmnd being
                ' appended to treeNd just above.
                real_frmndt = addNode("Frame." & frm.name)
                frmndt = frmnd
            Else
                frm = GetFrameOldOrNew()

                ' No frame selected in the list means the checked nodes go back to the top level.
                If frm Is Nothing Then
                    real_frmndt = TParentNode()
                    frmndt = dpt.adsimForm.frmLayout.treeNd
                Else
                    ' This key lookup works only because addNode and LoadTree use the text as the
                    ' node key.
                    real_frmndt = TParentNode.Nodes("Frame." & frm.name)
                    frmndt = dpt.adsimForm.frmLayout.getSNd("Frame." & frm.name)
                End If
            End If
            ' Each node is unchecked, detached from its visible parent and reattached under the
            ' target. The model Tree with the same text is then detached from its parent, if any,
            ' and appended to the target Tree.
            For Each nd As TreeNode In lst
                nd.Checked = False
                nd.Parent.Nodes.Remove(nd)
                real_frmndt.Nodes.Add(nd)
                Dim t As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(nd.Text)
                If Not t.parent Is Nothing Then
                    t.parent.nodes.Remove(t)
                End If
                frmndt.nodes.Add(t)
            Next
            ' Expands the target so the moved nodes are visible.
            real_frmndt.Expand()
            Save()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Pre-order list of all descendants, excluding nd itself. Example: A with children B (holding
    ''' C) and D yields B, C, D.
    ''' </summary>
    Public Function getDeepChildNodes(ByVal nd As TreeNode) As List(Of TreeNode)
        Dim rtn As New List(Of TreeNode)
        For Each t As TreeNode In nd.Nodes
            rtn.Add(t)
            Dim ret As List(Of TreeNode) = getDeepChildNodes(t)
            For Each n As TreeNode In ret
                rtn.Add(n)
            Next
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Like getDeepChildNodes but starting from the view's top-level nodes, which are included.
    ''' </summary>
    Public Function getAllNodes() As List(Of TreeNode)
        Dim rtn As New List(Of TreeNode)
        For Each t As TreeNode In TreeView1.Nodes
            rtn.Add(t)
            Dim ret As List(Of TreeNode) = getDeepChildNodes(t)
            For Each n As TreeNode In ret
                rtn.Add(n)
            Next
        Next
        Return rtn
    End Function
    ''' <summary>
    ''' Returns the first node in pre-order whose text matches exactly, or Nothing when none does.
    ''' </summary>
    Public Function getNd(ByVal Name_ As String) As TreeNode
        Dim str As String = Name_
        Dim lst As List(Of TreeNode) = getAllNodes()
        For Each n As TreeNode In lst
            If n.Text = str Then
                Return n
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Moves the checked nodes to the selected node's position under the selected node's parent, in
    ''' both trees. Each one is inserted at the same index, so later ones land before earlier ones.
    ''' Example: checked X then Y with the selected S at index 2 gives Y, X, S. parent and parent_FL
    ''' are set only when the selected node has a parent.
    ''' </summary>
    Private Sub btnMoveChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveChecked.Click
        Try
            Dim nd As TreeNode = Nothing
            Dim parent As TreeNode = Nothing
            Dim parent_FL As GlbForms.FormLayout.Tree = Nothing
            Dim indx As Integer = 0
            Dim dpt As GlbParts.DynaPartType = GetDPT(True)
            nd = TreeView1.SelectedNode
            If Not nd Is Nothing AndAlso Not nd.Parent Is Nothing Then
                indx = nd.Parent.Nodes.IndexOf(nd)
                parent = nd.Parent
                parent_FL = dpt.adsimForm.frmLayout.getSNd(parent.Text)
            End If
            ' Iterates a snapshot list, so removing and inserting nodes inside the loop doesn't
            ' disturb the enumeration.
            Dim lst As List(Of TreeNode) = getAllNodes()
            For Each t As TreeNode In lst
                If t.Checked Then
                    t.Checked = False
                    Dim fparent As TreeNode = t.Parent
                    fparent.Nodes.Remove(t)
                    parent.Nodes.Insert(indx, t)
                    Dim tFL As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(t.Text)
                    Dim fparFL As GlbForms.FormLayout.Tree = tFL.parent
                    fparFL.nodes.Remove(tFL)
                    parent_FL.nodes.Insert(indx, tFL)
                End If
            Next

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Uses str as both key and text so later Nodes(key) lookups succeed.
    ''' </summary>
    Public Function addNode(ByVal str As String) As TreeNode
        Return TParentNode.Nodes.Add(str, str)
    End Function
    ''' <summary>
    ''' Renames the model Tree in place. In the view, the old node is removed and a new node keyed
    ''' and titled name_new is inserted at the same index under the same parent.
    ''' </summary>
    Public Sub renameProp(ByVal name_old As String, ByVal name_new As String)
        Dim dpt As GlbParts.DynaPartType = GetDPT(True)
        Dim t As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(name_old)
        t.str = name_new
        Dim nd As TreeNode = getNd(name_old)
        Dim prnt As TreeNode = nd.Parent
        Dim indx As Integer = prnt.Nodes.IndexOf(nd)
        prnt.Nodes.Remove(nd)
        nd.Text = name_new
        prnt.Nodes.Insert(indx, name_new, name_new)
    End Sub
    ''' <summary>
    ''' Removes only the visible node; frmLayout is not changed here.
    ''' </summary>
    Public Sub removePropFromForm(ByVal name As String)
        Dim nd As TreeNode = getNd(name)
        nd.Parent.Nodes.Remove(nd)
    End Sub
    ''' <summary>
    ''' Each checked node is unchecked and then moved under the root in both the view and the model.
    ''' </summary>
    Private Sub btnMoveToTopLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveToTopLevel.Click
        Try
            Dim lst As List(Of TreeNode) = getCheckedNodes()
            For Each t As TreeNode In lst
                t.Checked = False
                MoveNodeToTopLevel(t)
            Next
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Appends the node to the end of the visible root's children and appends its model Tree to
    ''' treeNd, detaching it from its old model parent when it has one.
    ''' </summary>
    Private Sub MoveNodeToTopLevel(ByVal nd As TreeNode)
        nd.Parent.Nodes.Remove(nd)
        TParentNode.Nodes.Add(nd)
        Dim dpt As GlbParts.DynaPartType = GetDPT(True)
        Dim t As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(nd.Text)
        If Not t.parent Is Nothing Then
            t.parent.nodes.Remove(t)
        End If
        dpt.adsimForm.frmLayout.treeNd.nodes.Add(t)
    End Sub
    ''' <summary>
    ''' Visible counterpart of frmLayout.treeNd; it exists only after LoadTree found a layout.
    ''' </summary>
    Private Function TParentNode() As TreeNode
        Return TreeView1.Nodes(0)
    End Function
    ''' <summary>
    ''' Takes the frame selected in the list and looks it up by name in the current layout through
    ''' getFrame, returning Nothing when nothing is selected.
    ''' </summary>
    Private Function GetFrameOldOrNew() As GlbForms.FormLayout.Frame
        Dim dpt As GlbParts.DynaPartType
        Dim frm As GlbForms.FormLayout.Frame = lboxFrames.SelectedItem
        If frm Is Nothing Then
            Return Nothing
        End If
        dpt = GetDPT(False)
        frm = dpt.adsimForm.frmLayout.getFrame(frm.name)
        Return frm
    End Function

    Private Sub btnDeleteFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFrame.Click
        Try
            If Not lboxFrames.SelectedItem Is Nothing Then
                Dim dpt As GlbParts.DynaPartType = GetDPT(True)
                Dim frm As GlbForms.FormLayout.Frame = GetFrameOldOrNew()
                'move all children to the top level
                Dim real_frmnd As TreeNode = getNd("Frame." & frm.name)
                ' The children are copied first because MoveNodeToTopLevel removes each one from
                ' real_frmnd.Nodes, and changing that collection while enumerating it would skip
                ' entries or throw.
                Dim cpy As New List(Of TreeNode)
                For Each t As TreeNode In real_frmnd.Nodes
                    cpy.Add(t)
                Next
                For Each t As TreeNode In cpy
                    MoveNodeToTopLevel(t)
                Next

                ' Once the frame is empty, its Tree, its visible node, its list entry and its
                ' frames entry are all removed.
                Dim frmnd As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd("Frame." & frm.name)
                frmnd.parent.nodes.Remove(frmnd)
                TParentNode.Nodes.Remove(real_frmnd)
                lboxFrames.Items.Remove(lboxFrames.SelectedItem)
                dpt.adsimForm.frmLayout.frames.Remove(frm)
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the dependency condition and the expanded flag from the editors onto the layout's
    ''' frame, then saves.
    ''' </summary>
    Private Sub btnModifyFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyFrame.Click
        Try
            If Not lboxFrames.SelectedItem Is Nothing Then
                Dim dpt As GlbParts.DynaPartType = GetDPT(True)
                Dim frm As GlbForms.FormLayout.Frame = GetFrameOldOrNew()
                frm.dependent = Me.txtDependent.Text
                frm.dependentValue = Me.txtDepHideValue.Text
                frm.isDependentInverse = Me.chkDepInverse.Checked
                frm.isExpanded = Me.chkExpandFrame.Checked
                Save()
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any existing layout, after a Yes/No warning, with a flat tree holding one top-level
    ''' entry per part control, titled by its partAttribute. It then rebuilds the view and saves.
    ''' </summary>
    Private Sub btnSetFormLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFormLayout.Click
        Try
            Dim dpt As GlbParts.DynaPartType = GetDPT(True)
            If Not dpt.adsimForm.frmLayout Is Nothing Then
                If GlbUtility.Util.PrintWarn("This will erase your current form layout, frames, etc. Are you sure you would like to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            dpt.adsimForm.frmLayout = New GlbForms.FormLayout
            For Each pc As GlbForms.PartControl In dpt.adsimForm.partControls
                dpt.adsimForm.frmLayout.treeNd.nodes.Add(New GlbForms.FormLayout.Tree(pc.partAttribute))
            Next
            LoadTree()
            Save()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRemoveFormControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFormControl.Click
        Try
            Dim lst As List(Of TreeNode) = getCheckedNodes()
            Dim dpt As GlbParts.DynaPartType = GetDPT(True)
            For Each n As TreeNode In lst
                Dim tree As GlbForms.FormLayout.Tree = dpt.adsimForm.frmLayout.getSNd(n.Text)
                tree.parent.nodes.Remove(tree)
                n.Parent.Nodes.Remove(n)
            Next
            Save()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the dependency editors from the selected frame so btnModifyFrame can edit its current
    ''' values.
    ''' </summary>
    Private Sub lboxFrames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxFrames.SelectedIndexChanged
        Try
            Dim frm As GlbForms.FormLayout.Frame = lboxFrames.SelectedItem
            If Not frm Is Nothing Then
                txtDependent.Text = frm.dependent
                txtDepHideValue.Text = frm.dependentValue
                chkDepInverse.Checked = frm.isDependentInverse
                chkExpandFrame.Checked = frm.isExpanded
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Selecting a tree node copies its text into txtDependent, so a frame's dependent entry can be
    ''' picked from the tree.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            Dim nd As TreeNode = Me.TreeView1.SelectedNode
            If Not nd Is Nothing Then
                txtDependent.Text = nd.Text
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a readable preview of the hide condition. Example: "Width", value "0", inverse
    ''' checked gives "Width != 0"; unchecked gives "Width = 0".
    ''' </summary>
    Private Sub DisplayHideCondition(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDependent.TextChanged, txtDepHideValue.TextChanged, chkDepInverse.CheckedChanged
        Try
            Dim str As String = txtDependent.Text & " "
            If chkDepInverse.Checked Then
                str &= "!= "
            Else
                str &= "= "
            End If
            str &= txtDepHideValue.Text
            txtDisplayHide.Text = str
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Discards the current view and rebuilds it from the layout held by the part type.
    ''' </summary>
    Private Sub btnUpdateTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateTree.Click
        Try
            LoadTree()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
