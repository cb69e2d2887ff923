Imports GlbParts
Imports GlbLoadSave
Imports GlbUtility
Imports GlbRun
Imports GlbMain
Imports WeifenLuo.WinFormsUI.Docking
Imports GlbInterfaceSetup
Imports System.Runtime.InteropServices

Public Class ctlErrWarnListview

    Public dck As WeifenLuo.WinFormsUI.Docking.DockContent
    Private lvwColumnSorter As ListViewColumnSorter

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(lstErrors As List(Of clsInput.PartMsg), lstWarns As List(Of clsInput.PartMsg))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        lvwColumnSorter = New ListViewColumnSorter()
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

        'set warning and errors after user control is initialized
        Me.setWarnsErrors(lstErrors, lstWarns)
    End Sub

    ''' <summary>
    ''' Replaces the designer's columns every call. The double-click handler reads the part key from
    ''' column index 3, so keep "Part Key" fourth.
    ''' </summary>
    Public Sub setWarnsErrors(ByVal lstErrors As List(Of clsInput.PartMsg), ByVal lstWarns As List(Of clsInput.PartMsg))
        Me.ListView1.Columns.Clear()
        Me.ListView1.Items.Clear()

        Me.ListView1.Columns.Add("", 40, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Description", 500, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Part Name", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Part Key", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Error/Warning", 80, HorizontalAlignment.Left)

        Dim errLvh As New ListViewItem("Error")
        Dim warnLvh As New ListViewItem("Warning")
        ' Numbering runs on from errors into warnings. For example, 3 errors and 2 warnings give
        ' rows 1 to 5, with the warnings as 4 and 5.
        Dim index As Integer = 1
        For Each p As clsInput.PartMsg In lstErrors
            ' Image index 0 is "stop.ico" in ImageList1, marking errors.
            Dim lvi As New ListViewItem(CStr(index), 0)
            lvi.SubItems.Add(p.msg)
            ' A message with no part gets an empty name and key, so double-clicking its row opens
            ' nothing.
            If p.prt Is Nothing Then
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
            Else
                lvi.SubItems.Add(GlbUtility.Util.getPartName(p.prt))
                lvi.SubItems.Add(p.prt.GlobalKey)
            End If

            lvi.SubItems.Add("Error")
            Me.ListView1.Items.Add(lvi)
            index += 1
        Next
        For Each p As clsInput.PartMsg In lstWarns
            ' Image index 1 is "warn.ico", marking warnings.
            Dim lvi As New ListViewItem(CStr(index), 1)
            lvi.SubItems.Add(p.msg)
            If p.prt Is Nothing Then
                lvi.SubItems.Add("")
                lvi.SubItems.Add("")
            Else
                lvi.SubItems.Add(GlbUtility.Util.getPartName(p.prt))
                lvi.SubItems.Add(p.prt.GlobalKey)
            End If

            lvi.SubItems.Add("Warning")
            Me.ListView1.Items.Add(lvi)
            index += 1
        Next
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        ' Determine whether the column is the same as the last column clicked.
        Try
            ' Clicking the same column again flips the order. Clicking a new column always starts
            ' ascending.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                    lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
                Else
                    lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            Me.ListView1.Sort()
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            ' Acts only when exactly one row is selected.
            If Me.ListView1.SelectedItems.Count = 1 Then
                Dim lvsi As Object = Me.ListView1.SelectedItems(0)
                If TypeOf lvsi Is ListViewItem Then
                    Dim lvhAs As ListViewItem = DirectCast(lvsi, ListViewItem)
                    Dim prtGlobalKey As String = lvhAs.SubItems(3).Text
                    ' The key is empty for messages with no part.
                    If prtGlobalKey <> "" Then
                        Dim p As Part = CMod.getPartWGlobalKey(prtGlobalKey)
                        p.DP_Type.ShowForm(p)
                    End If
                End If
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try

    End Sub

End Class
