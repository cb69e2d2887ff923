Public Class ctlModelListview
    Private lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Errors are reported through PrintErr rather than thrown; the status then stays at the
    ''' loading message.
    ''' </summary>
    Private Sub ctlModelListview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GlbUtility.Util.DoCmd("Loading Model Data...", False)

            Call SetColumns()
            Call SetListViewData()

            GlbUtility.Util.DoCmd("Ready", False)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        Me.ListView1.ListViewItemSorter = lvwColumnSorter

    End Sub


    ''' <summary>
    ''' Clears the items as well, because sub-items are positional and must match the new columns.
    ''' Call this before SetListViewData.
    ''' </summary>
    Public Sub SetColumns()

        Dim p As PartTypes.FlowBarPart
        Dim prp As String

        Me.ListView1.Columns.Clear()
        Me.ListView1.Items.Clear()

        'first adds the key column
        Me.ListView1.Columns.Add("Key", 40, HorizontalAlignment.Left)

        'get an instance of a flow bar variable
        p = New PartTypes.FlowBarPart

        'loop through solver properties adding a column for each
        For Each prp In p.Properties
            ' Columns follow a fresh FlowBarPart's property order, and SetListViewData adds
            ' sub-items in prt.prtType.Properties order, so the two must match.
            Me.ListView1.Columns.Add(prp, 80, HorizontalAlignment.Left)
        Next

        ' add the results variables if a model has been solved already
        If GlbMain.CMod.results IsNot Nothing Then
            ' Six result columns exist only when results exist, and they pair with the six
            ' sub-items added per row below.
            Me.ListView1.Columns.Add("Temperature", 80, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Pressure", 80, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Velocity", 80, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Flow Rate", 80, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Mass Flow Rate", 80, HorizontalAlignment.Left)
            Me.ListView1.Columns.Add("Enthalpy Flow Rate", 80, HorizontalAlignment.Left)
        End If

    End Sub

    Public Sub SetListViewData()


        Dim prts As List(Of GlbParts.Part)
        Dim prt As GlbParts.Part
        Dim row As Integer
        Dim lvwItem As ListViewItem
        Dim Name As String
        Dim Prop As String
        Dim sProp As GlbParts.SolverProp
        Dim PVal As String
        Dim res As GlbResults.FlowbarResult

        row = 1

        prts = GlbMain.CMod.getDeepParts(True)

        For Each prt In prts
            'if not a flowbar, just exit this iteration of the loop
            If prt.pType <> GlbParts.PartTypeEnum.FlowBar Then
                Continue For
            End If

            'now add all the properties
            Name = GlbUtility.Util.getPartName(prt)
            ' The item text fills the Key column with the part's global key.
            lvwItem = New ListViewItem(prt.GlobalKey, 0)
            'call the type evaluation so dp can be filled out appropriately
            prt.DP_Type.PreGetEvaluatedValue(True, prt)
            For Each Prop In prt.prtType.Properties
                ' Name is shown from getPartName rather than evaluated as a solver property.
                If Prop = "Name" Then
                    lvwItem.SubItems.Add(Name)
                Else
                    sProp = GlbUtility.Util.getSPropFromList(Prop, prt.DP_Type.solverProps)
                    PVal = prt.getEvaluatedSPropVal(Prop, "0", False, False)
                    ' The value is converted with the property's own unitUsed before display.
                    PVal = GlbUtility.Util.Get_SI_Value(PVal, sProp.unitUsed)
                    lvwItem.SubItems.Add(GlbUtility.Util.CleanDisplay(PVal))
                End If
            Next

            'now add all the results stuff if appropriate
            If GlbMain.CMod.results IsNot Nothing Then
                res = GlbUtility.Util.getFlowBarResult(prt)
                If res IsNot Nothing Then
                    lvwItem.SubItems.Add(res.getTemp)
                    lvwItem.SubItems.Add(res.getPressure)
                    lvwItem.SubItems.Add(res.getVelocity)
                    lvwItem.SubItems.Add(res.getFlowRate)
                    lvwItem.SubItems.Add(res.getMassFlowRate)
                    lvwItem.SubItems.Add(res.getEnthFlowRate)
                Else
                    ' Blank cells keep the result columns aligned when a part has no result.
                    lvwItem.SubItems.Add("")
                    lvwItem.SubItems.Add("")
                    lvwItem.SubItems.Add("")
                    lvwItem.SubItems.Add("")
                    lvwItem.SubItems.Add("")
                    lvwItem.SubItems.Add("")
                End If
            End If

            'add the item to the lisview
            Me.ListView1.Items.Add(lvwItem)

            row = row + 1

        Next

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        Try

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
            ' Sort failures are reported rather than thrown out of the event handler.
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
        
    End Sub
End Class
