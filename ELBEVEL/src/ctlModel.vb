Imports TES.GlbModel

Public Class ctlModel
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'load system variables
        Dim prp As String
        Dim unt As GlbUnit.Unit

        ' Each model property gets one row, with its name in column 0 and its current value in
        ' column 1.
        For Each prp In CMod.modelVariables.Properties
            Dim a(1) As String
            a(0) = prp
            a(1) = CallByName(CMod.modelVariables, prp, CallType.Get)
            DataGridView1.Rows.Add(a)
        Next

        'now ambient units
        cboAmbUnit.Items.Clear()

        For Each unt In iSetup.units.temperatureUnits
            cboAmbUnit.Items.Add(unt)
        Next
        cboAmbUnit.SelectedItem = CMod.modelVariables.AmbientUnit

        Call ResizeDGV()


    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim i As Integer
        Dim propName As String
        Dim propVal As String
        ' Rows cannot be added or deleted, so there is one row for each property index.
        For i = 0 To CMod.modelVariables.Properties.Length - 1
            propName = DataGridView1.Rows(i).Cells(0).Value
            propVal = DataGridView1.Rows(i).Cells(1).Value
            ' The name comes from the read-only cell, and the edited text goes to the setter as a
            ' string.
            CallByName(CMod.modelVariables, propName, CallType.Set, propVal)
        Next

        CMod.modelVariables.AmbientUnit = CType(cboAmbUnit.SelectedItem, GlbUnit.Unit)

        'if this is a component, save the component
        Dim setInComponentMode As Boolean
        setInComponentMode = False
        If CMod.modelVariables.IsComponent = 1 Then
            setInComponentMode = True
            'set the component definition
            CMod.complexDefinition = PartTypes.BaseTypeCreator.Create_Complex(GlbUtility.Util.getNameFromFileName(CMod.fileName, False))
            'save the component
            With My.Forms.formSystemDisplay.SaveFileDialogPart
                ' Cancelling falls through, still switching into component mode and closing.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    'close the model window and save
                    CMod.fileName = .FileName
                    GlbLoadSave.SaveModel(CMod.fileName, CMod)
                    'reopen window for display
                    My.Forms.formSystemDisplay.CloseCurrent(False)
                    ' The saved file is reopened for display, and Exit Sub skips the mode switch
                    ' below.
                    GlbLoadSave.OpenModel(.FileName)
                    My.Forms.formSystemDisplay.ShowFullModelWindow()
                    My.Forms.formSystemDisplay.Set_MDI_Caption()
                    GlbApplication.appInfo.AddOpenedModel(.FileName)
                    ParentForm.Close()
                    Exit Sub
                End If
            End With
        End If

        'now set into component
        GlbUtility.Util.SwitchComponentMode(setInComponentMode)
        ParentForm.Close()

    End Sub

    Public Sub ResizeDGV()
        'resize DGV
        Dim Height As Integer
        Dim itmHeight As Integer
        Dim i As Integer
        ' For example, a scrollbar of 17 plus a header of 23 plus three 22-pixel rows gives 106.
        Height = SystemInformation.HorizontalScrollBarHeight + DataGridView1.ColumnHeadersHeight
        itmHeight = 0
        For i = 0 To DataGridView1.Rows.Count - 1
            itmHeight = itmHeight + DataGridView1.Rows(i).Height
        Next
        'now set the height of the datagrid view to be this
        DataGridView1.Height = Height + itmHeight

    End Sub
End Class
