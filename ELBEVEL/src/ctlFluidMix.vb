' Builds a fluid mixture. It fills a tree with fluid files from a "nist" folder under the fluids
' path and keeps the chosen fluids, each with a percentage, in a bound list that the user can edit
' or shorten. From that list it writes a .MIX file. fldPortions is the shared state: ListBox1 is
' bound to it in the constructor, so every change must be followed by RefreshListbox. Tree node
' Tags carry quoted file names, which pass through AddSelected into FluidPortion entries and
' finally into the mixture file.
Imports System.Windows.Forms
Imports System.Windows

Public Class ctlFluidMix
    ''' <summary>
    ''' Holds the chosen fluids in the order added. GetDefaultName, GetFileNamesAndPercents and
    ''' CreateMixtureFile all read it in that order.
    ''' </summary>
    Public fldPortions As New List(Of FluidPortion)
    Public Sub New()
        Me.InitializeComponent()
        AddNISTFluids()
        ListBox1.DataSource = fldPortions
    End Sub

    Public Sub RefreshListbox()
        ' A plain List raises no change notifications, so the binding's CurrencyManager is told to
        ' re-read it. Without this, added, removed or edited entries stay stale on screen.
        Dim cm As CurrencyManager = CType(Me.BindingContext(fldPortions), CurrencyManager)
        cm.Refresh()
    End Sub

    Public Sub AddNISTFluids()
        treeLibFluids.Nodes.Clear()
        ' path has no trailing separator and goes as is to LoadFluidGroups, while pathStr, ending
        ' in a backslash, is used for the folder check and the file search.
        Dim path As String = GlbUtility.GetFluidsPath() & "nist"
        Dim pathStr As String = path & "\"
        If Not System.IO.Directory.Exists(pathStr) Then
            System.IO.Directory.CreateDirectory(pathStr)
        End If
        ' load properties fluids
        Dim searchTypes() As String = {"*.PPF", "*.FLD"}
        ' Only .PPF and .FLD files directly in the folder are listed, not those in subfolders.
        Dim dirList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(pathStr, FileIO.SearchOption.SearchTopLevelOnly, searchTypes)
        Dim dirList2 As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(pathStr, FileIO.SearchOption.SearchTopLevelOnly)

        Dim ndFlds As New TreeNode("All Fluids")
        treeLibFluids.Nodes.Add(ndFlds)
        GlbFluid.LoadFluidGroups(path, treeLibFluids.TopNode, treeLibFluids)

        ' add all fluids 
        Dim fluidFile As String
        Dim fluidPath As String
        Dim fluidName As String
        Dim ndFld As TreeNode
        For Each fluidFile In dirList
            fluidName = GlbUtility.Util.getNameFromFileName(fluidFile, False)
            ndFld = New TreeNode(fluidName)
            fluidPath = GlbUtility.Util.getNameFromFileName(fluidFile, True)
            ' The name returned with the True flag is wrapped in double quotes. AddSelected stores
            ' this quoted string unchanged as fluidFileName. A non-null Tag is what makes a node
            ' addable, and the "All Fluids" node gets none.
            ndFld.Tag = """" & fluidPath & """"
            ndFlds.Nodes.Add(ndFld)
        Next
    End Sub

    Private Sub treeLibFluids_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeLibFluids.NodeMouseDoubleClick
        Try
            If e.Node.Tag IsNot Nothing Then
                AddSelected(e.Node.Text, CStr(e.Node.Tag))
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' An empty file name is ignored. The percentage comes from txtPercent when it is numeric and
    ''' is 50 otherwise. Duplicates are not checked, so the same fluid can appear twice.
    ''' </summary>
    Public Sub AddSelected(ByVal fldName As String, ByVal fldFileName As String)
        If fldFileName <> "" Then
            Dim portion As Single = 50
            Dim fldPortion As FluidPortion
            If IsNumeric(txtPercent.Text) Then portion = CSng(txtPercent.Text)
            fldPortion = New FluidPortion(fldName, fldFileName, portion)
            fldPortions.Add(fldPortion)
            RefreshListbox()
        End If
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        Try
            RemoveSelected()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Public Sub RemoveSelected()
        If ListBox1.SelectedItem IsNot Nothing Then
            ' FluidPortion does not override Equals, so Remove matches by reference and drops
            ' exactly the selected entry.
            fldPortions.Remove(CType(ListBox1.SelectedItem, FluidPortion))
            RefreshListbox()
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            RemoveSelected()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim tnSel As TreeNode = treeLibFluids.SelectedNode
            If tnSel IsNot Nothing AndAlso tnSel.Tag IsNot Nothing Then
                AddSelected(tnSel.Text, CStr(tnSel.Tag))
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            If ListBox1.SelectedItem IsNot Nothing AndAlso IsNumeric(txtPercent.Text) Then
                Dim sel As FluidPortion = CType(ListBox1.SelectedItem, FluidPortion)
                ' The entry is changed in place, which the binding cannot see, hence the refresh.
                sel.portion = CSng(txtPercent.Text)
                RefreshListbox()
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnNormalizePercents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNormalizePercents.Click
        Try
            NormalizePercents()
            RefreshListbox()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scales every portion so the total becomes 100. For example, 50 and 150 (sum 200) give a
    ''' factor of 0.5 and become 25 and 75. A sum of 0 is left alone to avoid dividing by zero.
    ''' </summary>
    Public Sub NormalizePercents()
        Dim sum As Single = 0
        For Each fldp As FluidPortion In fldPortions
            sum += fldp.portion
        Next
        If sum <> 100 AndAlso sum <> 0 Then
            Dim fact As Single = 100 / sum
            For Each fldp As FluidPortion In fldPortions
                fldp.portion = fldp.portion * fact
            Next
        End If
    End Sub

    Public Class FluidPortion
        Public fluidName As String
        Public fluidFileName As String
        Public portion As Single
        Public Sub New()

        End Sub
        Public Sub New(ByVal fluidName_ As String, ByVal fluidFileName_ As String, ByVal portion_ As Single)
            fluidName = fluidName_
            fluidFileName = fluidFileName_
            portion = portion_
        End Sub
        Public Overrides Function ToString() As String
            ' This is what the list box shows, for example "Water (50)".
            Return fluidName & " (" & portion & ")"
        End Function
    End Class

    Public Function GetDefaultName() As String
        Dim sDefault As String = ""
        For Each fldp As FluidPortion In fldPortions
            sDefault = sDefault & fldp.fluidName & " "
        Next
        sDefault = sDefault.TrimEnd
        Return sDefault
    End Function

    ''' <summary>
    ''' Yields "portion file" pairs separated by spaces, with the file names keeping their quotes
    ''' from the Tag.
    ''' </summary>
    Public Function GetFileNamesAndPercents() As String
        Dim sFileNames As String = ""
        For Each fldp As FluidPortion In fldPortions
            sFileNames = sFileNames & fldp.portion & " " & fldp.fluidFileName & " "
        Next
        sFileNames = sFileNames.TrimEnd
        Return sFileNames
    End Function

    ''' <summary>
    ''' Each invalid file-name character becomes an underscore, so "A/B" becomes "A_B". This cleaned
    ''' name is also the file's first line.
    ''' </summary>
    Public Sub CreateMixtureFile(ByVal fldName As String, ByVal prop1 As String, ByVal prop2 As String, ByVal prop3 As String, ByVal prop4 As String)
        Dim fname As String = GlbUtility.GetFluidsPath() & "mixtures\"
        Dim c As Char
        For Each c In IO.Path.GetInvalidFileNameChars
            fldName = fldName.Replace(c, "_")
        Next
        fname = fname & fldName & ".MIX"

        ' An existing file is replaced only after the user confirms. FileMode.Create truncates it.
        If Not IO.File.Exists(fname) OrElse MsgBox(fname & " exists. Would you like to overwrite?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim oFileStream As IO.FileStream
            oFileStream = New IO.FileStream(fname, System.IO.FileMode.Create)
            Dim w As New IO.StreamWriter(oFileStream, System.Text.Encoding.ASCII)

            w.WriteLine(fldName)
            ' Non-numeric values fall back to 20, 200, 6000 and 10, and all four are written on
            ' one line.
            If Not IsNumeric(prop1) Then prop1 = "20"
            If Not IsNumeric(prop2) Then prop2 = "200"
            If Not IsNumeric(prop3) Then prop3 = "6000"
            If Not IsNumeric(prop4) Then prop4 = "10"
            w.WriteLine(prop1 & " " & prop2 & " " & prop3 & " " & prop4)
            w.WriteLine(fldPortions.Count)
            For Each fldp As FluidPortion In fldPortions
                w.WriteLine(fldp.fluidFileName)
            Next
            ' write percents
            NormalizePercents()
            For Each fldp As FluidPortion In fldPortions
                Dim percent As Single = fldp.portion * 0.01F
                w.WriteLine(" " & percent)
            Next

            ' A closing line holding 0 follows the fractions.
            Dim fSign As Single = 0
            w.WriteLine(fSign)
            w.Close()
            oFileStream.Close()
        End If
    End Sub

End Class
