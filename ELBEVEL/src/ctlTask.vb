''' <summary>
''' Shows one task to edit; opened with Nothing it creates a new task of the current model. Apply
''' writes the fields, refreshes the task list and closes the panel.
''' </summary>
Public Class ctlTask
    Dim tsk As GlbTasks.UserTask

    Public Sub New(ByVal tsk_ As GlbTasks.UserTask)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tsk = tsk_
        ' The list follows the order of UserTaskType.
        cboTaskType.Items.AddRange([Enum].GetNames(GetType(GlbTasks.UserTask.UserTaskType)))
        If tsk Is Nothing Then
            cboTaskType.SelectedIndex = 0
        Else
            txtName.Text = tsk.name
            txtPartKey.Text = tsk.partKey
            txtPriority.Text = CStr(tsk.priority)
            txtComments.Text = tsk.comments
            cboTaskType.SelectedIndex = tsk.taskType
            txtPropertyName.Text = tsk.propertyName
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim priority As Single = 0
            If txtPriority.Text <> "" AndAlso Not Single.TryParse(txtPriority.Text, priority) Then Throw New Exception("Priority must be a number.")
            Dim tType As GlbTasks.UserTask.UserTaskType = cboTaskType.SelectedIndex
            If tsk Is Nothing Then
                GlbTasks.CreateTask(txtName.Text, txtPartKey.Text, priority, txtComments.Text, tType, txtPropertyName.Text)
            Else
                tsk.Modify(txtName.Text, txtPartKey.Text, priority, txtComments.Text, tType, txtPropertyName.Text)
            End If
            GlbTasks.UpdateTasks()
            GlbDocks.DockManager.CloseDockOfCtl(Me)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
