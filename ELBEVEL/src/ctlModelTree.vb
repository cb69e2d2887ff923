' Lists the parts of the current window as a tree and lets the user pick them from it. On load,
' each top-level part becomes a root node, and complex parts recurse so their sub-parts nest
' beneath them. Each node's Name holds the part's GlobalKey, which is the only link back from a
' node to its part: the click handlers resolve it through getPart. A single click selects the part
' and a double click opens its form. Exceptions are reported through PrintErr and not rethrown.
Imports GlbParts, GlbForms, GlbUtility, GlbUtility.Util, GlbMain
Imports System.Windows.Forms

''' <summary>
''' Control to modeling parts tree (might be a window into the existing navigator)
''' </summary>
Public Class ctlModelTree
    Private Sub ctlModelTree_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            For Each prt In CMod.getCurrWindowParts()
                addPrtNode(prt, Nothing)
            Next
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Passing Nothing for nd adds the part at the tree root; otherwise it goes under nd. The
    ''' recursion depth follows the nesting of complex parts.
    ''' </summary>
    Public Sub addPrtNode(ByVal prt As Part, ByRef nd As TreeNode)
        Dim lst As TreeNodeCollection = Nothing
        If nd Is Nothing Then
            lst = TreeView1.Nodes
        Else
            lst = nd.Nodes
        End If
        Select Case prt.pType
            Case PartTypeEnum.Complex
                Dim nd2 As TreeNode = Nothing
                ' Add(key, text) stores GlobalKey as the node's Name, which getPart reads back, so
                ' changing the key breaks click lookup.
                nd2 = lst.Add(prt.GlobalKey, Util.getPartNameWKey(prt))
                For Each p In prt.subParts
                    addPrtNode(p, nd2)
                Next
            Case Else
                lst.Add(prt.GlobalKey, Util.getPartNameWKey(prt))
        End Select

    End Sub
    Private Function getPart(ByVal nd As TreeNode) As Part
        Dim key = nd.Name
        Dim prt = CMod.getPartWGlobalKey(key)
        Return prt
    End Function
    ''' <summary>
    ''' A single click only asks for selection; setPartSelectedIfOnRightModel decides whether it
    ''' takes effect.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            Dim prt = getPart(e.Node)
            Util.setPartSelectedIfOnRightModel(prt)
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        Try
            Dim prt = getPart(e.Node)
            prt.ShowForm()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub
End Class
