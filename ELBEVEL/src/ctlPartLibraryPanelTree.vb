' Builds and drives a user control that shows the on-disk part library as a folder tree beside a
' sortable list of part types. LoadLibraryParts first converts loose .aprt/.xml files into .adpt
' packages. It then walks the library folder recursively and registers each readable part
' prototype with iSetup. Each prototype keeps the ListViewItem made for it, and tree-node clicks
' refill the list from those stored items. The context-menu, drag and search handlers read the
' selected item's Name as the part-type key for iSetup lookups.
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Xml


Public Class ctlPartLibraryPanelTree
    ''' <summary>
    ''' Holds the sort column and direction; it is attached to ListView1 in the constructor, and
    ''' ColumnClick changes its settings before calling Sort.
    ''' </summary>
    Dim lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Used as the root node's text and as the test in SelectTreeNode that tells the root apart
    ''' from a top-level node with no parent.
    ''' </summary>
    Const LIBRARY_NODE_NAME As String = "Library Parts"

    ''' <summary>
    ''' Rebuilds the tree and registers every part found under PART_PATH; the list itself is only
    ''' filled when a node is selected.
    ''' </summary>
    Public Sub LoadLibraryParts()
        Try
            ' Conversion runs before the scan so that newly packaged .adpt files are picked up by
            ' the same pass; a failure is only logged and loading continues.
            ConvertPartsToZipFormat()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

        TreeView1.Nodes.Clear()

        ' The tree and the list share this one ImageList: index 0 is the default icon and 1 the
        ' folder icon, and each part's icon is appended after them by LoadPartType.
        Dim img As ImageList = New ImageList
        img.Images.Add(My.Resources.imgDefault)
        img.Images.Add(My.Resources.imgFolder)
        TreeView1.ImageList = img
        ListView1.SmallImageList = img

        ' The trailing backslash makes the prefix length exact for folder names, e.g. PART_PATH
        ' "C:\Lib" with folder "C:\Lib\Pumps" gives the node text "Pumps".
        Dim libPath As String = PART_PATH & "\"

        If Not Directory.Exists(libPath) Then
            Directory.CreateDirectory(libPath)
        End If

        Dim files As ReadOnlyCollection(Of String)
        Dim folders As ReadOnlyCollection(Of String)

        Dim strs(2) As String
        strs(0) = "*.aprt"
        strs(1) = "*.xml"
        strs(2) = "*.adpt"
        files = My.Computer.FileSystem.GetFiles(libPath, FileIO.SearchOption.SearchTopLevelOnly, strs)
        folders = My.Computer.FileSystem.GetDirectories(libPath, FileIO.SearchOption.SearchTopLevelOnly)

        ' Image index 1 shows the folder icon for both the unselected and selected states.
        Dim nd As New TreeNode(LIBRARY_NODE_NAME, 1, 1)
        TreeView1.Nodes.Add(nd)

        If files.Count > 0 Then
            For Each f As String In files
                LoadPartType(f, nd)
            Next
        End If
        For Each fold As String In folders
            Dim newndf As New TreeNode(fold.Remove(0, libPath.Length), 1, 1)
            nd.Nodes.Add(newndf)

            LoadPartsFromDir(fold, newndf)
        Next

        TreeView1.ExpandAll()

        ' Added last so the connection node's item, if it has one, appears in the list after the
        ' scan.
        LoadConnectionNodeInLibrary()
    End Sub
    ''' <summary>
    ''' Adds the built-in "ConnectionNode" prototype's stored item to the list; nothing is added
    ''' when that prototype has no item.
    ''' </summary>
    Private Sub LoadConnectionNodeInLibrary()
        Dim pt As DynaComponentTypeProtoType = iSetup.getPartTypeProto("ConnectionNode")

        If pt.lviewItem IsNot Nothing Then
            ListView1.Items.Add(pt.lviewItem)
        End If
    End Sub

    ''' <summary>
    ''' Recursive step of the scan: parts in this folder are attached under parentNode, then each
    ''' subfolder gets its own node and is scanned in turn.
    ''' </summary>
    Private Sub LoadPartsFromDir(ByVal folderPath As String, ByVal parentNode As TreeNode)
        Dim files As ReadOnlyCollection(Of String)
        Dim folders As ReadOnlyCollection(Of String)


        Dim strs(2) As String
        strs(0) = "*.aprt"
        strs(1) = "*.xml"
        strs(2) = "*.adpt"
        files = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, strs)
        folders = My.Computer.FileSystem.GetDirectories(folderPath, FileIO.SearchOption.SearchTopLevelOnly)

        For Each f As String In files
            LoadPartType(f, parentNode)
        Next
        For Each fold As String In folders
            ' Strips "folderPath\" from the full subfolder path so the node shows only the last
            ' folder name, which GetNodeFilePath later rebuilds into a full path.
            Dim len As Integer = (folderPath & "\").Length
            Dim s As String = fold.Remove(0, len)
            Dim newndf As New TreeNode(s, 1, 1)
            parentNode.Nodes.Add(newndf)
            LoadPartsFromDir(fold, newndf)
        Next
    End Sub

    ''' <summary>
    ''' Checks that the file opens as XML, then registers Complex and Component files as prototypes
    ''' with a list item; every other file type only triggers a message box.
    ''' </summary>
    Private Sub LoadPartType(ByVal filePath As String, ByVal parentNode As TreeNode)
        Dim thisPackage As System.IO.Packaging.Package = Nothing
        Dim strm As Stream = getStreamFromFile_ZipUnclosed(filePath, thisPackage)
        Dim xdoc As XPath.XPathDocument
        Try
            ' Parsing here only validates the content; the parsed document is not used after the
            ' stream and package are closed.
            xdoc = New XPath.XPathDocument(strm)
        Catch ex As Exception
            MsgBox("Invalid File < " & filePath & " > is not XML file that can be treated as an ThermoFlo component.")
            strm.Close()
            CloseZip(thisPackage)
            Exit Sub
        End Try

        strm.Close()


        CloseZip(thisPackage)

        ' The type is worked out again from the path; the XML parsed above does not feed into it.
        Dim fileType As EnumSerialFileType = GlbLoadSave.getSerialFileType(filePath)
        Select Case fileType
            Case EnumSerialFileType.Complex
                Dim pt As DynaComponentTypeProtoType = New DynaComponentTypeProtoType(filePath, fileType)
                Try
                    ' A rejected prototype (the message suggests a duplicate) gets no icon and no
                    ' list item, so it never appears in the list.
                    iSetup.addPartType(pt)
                Catch ex As Exception
                    MsgBox("Unable to add part. Please check < " & pt.FileName & " > and make sure it is not duplicate")
                    Exit Sub
                End Try

                ListView1.SmallImageList.Images.Add(pt.img)
                ' The count is read from TreeView1's list because it is the same ImageList
                ' instance as ListView1's, so count minus one is the icon just added.
                Dim lvi_img_indx As Integer = TreeView1.ImageList.Images.Count - 1

                Dim _name As String = pt.Name
                Dim relPath As String = Util.getFilePathRelativeToFileB_UNTESTED(pt.FileName, PART_PATH, False)
                ' A part with no name falls back to its path relative to the library folder.
                If (_name = "") Then
                    _name = relPath
                End If

                ' Column order is name, modified date, relative path, description; the search
                ' filter matches against all of these.
                Dim itmss() As String = {_name, pt.dateModified.ToString("yyyy/MM/dd HH:mm"), relPath, pt.description}
                Dim itm As ListViewItem = New ListViewItem(itmss, lvi_img_indx)
                ' The item's Name carries the part id, which every menu handler and the drag
                ' handler use as the lookup key.
                itm.Name = pt.id
                ListView1.Items.Add(itm)
                ' The prototype keeps its item so that SelectTreeNode can re-add the same object
                ' without building it again.
                pt.lviewItem = itm

            ' Handled exactly like Complex; any change to one branch likely needs the same change
            ' in the other.
            Case EnumSerialFileType.Component
                Dim pt As DynaComponentTypeProtoType = New DynaComponentTypeProtoType(filePath, fileType)
                Try
                    iSetup.addPartType(pt)
                Catch ex As Exception
                    MsgBox("Unable to add part. Please check < " & pt.FileName & " > and make sure it is not duplicate")
                    Exit Sub
                End Try

                ListView1.SmallImageList.Images.Add(pt.img)
                Dim lvi_img_indx As Integer = TreeView1.ImageList.Images.Count - 1

                Dim _name As String = pt.Name
                Dim relPath As String = Util.getFilePathRelativeToFileB_UNTESTED(pt.FileName, PART_PATH, False)
                If (_name = "") Then
                    _name = relPath
                End If

                Dim itmss() As String = {_name, pt.dateModified.ToString("yyyy/MM/dd HH:mm"), relPath, pt.description}
                Dim itm As ListViewItem = New ListViewItem(itmss, lvi_img_indx)
                itm.Name = pt.id
                ListView1.Items.Add(itm)
                pt.lviewItem = itm

            ' Recognised, but refused for the library with the same message used for unreadable
            ' files.
            Case EnumSerialFileType.EFlo
                MsgBox("Invalid File < " & filePath & " > is not XML file that can be treated as an ThermoFlo component.")
                Return

            Case EnumSerialFileType.Err, EnumSerialFileType.Model_Regular
                MsgBox("Invalid File < " & filePath & " > is not XML file that can be treated as an ThermoFlo component.")
                Return
        End Select


    End Sub
    ''' <summary>
    ''' Only empties the list; the Return leaves nothing else to run.
    ''' </summary>
    Public Sub LoadPartsListView()
        ListView1.Items.Clear()
        Return

    End Sub

    ''' <summary>
    ''' Searches all subfolders, unlike the top-level-per-folder scan, so nested legacy files are
    ''' converted too.
    ''' </summary>
    Public Sub ConvertPartsToZipFormat()
        Dim libPath As String = PART_PATH & "\"

        If Not Directory.Exists(libPath) Then
            Directory.CreateDirectory(libPath)
        End If

        Dim files As ReadOnlyCollection(Of String)
        Dim strs(1) As String
        strs(0) = "*.aprt"
        strs(1) = "*.xml"
        files = My.Computer.FileSystem.GetFiles(libPath, FileIO.SearchOption.SearchAllSubDirectories, strs)

        For Each f As String In files
            Dim pkg As Packaging.Package = Nothing
            Dim fileName As String = Util.getFileNameWOextFromFileName(f)
            Dim fileName_NO_EXT As String = Path.GetFileNameWithoutExtension(f)
            ' E.g. "Pump.aprt" is wrapped into a new "Pump.adpt" package, and the source is
            ' renamed to "Pump.old" in its own folder.
            Dim partFilePath As String = fileName & ".adpt"
            pkg = CreateZip(partFilePath)
            Add_ModFiletoZip(pkg, f, ZipPartEnum.Part)

            Dim oldPartPath As String = fileName & ".old"
            ' Any earlier .old file at that path is deleted first, so the rename below does not
            ' clash with a leftover backup.
            If IO.File.Exists(oldPartPath) Then
                File.Delete(oldPartPath)
            End If
            ' RenameFile takes a bare name, so the file stays in its folder; renaming it keeps it
            ' out of the next conversion pass and out of the load scan.
            My.Computer.FileSystem.RenameFile(f, fileName_NO_EXT & ".old")
            CloseZip(pkg)
        Next

    End Sub


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lvwColumnSorter = New ListViewColumnSorter()
        ' Attaching the sorter makes ListView1 order its items through it.
        Me.ListView1.ListViewItemSorter = lvwColumnSorter
    End Sub

    ''' <summary>
    ''' Clicking the current sort column again flips the direction; a different column starts
    ''' ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Try


            ' Determine whether the column is the same as the last column clicked.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            ListView1.Sort()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try


    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            SelectTreeNode(e.Node)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' The root shows every registered prototype with an item; any other node shows parts whose
    ''' file path starts with that node's folder path, so subfolder parts are included.
    ''' </summary>
    Public Sub SelectTreeNode(ByVal nd As TreeNode)
        ListView1.Items.Clear()
        If nd.Parent Is Nothing Then
            If nd.Text = LIBRARY_NODE_NAME Then
                For Each pt_ As DynaComponentTypeProtoType In iSetup.partTypes
                    If Not pt_.lviewItem Is Nothing Then
                        ListView1.Items.Add(pt_.lviewItem)
                    End If
                Next
            End If
        Else
            Dim fp As String = GetNodeFilePath(nd)
            For Each pt_ As DynaComponentTypeProtoType In iSetup.partTypes
                ' Both sides have forward slashes changed to backslashes, so a mix of separator
                ' styles still matches.
                If (Not pt_.FileName Is Nothing) AndAlso pt_.FileName.Replace("/", "\").StartsWith(fp.Replace("/", "\")) Then
                    ListView1.Items.Add(pt_.lviewItem)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' E.g. root &gt; "Pumps" &gt; "Small" gives PART_PATH &amp; "\Pumps\Small"; the root text
    ''' itself never enters the path.
    ''' </summary>
    Public Function GetNodeFilePath(ByVal nd As TreeNode) As String
        Dim pth As String = PART_PATH & GetParentNodeFilePath(nd) & "\" & nd.Text
        Return pth
    End Function
    ''' <summary>
    ''' Returns the backslash-led chain of ancestor folder names below the root, e.g. "\Pumps" for
    ''' "Small"; the root and its direct children get "".
    ''' </summary>
    Public Function GetParentNodeFilePath(ByVal nd As TreeNode) As String
        Dim pth_old As String = ""
        If nd.Parent Is Nothing Then
            Return ""
        End If
        If nd.Parent.Parent Is Nothing Then
            Return ""
        End If
        Return GetParentNodeFilePath(nd.Parent) & "\" & nd.Parent.Text
    End Function

    ''' <summary>
    ''' Opens the selected part in a separate instance of the application's own executable,
    ''' maximized and focused; Shell returns without waiting for it.
    ''' </summary>
    Private Sub ModifyPartToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModifyPartToolStripMenuItem.Click
        Try
            Dim itm As ListViewItem = GetSelectedListItem()
            If Not itm Is Nothing Then
                Dim partkey As String = itm.Name

                Dim ptp As DynaComponentTypeProtoType = iSetup.getPartTypeProto(partkey)

                ' Both the program path and the part path are quoted so that paths with spaces
                ' reach ELBEVEL.exe as single arguments.
                Dim launchStr As String = """" & Path.Combine(My.Application.Info.DirectoryPath, "ELBEVEL.exe") & """ """ & ptp.FileName & """"
                Shell(launchStr, AppWinStyle.MaximizedFocus)
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves a copy of the selected part type to the path picked in the dialog, with a fresh id so
    ''' it is not treated as the same type as the source.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim itm As ListViewItem = GetSelectedListItem()
            If Not itm Is Nothing Then
                Dim partkey = itm.Name

                With formSystemDisplay.SaveFileDialogPart
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim pt As DynaComponentType = iSetup.getPartTypeReal(partkey)
                        Dim dpt As DynaPartType = pt.GetDPT

                        dpt.id = dpt.getNewID()
                        dpt.filePath = .FileName

                        Dim m As Model = Nothing

                        ' Only complex parts pass their model to SaveSetup, with the model's file
                        ' name switched to the new path; other types pass Nothing.
                        If dpt.prtType = PartTypeEnum.Complex Then
                            m = pt
                            m.fileName = .FileName
                        End If

                        dpt.SaveSetup(m)
                    End If
                End With
            End If

        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation the prototype is removed from iSetup before its file is deleted, then
    ''' ClearParts and LoadParts are called.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            Dim itm As ListViewItem = GetSelectedListItem()
            If Not itm Is Nothing Then
                Dim partkey = itm.Name
                Dim result As MsgBoxResult = Util.PrintWarn("Are you sure you would like to delete this part type?", vbYesNo)
                If result = MsgBoxResult.Yes Then
                    Dim FileNameForDeleting As String

                    Dim ptp As DynaComponentTypeProtoType = iSetup.getPartTypeProto(partkey)
                    FileNameForDeleting = ptp.FileName
                    iSetup.removePartType(ptp)

                    File.Delete(FileNameForDeleting)

                    ClearParts()
                    LoadParts()

                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub UpdatePartsInModelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdatePartsInModelToolStripMenuItem.Click
        Try
            Dim itm As ListViewItem = GetSelectedListItem()
            If Not itm Is Nothing Then
                Dim partkey = itm.Name
                Dim result As MsgBoxResult = Util.PrintWarn("This will update all parts in your model that have the same component ID as this part. Are you sure you would like to continue?", vbYesNo)
                If result = MsgBoxResult.Yes Then
                    Util.DoCmd("Updating Parts...", False)
                    ReplacePartsOfCmpKey(partkey)

                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' Replaces every part in the model, at any depth, whose type key matches; the redraw and the
    ''' status reset run once after the loop, not per part.
    ''' </summary>
    Private Sub ReplacePartsOfCmpKey(ByVal key As String)
        Dim cnt As Integer = 0
        Dim lst As List(Of Part) = CMod.getDeepParts(True)

        For Each p As Part In lst
            If p.DP_Type.Key = key Then
                Util.replacePart(p, key)
                cnt += 1
            End If
        Next
        GlbDraw.currDraw.draw_objects()
        Util.DoCmd("Ready", False)
        MsgBox(cnt & " parts updated.")
    End Sub

    ''' <summary>
    ''' The status line is set before and after the upload; if UploadFile throws, the catch logs it
    ''' and the success message is skipped.
    ''' </summary>
    Private Sub UploadPartToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadPartToolStripMenuItem.Click
        Try
            Dim itm As ListViewItem = GetSelectedListItem()
            If Not itm Is Nothing Then
                Dim partkey = itm.Name
                Util.DoCmd("Uploading Part...This may take a few minutes depending on the size of the part", False)
                Dim pt As DynaComponentTypeProtoType = iSetup.getPartTypeProto(partkey)
                Util.UploadFile(pt.FileName)
                Util.DoCmd("Part uploaded", False)
                MsgBox("Part successfully uploaded")
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first selected item, or Nothing when none is selected, which makes each menu
    ''' handler do nothing.
    ''' </summary>
    Private Function GetSelectedListItem() As ListViewItem
        Dim itm As ListViewItem = Nothing

        If ListView1.SelectedItems.Count > 0 Then
            itm = ListView1.SelectedItems(0)
        End If

        Return itm
    End Function

    ''' <summary>
    ''' Only a left-button drag starts a drop; the data is the part key string, which a drop target
    ''' must resolve through iSetup.
    ''' </summary>
    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag

        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim item As Object = e.Item()
                If TypeOf item Is ListViewItem Then
                    Dim ptLviewItem As ListViewItem = CType(item, ListViewItem)
                    If Not ptLviewItem Is Nothing Then
                        Dim key As String = ptLviewItem.Name

                        Dim mp As Point = System.Windows.Forms.Cursor.Position

                        Dim clientPoint As Point = formSystemDisplay.PointToClient(mp)

                        Me.DoDragDrop(key, DragDropEffects.Move)

                    End If
                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try


    End Sub

    ''' <summary>
    ''' An empty search box leaves the list unchanged; reselecting a tree node restores what a
    ''' search removed.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            If txtSearch.Text <> "" Then
                FilterItemsByString(txtSearch.Text)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive substring match over every column; items with no match are removed from the
    ''' list but stay registered in iSetup.
    ''' </summary>
    Public Sub FilterItemsByString(ByVal filter As String)
        filter = filter.ToUpper()
        ' Runs from last to first so that RemoveAt does not shift the indices of items not yet
        ' checked.
        For i As Integer = ListView1.Items.Count - 1 To 0 Step -1
            Dim item As ListViewItem = ListView1.Items(i)
            Dim matchFound As Boolean = False
            For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
                If subItem.Text.ToUpper().Contains(filter) Then
                    matchFound = True
                    Exit For
                End If
            Next

            If Not matchFound Then
                ListView1.Items.RemoveAt(i)
            End If
        Next
    End Sub

End Class
