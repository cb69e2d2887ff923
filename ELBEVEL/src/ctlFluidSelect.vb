' Lets the user choose the fluid for a part from three sources: library fluids in a tree, user
' property files in a list, or a mixture built in the embedded mix control. The constructor keeps
' the part, fills the tree and the list from folders under the fluids path, then sets the radio
' buttons from the part's "Type" property; the radio handler shows the matching panel. Each select
' button writes the Fluid, Type and File_Name user properties through SetPartFluid with type code
' "1", "2" or "3", closes the dock holding this control, and redraws the drawing.
Imports System.IO
Imports System.Collections.ObjectModel
Public Class ctlFluidSelect

    Private prt As GlbParts.Part
    Private dpt As GlbParts.DynaPartType


    ''' <summary>
    ''' Pairs a display name with a quoted file path relative to the fluids folder; ToString returns
    ''' only the name, so the list box shows the name.
    ''' </summary>
    Private Class UserFluid
        Public fldName As String
        Public fldFileName As String

        Public Sub New(ByVal name As String, ByVal [file] As String)
            fldFileName = [file]
            fldName = name
        End Sub

        Public Overrides Function ToString() As String
            Return fldName
        End Function
    End Class

    ''' <summary>
    ''' The part must be stored before SetFluidFromPart, which reads it, and the lists are filled
    ''' first so they are ready when setting a radio fires the panel-switching handler.
    ''' </summary>
    Sub New(ByVal dpt_ As GlbParts.DynaPartType, ByVal prt_ As GlbParts.Part)

        InitializeComponent()


        prt = prt_
        dpt = dpt_
        AddNISTFluids()
        Me.AddUserFluids()
        SetFluidFromPart()

    End Sub
    Public Sub SetFluidFromPart()
        ' Type "1" selects library, "3" selects mixture, and any other value, including "2",
        ' selects user fluids; if the part has no "Type" property, no radio button is changed
        ' here.
        If prt.IsUserPropInPart("Type") Then
            Dim pUp As GlbParts.UserProp = prt.GetUserProp("Type")
            If pUp.value = "1" Then
                rdbLibraryFluids.Checked = True
            ElseIf pUp.value = "3" Then
                rdbMixture.Checked = True
            Else
                rdbUserFluids.Checked = True
            End If
        End If

        If prt.IsUserPropInPart("Fluid") Then
            Dim flname As String
            Dim pUp As GlbParts.UserProp = prt.GetUserProp("Fluid")
            flname = pUp.value
        End If

    End Sub

    Public Sub AddNISTFluids()
        ' Clearing first keeps repeated calls from stacking duplicate nodes.
        treeLibFluids.Nodes.Clear()
        Dim pdn As String = GlbUtility.GetFluidsPath() & "nist"
        Dim fluidLib As String = pdn & "\"

        Dim fluidFiles As ReadOnlyCollection(Of String)
        Dim fluidDirs As ReadOnlyCollection(Of String)
        ' need to create the tree of available materials
        If Not Directory.Exists(fluidLib) Then
            Directory.CreateDirectory(fluidLib)
        End If
        Dim ppf As String() = _
          {"*.PPF", "*.FLD"}
        ' Only files directly in the nist folder are listed, matching either the .PPF or the .FLD
        ' pattern.
        fluidFiles = My.Computer.FileSystem.GetFiles(fluidLib, FileIO.SearchOption.SearchTopLevelOnly, ppf)
        fluidDirs = My.Computer.FileSystem.GetDirectories(fluidLib, FileIO.SearchOption.SearchTopLevelOnly)
        Dim part As String
        Dim fn As String
        Dim allFluids As TreeNode

        allFluids = New TreeNode("All Fluids")
        treeLibFluids.Nodes.Add(allFluids)
        GlbFluid.LoadFluidGroups(pdn, treeLibFluids.TopNode, treeLibFluids)

        For Each fluidFile As String In fluidFiles
            part = GlbUtility.Util.getNameFromFileName(fluidFile, False)
            Dim tn As System.Windows.Forms.TreeNode = New TreeNode(part)
            fn = GlbUtility.Util.getNameFromFileName(fluidFile, True)
            ' The tag holds the file name wrapped in double quotes; btnSelectFluid_Click writes it
            ' unchanged as the part's File_Name.
            tn.Tag = """" & fn & """"
            allFluids.Nodes.Add(tn)
        Next

        ' Mixtures go under a second root node after "All Fluids".
        AddNISTMixtures()
    End Sub
    Public Sub AddNISTMixtures()
        Dim mixLib As String
        Dim pdn As String = GlbUtility.GetFluidsPath() & "nist"
        Dim fluidLib As String = pdn & "\"
        mixLib = fluidLib & "mixtures" & "\"
        Dim fluidFiles As ReadOnlyCollection(Of String)
        Dim fluidDirs As ReadOnlyCollection(Of String)
        ' need to create the tree of available materials
        If Directory.Exists(mixLib) Then
            Dim mix() As String = {"*.MIX"}
            fluidFiles = My.Computer.FileSystem.GetFiles(mixLib, FileIO.SearchOption.SearchTopLevelOnly, mix)
            fluidDirs = My.Computer.FileSystem.GetDirectories(mixLib, FileIO.SearchOption.SearchTopLevelOnly)
            Dim part As String
            Dim fn As String
            Dim allMixes As TreeNode
            allMixes = New TreeNode("Mixtures")
            treeLibFluids.Nodes.Add(allMixes)

            For Each ppf As String In fluidFiles
                part = GlbUtility.Util.getNameFromFileName(ppf, False)
                Dim tn As System.Windows.Forms.TreeNode = New TreeNode(part)
                fn = GlbUtility.Util.getNameFromFileName(ppf, True)
                tn.Tag = """" & fn & """"
                allMixes.Nodes.Add(tn)
            Next
        End If
    End Sub
    Public Sub AddUserFluids()
        lboxUserFluids.Items.Clear()
        Dim pdn As String = GlbUtility.GetFluidsPath() & "user"
        Dim files As String()
        ' Like the library folder, the user folder is created here when it does not exist yet.
        ' Subfolders are searched too.
        If Not Directory.Exists(pdn) Then
            Directory.CreateDirectory(pdn)
        End If
        ' AllDirectories means .prp files in nested folders under the user folder are listed as
        ' well.
        files = Directory.GetFiles(pdn, "*.prp", SearchOption.AllDirectories)
        Dim fld As UserFluid
        Dim fluid As String
        Dim relPath As String
        For i As Integer = 0 To files.Length - 1
            ' The stored path is relative to the fluids root, not to the user folder, and is
            ' quoted the same way as the library tags.
            relPath = GlbUtility.Util.getFilePathRelativeToFileB_UNTESTED(files(i), GlbUtility.GetFluidsPath(), False)
            fluid = GlbUtility.Util.getNameFromFileName(files(i), False)
            fld = New UserFluid(fluid, """" & relPath & """")
            lboxUserFluids.Items.Add(fld)
        Next
    End Sub
    ''' <summary>
    ''' Builds one node per name. For an empty array the upper bound is -1, and ReDim with -1 gives
    ''' an empty result.
    ''' </summary>
    Public Function GetNodeStringFromStingArray(ByVal nodeNames() As String) As TreeNode()
        Dim nodes() As TreeNode
        ReDim nodes(nodeNames.GetUpperBound(0))
        For i As Integer = 0 To nodeNames.Length - 1
            nodes(i) = New TreeNode(nodeNames(i))
        Next
        Return nodes
    End Function
    ''' <summary>
    ''' Type codes: "1" library, "2" user file, "3" mixture; SetFluidFromPart reads the same codes
    ''' back.
    ''' </summary>
    Public Sub SetPartFluid(ByVal fname As String, ByVal name As String, ByVal type As String)
        prt.setUserPropVal("Fluid", name)
        prt.setUserPropVal("Type", type)
        prt.setUserPropVal("File_Name", fname)
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons and runs for the button being unchecked as well
    ''' as the one being checked; each run shows only the panel of whichever button is checked.
    ''' </summary>
    Private Sub rdbUserFluids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLibraryFluids.CheckedChanged, rdbMixture.CheckedChanged, rdbUserFluids.CheckedChanged
        Try
            If rdbUserFluids.Checked Then
                pnlLibFluids.Hide()
                pnlUserFluid.Show()
                pnlMixFluid.Hide()
            ElseIf rdbLibraryFluids.Checked Then
                pnlUserFluid.Hide()
                pnlLibFluids.Show()
                pnlMixFluid.Hide()
            ElseIf rdbMixture.Checked Then
                pnlLibFluids.Hide()
                pnlUserFluid.Hide()
                pnlMixFluid.Show()
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ' If user hits 'Select Fluid'
    Private Sub btnSelectFluid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFluid.Click
        Try
            Dim flName As String = ""
            ' Requiring a parent rejects root nodes such as "All Fluids" or "Mixtures", so a bare
            ' root cannot be saved as a fluid.
            If treeLibFluids.SelectedNode IsNot Nothing AndAlso treeLibFluids.SelectedNode.Parent IsNot Nothing Then
                flName = treeLibFluids.SelectedNode.Text

                Dim fileName As String = CStr(treeLibFluids.SelectedNode.Tag)


                SetPartFluid(fileName, flName, "1")
                ' The dock is closed before the redraw, so the drawing is refreshed after the
                ' part's properties have changed.
                GlbDocks.DockManager.CloseDockOfCtl(Me)
                GlbDraw.currDraw.draw_objects()
            Else
                MsgBox("Please select a fluid")
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ' If user hits 'Select Fluid'
    Private Sub btnSelectUserFluid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectUserFluid.Click
        Try
            Dim flName As String = ""
            ' The list holds only UserFluid items, so the cast below relies on AddUserFluids being
            ' the only thing that fills it.
            If lboxUserFluids.SelectedItem IsNot Nothing Then
                Dim ufld As UserFluid = DirectCast(lboxUserFluids.SelectedItem, UserFluid)
                flName = ufld.fldName
                Dim fileName As String = ufld.fldFileName

                SetPartFluid(fileName, flName, "2")
                GlbDocks.DockManager.CloseDockOfCtl(Me)
                GlbDraw.currDraw.draw_objects()
            Else
                MsgBox("Please select a fluid")
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ' If user hits 'Select Fluid'
    Private Sub btnSelectMixtureFluid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectMixtureFluid.Click

        Try
            ' At least one portion must exist in the mix control before a mixture can be saved.
            If CtlFluidMix1.fldPortions.Count > 0 Then
                Dim flName As String = ""
                ' The typed name is used only when the box is checked and the text is not empty;
                ' otherwise the mix control supplies its default name.
                If chkMixName.Checked AndAlso txtMixName.Text <> "" Then
                    flName = txtMixName.Text
                Else
                    flName = CtlFluidMix1.GetDefaultName()
                End If
                ' Percents are normalized before the file-and-percent string is built, so the
                ' normalized values are what gets stored.
                CtlFluidMix1.NormalizePercents()
                Dim fileName As String = CtlFluidMix1.GetFileNamesAndPercents()
                SetPartFluid(fileName, flName, "3")
                GlbDocks.DockManager.CloseDockOfCtl(Me)
                GlbDraw.currDraw.draw_objects()
            Else
                MsgBox("Please select a fluid")
            End If
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkMixName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMixName.CheckedChanged
        Try
            ' The name box can be edited only while the custom-name checkbox is checked.
            txtMixName.Enabled = chkMixName.Checked
        Catch ex As System.Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub



End Class
