' Shows a list of UserTask objects in a sortable ListView and lets the user act on the selected
' one. setTasks builds the columns and UpdateTaskListView fills one row per task, putting the
' task's position in the list into the first column. GetSelectedTask turns that position back into
' a task by indexing CMod.tasks, so the rows shown must come from CMod.tasks in the same order.
' The buttons and the double-click all go through GetSelectedTask, then either navigate with
' GoToTask, mark the task complete, delete it or open the task editor. After a change to a task,
' the rows are rebuilt from CMod.tasks, and errors in the handlers are passed to PrintErr rather
' than raised.
Imports ELBEVEL.GlbMain
Imports ELBEVEL.GlbUtility
Imports ELBEVEL.GlbDocks
Imports WeifenLuo.WinFormsUI.Docking

Public Class ctlTaskListview
    Public dck As DockContent

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        lvwColumnSorter = New ListViewColumnSorter()
        ' The sorter is attached before any rows exist, so every later Sort call on ListView1 uses
        ' it.
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

    End Sub


    Public Sub New(ByVal lstTasks As List(Of UserTask))
        'Call above constructor first....subtle but important
        Me.New()
        ' Builds the columns and rows at once; for example, passing CMod.tasks with three tasks
        ' gives rows numbered 0, 1 and 2.
        setTasks(lstTasks)
    End Sub

    Public Sub setTasks(ByVal lstTasks As List(Of UserTask))
        ' Columns are cleared as well as items, so calling this again does not stack duplicate
        ' headers. The unlabeled 40-wide first column carries each row's index into the task list.
        Me.ListView1.Columns.Clear()
        Me.ListView1.Items.Clear()
       
        'Set up the Listview columns
        Me.ListView1.Columns.Add("", 40, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Task", 500, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Priority", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Completed", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Comments", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("PartKey", 80, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Type", 80, HorizontalAlignment.Left)
        UpdateTaskListView(lstTasks)
    End Sub
    Public Sub UpdateTaskListView(lstTasks As List(Of GlbTasks.UserTask))
        'Update the listview, clear it first

        Me.ListView1.Items.Clear()
      
        ' cnt is the task's position in lstTasks and becomes the item text. GetSelectedTask parses
        ' it back with CInt, so the text must stay a plain integer and the order must match
        ' CMod.tasks.
        Dim cnt As Integer = 0
        For Each itsk As UserTask In lstTasks
            Dim lsti As New ListViewItem(CStr(cnt))
            lsti.SubItems.Add(itsk.name)
            lsti.SubItems.Add(CStr(itsk.priority))
            lsti.SubItems.Add(CStr(itsk.isCompleted))
            lsti.SubItems.Add(itsk.comments)
            lsti.SubItems.Add(itsk.partKey)
            ' The enum value is shown by name, so a taskType of UserTaskType.Table shows as Table;
            ' a value with no name in the enum gives Nothing from GetName.
            lsti.SubItems.Add([Enum].GetName(GetType(UserTask.UserTaskType), itsk.taskType))
            Me.ListView1.Items.Add(lsti)
            cnt += 1
        Next
    End Sub
    ''' <summary>
    ''' Keeps the current sort column and direction between header clicks; it is created in the
    ''' parameterless constructor.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        Try
            ' Clicking the same header twice flips the order, while a new header always starts
            ' ascending. Sorting moves items but leaves their text unchanged, so the index in the
            ' first column still points at the same task.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If lvwColumnSorter.Order = SortOrder.Ascending Then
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
            Me.ListView1.Sort()
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub


    ''' <summary>
    ''' The task's partKey picks the target. An empty or missing key, or "0", means model level, and
    ''' any other key is looked up as a part. If that lookup returns Nothing, bIsSystemLevel is
    ''' already False, so neither branch runs and nothing opens.
    ''' </summary>
    Public Sub GoToTask(ByVal tsk As GlbTasks.UserTask)
        Dim prt As Part = Nothing
        Dim bIsSystemLevel As Boolean = True

        If tsk.partKey IsNot Nothing AndAlso tsk.partKey <> "" Then
            If tsk.partKey = "0" Then
                bIsSystemLevel = True
            Else
                prt = CMod.getPartWGlobalKey(tsk.partKey)
                bIsSystemLevel = False
            End If
        End If

        'Found our part to go to
        If prt IsNot Nothing Then
            Dim bPartIsComplex As Boolean = False
            ' Complex parts open through OpenParentsPartThenMe_Complex with ctlComplexPart tabs;
            ' regular parts open through OpenParentsPartThenMe_Reg with ctlRegularPart tabs.
            If prt.pType = PartTypeEnum.Complex Then bPartIsComplex = True

            If tsk.taskType = UserTask.UserTaskType.UserProperty Then
                prt.DP_Type.ShowForm(prt)
            ElseIf tsk.taskType = UserTask.UserTaskType.Display Then
                ' Only complex parts get a Display tab here, so a Display task on a regular part
                ' opens nothing; Functions and ModelVariables tasks on a part also open nothing.
                If bPartIsComplex Then
                    OpenParentsPartThenMe_Complex(prt, ctlComplexPart.TabOfControl.Display, "")
                End If
            ElseIf tsk.taskType = UserTask.UserTaskType.FormLayout Then
                If bPartIsComplex Then
                    OpenParentsPartThenMe_Complex(prt, ctlComplexPart.TabOfControl.FormLayout, "")
                Else
                    OpenParentsPartThenMe_Reg(prt, ctlRegularPart.TabOfControl.FormLayout, "")
                End If
            ElseIf tsk.taskType = UserTask.UserTaskType.Functions Then
            ElseIf tsk.taskType = UserTask.UserTaskType.ModelVariables Then
            ElseIf tsk.taskType = UserTask.UserTaskType.PartGeneral Then
                If bPartIsComplex Then
                    OpenParentsPartThenMe_Complex(prt, ctlComplexPart.TabOfControl.General, "")
                Else
                    OpenParentsPartThenMe_Reg(prt, ctlRegularPart.TabOfControl.General, "")
                End If
            ElseIf tsk.taskType = UserTask.UserTaskType.Table Then
                If bPartIsComplex Then
                    ' Table tasks pass propertyName so the Tables tab can show that table; the
                    ' other tabs are passed an empty string.
                    OpenParentsPartThenMe_Complex(prt, ctlComplexPart.TabOfControl.Tables, tsk.propertyName)
                Else
                    OpenParentsPartThenMe_Reg(prt, ctlRegularPart.TabOfControl.Tables, tsk.propertyName)
                End If
            End If
        ElseIf bIsSystemLevel Then
            ' At model level, UserProperty tasks and any type not matched below open nothing.
            If tsk.taskType = UserTask.UserTaskType.Display Then
                formSystemDisplay.ShowFullModelWindow()
            ElseIf tsk.taskType = UserTask.UserTaskType.Functions Then
                frmLoadCases.Show()
            ElseIf tsk.taskType = UserTask.UserTaskType.ModelVariables Then
                formSystemDisplay.ShowModelParameters()
            ElseIf tsk.taskType = UserTask.UserTaskType.Table Then
                If TypeOf CMod Is Model Then
                    With CMod
                        ' When the model is itself a component (IsComponent = 1), its tables are
                        ' shown on the complex part window fetched with key "0", the same key that
                        ' marks a task as model level. Otherwise the model tables window opens.
                        If .modelVariables.IsComponent = 1 Then
                            'This is a component -
                            Dim cmpx As ctlComplexPart = drawWindows.GetCmplxPrt("0")
                            cmpx.TabControl1.SelectedTab = cmpx.tabTables
                            cmpx.ShowTab(ctlComplexPart.TabOfControl.Tables, tsk.propertyName)
                        Else
                            formSystemDisplay.ShowModelTables()
                        End If
                    End With
                End If
            ElseIf tsk.taskType = UserTask.UserTaskType.UserProperty Then
            End If

        End If
    End Sub

    Private Sub btnGoToTask_Click(sender As System.Object, e As System.EventArgs) Handles btnGoToTask.Click
        Try
            Dim dtTsk As UserTask = Me.GetSelectedTask
            If dtTsk IsNot Nothing Then
                GoToTask(dtTsk)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Public Function GetSelectedTask() As UserTask
        'Get the selected UserTask
        If Me.ListView1.SelectedItems.Count = 1 Then
            Dim o As Object = Me.ListView1.SelectedItems(0)
            If TypeOf o Is ListViewItem Then
                Dim lvi As ListViewItem = CType(o, ListViewItem)
                Dim dtTsk As UserTask = CMod.tasks.Item(CInt(lvi.Text))
                Return dtTsk
            End If
        End If
        Return Nothing
    End Function

    Private Sub btnCompleted_Click(sender As System.Object, e As System.EventArgs) Handles btnCompleted.Click
        Try
            Dim dtTsk As UserTask = Me.GetSelectedTask
            If dtTsk IsNot Nothing Then
                ' The task object is changed in place, and the rows are then rebuilt from
                ' CMod.tasks so the Completed column shows the new value.
                dtTsk.isCompleted = True
                Me.UpdateTaskListView(CMod.tasks)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim dtTsk As UserTask = Me.GetSelectedTask
            If dtTsk IsNot Nothing Then
                CMod.tasks.Remove(dtTsk)
                ' Rebuilding after Remove renumbers the rows, so the tasks after the removed one
                ' get indices that match their new positions in CMod.tasks.
                Me.UpdateTaskListView(CMod.tasks)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    Private Sub btnModify_Click(sender As System.Object, e As System.EventArgs) Handles btnModify.Click
        Try
            Dim dtTsk As UserTask = Me.GetSelectedTask
            If dtTsk IsNot Nothing Then
                ' Editing is handed to GlbTasks.ShowTask, and the list is not refreshed here.
                GlbTasks.ShowTask(dtTsk)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a row does the same as the Go To Task button.
    ''' </summary>
    Private Sub ListView1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            Dim dtTsk As UserTask = Me.GetSelectedTask
            If dtTsk IsNot Nothing Then
                GoToTask(dtTsk)
            End If
        Catch ex As Exception
            PrintErr(ex, False, "")
        End Try
    End Sub

End Class
