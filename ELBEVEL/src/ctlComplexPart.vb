''' <summary>
''' Hosts the tabs used to edit one part: general settings, form layout, user properties, tables and
''' a display tab. setDCTandPart stores the part and its component type, then passes them to the
''' child editors. On load, the general and layout editors are told to load their content, and any
''' exception is reported rather than raised. ShowTab lets callers switch tabs and can preselect a
''' table by name. The tab events reset the current draw window, send key presses to drawing while
''' the display tab is active, and close a tab on a middle click.
''' </summary>
Public Class ctlComplexPart

    Public Enum TabOfControl
        AsIs
        Display
        General
        Tables
        UserProps
        FormLayout
    End Enum

    ''' <summary>
    ''' The component type is either a DynaPartType or a model; dct returns it as stored and dpt
    ''' resolves it to a part type.
    ''' </summary>
    Private _dct As GlbParts.DynaComponentType

    Public prt As GlbParts.Part

    Public Function GetPrtGlbKey() As String
        ' "0" is returned while no part has been set.
        If prt Is Nothing Then Return "0"
        Return prt.GlobalKey
    End Function

    Public Sub setDCTandPart(ByVal prt_ As GlbParts.Part, ByVal dct_ As GlbParts.DynaComponentType)
        prt = prt_
        _dct = dct_

        CtlPartGeneral1.setDCTAndPart(_dct, prt_)
        ' The layout editor gets the part type derived through GetDPT, not the component type
        ' itself.
        CtlFormLayout1.setDPT(_dct.GetDPT, prt_)
        CtlUserProps1.setDCT(_dct, prt_)
        CtlTable1.setDCT(_dct, prt_)
    End Sub

    Public ReadOnly Property dpt() As GlbParts.DynaPartType
        Get
            ' A part type is returned as it is; any other value is assigned to a Model, and that
            ' model's complexDefinition is returned.
            If TypeOf _dct Is GlbParts.DynaPartType Then
                Return DirectCast(_dct, GlbParts.DynaPartType)
            Else
                Dim m As GlbModel.Model = _dct
                Return m.complexDefinition
            End If
        End Get
    End Property

    Public ReadOnly Property dct() As GlbParts.DynaComponentType
        Get
            Return _dct
        End Get
    End Property


    Public Sub ShowTab(ByVal tabToShow As TabOfControl, ByVal propertyName As String)

        Select Case tabToShow
            Case TabOfControl.Display
                TabControl1.SelectedTab = tabDisplay

            Case TabOfControl.FormLayout
                TabControl1.SelectedTab = tabLayout

            Case TabOfControl.General
                TabControl1.SelectedTab = tabGeneral

            Case TabOfControl.Tables
                TabControl1.SelectedTab = tabTables
                ' An empty propertyName only switches tabs. Otherwise the table editor is put in
                ' modify mode and the first table whose name matches case-insensitively is
                ' selected, so "Width" matches "width". If nothing matches, the selection stays as
                ' it was.
                If propertyName <> "" Then
                    ' Expects the first control on the tables tab to be the ctlTable.
                    Dim ctlTable As ctlTable = DirectCast(tabTables.Controls(0), ctlTable)
                    ctlTable.rdbModify.Checked = True

                    For Each itm As GlbVariation.Table In ctlTable.cbotable.Items
                        If itm.name.ToLower = propertyName.ToLower Then
                            ctlTable.cbotable.SelectedItem = itm
                            Exit For
                        End If
                    Next
                End If


            Case TabOfControl.UserProps
                TabControl1.SelectedTab = tabProps


        End Select
    End Sub

    Private Sub ctlComplexPart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CtlPartGeneral1.LoadDPT()
            CtlFormLayout1.LoadTree()
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            ' The draw window is reset, by passing Nothing, only when some tab is selected.
            If TabControl1.SelectedTab Is Nothing = False Then
                GlbUtility.Util.GetAndSetCurrentDrawWindow(Nothing)
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseUp
        Try
            With TabControl1

                If e.Button = Windows.Forms.MouseButtons.Middle Then

                    Dim i As Int32
                    ' Only the X coordinate is compared. The first tab whose header spans e.X,
                    ' from its left edge to its left edge plus its width, stops the loop with i at
                    ' that index; a tab at X=80 with width 60 catches clicks from 80 to 140.
                    For i = 0 To .TabPages.Count - 1
                        If e.X >= .GetTabRect(i).X Then
                            If e.X <= .GetTabRect(i).Width + .GetTabRect(i).X Then
                                Exit For
                            End If
                        End If
                    Next

                    Dim page As TabPage = .TabPages(i)
                    ' Sub-models on the page get a chance to close before the page is removed.
                    GlbDocks.DockManager.TryCloseSubModels(page)
                    .Controls.Remove(page)
                End If
            End With
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub TabControl1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyUp
        Try
            If TabControl1.SelectedTab Is tabDisplay Then
                GlbUtility.Util.DrawWindowKeyEvents(e)
            End If
        Catch ex As Exception
            GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
