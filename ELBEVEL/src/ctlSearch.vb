''' <summary>
''' Searches either the open model's parts or the component library's part prototypes for a text,
''' depending on the radio buttons, and lists the matches in ListBox1. Selecting an entry fills the
''' name and type text boxes. A model part is passed to
''' GlbUtility.Util.setPartSelectedIfOnRightModel, and a library prototype gets a ctlObjRep placed
''' in pnlForObjRep. Both event handlers send exceptions to GlbUtility.Util.PrintErr instead of
''' raising them.
''' </summary>
Public Class ctlSearch

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' The list is cleared first, so results from earlier searches never remain. If neither
        ' radio button is checked, the list is left empty.
        Try
            'Clear listbox
            ListBox1.Items.Clear()

            'If component library selected
            If rdbCompLibrary.Checked = True Then
                'Get list of matching parts
                Dim compLibParts As List(Of GlbParts.DynaComponentTypeProtoType) = getCompLibParts(txtSearch.Text)
                'Add each to listbox
                For Each part As GlbParts.DynaComponentTypeProtoType In compLibParts
                    ListBox1.Items.Add(part)
                Next
                ' If model parts selected
            ElseIf rdbModelParts.Checked = True Then
                'Get list of matching parts
                Dim modelParts As List(Of GlbParts.Part) = getModelParts(txtSearch.Text)
                For Each part As GlbParts.Part In modelParts
                    'Add each to listbox
                    ListBox1.Items.Add(part)
                Next
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Matching is a case-sensitive substring test. An empty search text matches every part. A part
    ''' returned by both the window and deep-part sources is tested once per source, so it can
    ''' appear twice.
    ''' </summary>
    Function getModelParts(ByVal strSearch As String) As List(Of GlbParts.Part)
        getModelParts = New List(Of GlbParts.Part)
        Dim partList As New List(Of GlbParts.Part)

        'Get window parts
        For Each prt In GlbMain.CMod.getCurrWindowParts
            partList.Add(prt)
        Next

        'Get parts on deeper parents
        For Each prt In GlbMain.CMod.getDeepParts(False)
            partList.Add(prt)
        Next
        ' The ElseIf chain stops at the first field that matches, so each collected entry is added
        ' at most once. The order is part name, type description (skipped when Nothing), type
        ' name, then GlobalKey.
        For Each prt In partList
            If GlbUtility.Util.getPartName(prt).Contains(strSearch) = True Then
                getModelParts.Add(prt)
            ElseIf prt.DP_Type.description IsNot Nothing AndAlso prt.DP_Type.description.Contains(strSearch) = True Then
                getModelParts.Add(prt)
            ElseIf prt.DP_Type.name.Contains(strSearch) = True Then
                getModelParts.Add(prt)
            ElseIf prt.GlobalKey.Contains(strSearch) = True Then
                getModelParts.Add(prt)
            End If
        Next

    End Function
    ''' <summary>
    ''' A prototype matches on its Name or, if that fails, on a non-null description. The test is
    ''' case-sensitive, and an empty search text matches every prototype.
    ''' </summary>
    Function getCompLibParts(ByVal strSearch As String) As List(Of GlbParts.DynaComponentTypeProtoType)

        getCompLibParts = New List(Of GlbParts.DynaComponentTypeProtoType)
        Dim partList As New List(Of GlbParts.DynaComponentTypeProtoType)
        For Each Part In GlbInterfaceSetup.iSetup.partTypes
            partList.Add(Part)
        Next
        For Each prt In partList
            If prt.Name.Contains(strSearch) = True Then
                getCompLibParts.Add(prt)
            ElseIf prt.description IsNot Nothing Then
                If prt.description.Contains(strSearch) = True Then
                    getCompLibParts.Add(prt)
                End If
            End If
        Next

    End Function

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            'Clear object representative if there
            Dim oldCtls(pnlForObjRep.Controls.Count - 1) As System.Windows.Forms.Control
            pnlForObjRep.Controls.CopyTo(oldCtls, 0)
            pnlForObjRep.Controls.Clear()
            For Each oldCtl As System.Windows.Forms.Control In oldCtls
                oldCtl.Dispose()
            Next
            'If model parts radio button selected
            If rdbModelParts.Checked = True Then
                ' SelectedItem is Nothing when the selection is cleared, and this is guarded
                ' below.
                Dim prt As GlbParts.Part = CType(ListBox1.SelectedItem, GlbParts.Part)

                If prt IsNot Nothing Then
                    'Set fields to appropriate values
                    txtPrtName.Text = GlbUtility.Util.getPartName(prt)
                    txtPTypeDesc.Text = prt.DP_Type.description
                    txtPTypeName.Text = prt.DP_Type.name

                    GlbUtility.Util.setPartSelectedIfOnRightModel(prt)

                End If
                'If component library radio button selected, get prototype
            ElseIf rdbCompLibrary.Checked = True Then
                Dim prtType As GlbParts.DynaComponentTypeProtoType = CType(ListBox1.SelectedItem, GlbParts.DynaComponentTypeProtoType)

                If prtType IsNot Nothing Then
                    'Set fields to appropriate values
                    txtPrtName.Text = ""
                    txtPTypeDesc.Text = prtType.description
                    txtPTypeName.Text = prtType.Name
                    'Add object representative control and set part type prototype to it
                    Dim ctlObj As New ctlObjRep(prtType.id)
                    pnlForObjRep.Controls.Add(ctlObj)
                End If
            End If

        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try

    End Sub
End Class
