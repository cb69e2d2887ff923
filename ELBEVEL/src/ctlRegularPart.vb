''' <summary>
''' Hosts a tabbed editor for one part and its component type. setDCTandPart stores both and passes
''' them to the child control on each tab. The Load handler then fills the general and layout tabs.
''' ShowTab lets callers switch to a tab and, for tables, preselect one by name. Middle-clicking a
''' tab header closes that page, after the dock manager is asked about sub-models.
''' </summary>
Public Class ctlRegularPart
    Private _dct As GlbParts.DynaComponentType
    Public prt As GlbParts.Part

    Public Enum TabOfControl
        AsIs = 0
        General = 1
        SolverProps = 2
        UserProps = 3
        Tables = 4
        FormLayout = 5
    End Enum

    Public Function GetPrtGlbKey() As String
        ' Returns "0" while no part has been set, so callers always get a key string.
        If prt Is Nothing Then Return "0"
        Return prt.GlobalKey
    End Function

    Public Sub setDCTandPart(ByVal prt_ As GlbParts.Part, ByVal dct_ As GlbParts.DynaComponentType)
        prt = prt_
        _dct = dct_
        ' _dct must not be Nothing here, because GetDPT is called on it in the next line.
        CtlPartGeneral1.setDCTAndPart(_dct, prt_)
        CtlFormLayout1.setDPT(_dct.GetDPT, prt_)
        CtlUserProps1.setDCT(_dct, prt_)
        CtlTable1.setDCT(_dct, prt_)
        CtlSolverProps1.setDCT(_dct, prt_)
    End Sub

    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            If TypeOf _dct Is GlbParts.DynaPartType Then Return _dct
            ' Any _dct that is not a DynaPartType is cast to Model, which throws for other types;
            ' a model answers with its complexDefinition.
            Dim m = CType(_dct, GlbModel.Model)
            Return m.complexDefinition
        End Get
    End Property

    Public ReadOnly Property dct() As GlbParts.DynaComponentType
        Get
            Return _dct
        End Get
    End Property

    Public Sub ShowTab(ByVal tabToShow As TabOfControl, ByVal propertyName As String)
        Select Case tabToShow
            Case TabOfControl.FormLayout
                TabControl1.SelectedTab = tabLayout
            Case TabOfControl.General
                TabControl1.SelectedTab = tabGeneral
            Case TabOfControl.Tables
                TabControl1.SelectedTab = tabTables
                If propertyName <> "" Then
                    ' Assumes the table editor is the first child of tabTables; it sets modify
                    ' mode before picking a table.
                    Dim ctlTbls = CType(tabTables.Controls(0), ctlTable)
                    ctlTbls.rdbModify.Checked = True
                    For Each t As GlbVariation.Table In ctlTbls.cbotable.Items
                        ' The name match ignores case and stops at the first hit; with no match
                        ' the current selection stays.
                        If t.name.ToLower = propertyName.ToLower Then
                            ctlTbls.cbotable.SelectedItem = t
                            Exit For
                        End If
                    Next
                End If
            Case TabOfControl.UserProps
                TabControl1.SelectedTab = tabProps
            Case (TabOfControl.SolverProps)
                TabControl1.SelectedTab = tabSolverProps

        End Select
    End Sub

    Private Sub ctlRegularPart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            CtlPartGeneral1.LoadDPT()
            CtlFormLayout1.LoadTree()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            ' Clears the current draw window on each tab change that leaves a tab selected.
            If TabControl1.SelectedTab IsNot Nothing Then GlbUtility.Util.GetAndSetCurrentDrawWindow(Nothing)
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseUp
        Try
            Dim tc As TabControl = TabControl1

            If e.Button = MouseButtons.Middle Then
                Dim i As Integer
                For i = 0 To tc.TabPages.Count - 1
                    ' Hit-tests by X only; with three tabs, a click right of the last tab ends the
                    ' loop with i = 3.
                    If e.X >= tc.GetTabRect(i).X AndAlso e.X <= tc.GetTabRect(i).Width + tc.GetTabRect(i).X Then
                        Exit For
                    End If
                Next
                ' i equals Count only when no tab matched, so clicks outside the headers do
                ' nothing.
                If i = tc.TabPages.Count Then Exit Sub
                Dim aCloseTab As TabPage = tc.TabPages(i)
                GlbDocks.DockManager.TryCloseSubModels(aCloseTab)
                tc.Controls.Remove(aCloseTab)
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
