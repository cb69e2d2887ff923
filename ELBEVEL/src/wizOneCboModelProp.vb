' Lets the user edit one model setting through a combo box whose choices come from the list given
' to the constructor. The setting named by name_ is either a property of mdl.modelVariables,
' reached by late-bound CallByName, or a global expression whose value sits in the first load
' case. LoadValues fills the box when the control gains focus, and setPropsValue writes the text
' back when focus leaves. settingValue keeps Enter from loading before Load has run.
#Region "Imports"
Imports TES.GlbModel
Imports TES.GlbUtility
#End Region

Public Class wizOneCboModelProp

    Public Sub New(ByVal nameStr As String, ByVal isModelPropStr As Boolean, ByVal lstItems As List(Of String))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        name_ = nameStr
        isModelProp = isModelPropStr
        cboItems = lstItems

    End Sub
    ''' <summary>
    ''' Starts True, so Enter does nothing until the Load event clears it.
    ''' </summary>
    Public settingValue As Boolean = True ' flag used to determine if the program is setting values programatically
    Public name_ As String = ""
    Public isModelProp As Boolean = True

    Public cboItems As List(Of String)
    ''' <summary>
    ''' Read on each use, so the control follows whichever model the wizard currently holds.
    ''' </summary>
    Public ReadOnly Property mdl() As Model
        Get
            Return formWizardModel.mdl
        End Get
    End Property

    ''' <summary>
    ''' The name lookup ignores case and takes the first match, and the same index is used in
    ''' loadCases(0).values: name_ "Depth" matching expressionInfos(2).name "depth" writes
    ''' values(2).
    ''' </summary>
    Public Sub setPropsValue(ByVal val_ As String)
        If isModelProp Then
            ' The text is passed as is; conversion to the property's type happens in the
            ' late-bound call, and a mismatch throws.
            CallByName(mdl.modelVariables, name_, CallType.Set, val_)
        Else
            Dim index As Integer = -1
            For i As Integer = 0 To mdl.expressionInfos.Count - 1
                If mdl.expressionInfos(i).name.ToLower = name_.ToLower Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 Then Throw New Exception("Global Expression not found")
            mdl.loadCases(0).values(index) = val_
        End If
    End Sub

    Public Sub LoadValues()
        settingValue = True

        cboValue.Items.Clear()
        ' cboItems must not be Nothing; the list is cleared and rebuilt on every load, so entries
        ' do not pile up.
        For Each item As String In cboItems
            cboValue.Items.Add(item)
        Next

        If isModelProp Then
            cboValue.Text = CStr(CallByName(mdl.modelVariables, name_, CallType.Get))
        Else
            Dim index As Integer = -1
            For i As Integer = 0 To mdl.expressionInfos.Count - 1
                If mdl.expressionInfos(i).name.ToLower = name_.ToLower Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 Then Throw New Exception("Global Expression not found")
            cboValue.Text = mdl.loadCases(0).values(index)
        End If

        ' Not reached if the lookup throws, so settingValue stays True and later Enter events skip
        ' loading.
        settingValue = False
    End Sub

#Region "Event procedures"

    Private Sub wizOneSolverProp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            settingValue = False
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub

    Private Sub wizOneSolverProp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Try
            If settingValue = False Then LoadValues()
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub
    Private Sub txtValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboValue.Leave
        Try
            setPropsValue(cboValue.Text)
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub
#End Region
End Class
