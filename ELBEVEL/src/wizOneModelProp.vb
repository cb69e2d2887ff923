' Edits one model setting through a text box, showing the unit text given to the constructor
' beside it. The value lives either in a mdl.modelVariables property named by name_, accessed
' through CallByName, or in the first load case at the index of the global expression with that
' name. Entering the control loads the current value via LoadValues, and leaving it stores the
' text through setPropsValue. settingValue blocks loading until Load has run.
#Region "Imports"
Imports TES.GlbModel
Imports TES.GlbUtility
#End Region

Public Class wizOneModelProp

    Public Sub New(ByVal nameStr As String, ByVal isModelPropStr As Boolean, ByVal unitDisplay As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        name_ = nameStr
        isModelProp = isModelPropStr
        lblUnit.Text = unitDisplay

    End Sub
    Public settingValue As Boolean = True ' flag used to determine if the program is setting values programatically
    Public name_ As String = ""
    Public isModelProp As Boolean = True

    ''' <summary>
    ''' Resolved on every access, so edits go to whatever model the wizard holds at that moment.
    ''' </summary>
    Public ReadOnly Property mdl() As Model
        Get
            Return formWizardModel.mdl
        End Get
    End Property

    Public Sub setPropsValue(ByVal val_ As String)
        If isModelProp Then
            CallByName(mdl.modelVariables, name_, CallType.Set, val_)
        Else
            Dim index As Integer = -1
            ' The name is lowercased once outside the loop, and the first case-insensitive hit
            ' wins: "Width" finds expressionInfos(1).name "WIDTH" and writes
            ' loadCases(0).values(1).
            Dim lowerStr As String = name_.ToLower
            For i As Integer = 0 To mdl.expressionInfos.Count - 1
                If mdl.expressionInfos(i).name.ToLower = lowerStr Then
                    index = i
                    Exit For
                End If
            Next
            ' An unknown name throws, and the Leave handler reports it without changing the model.
            If index = -1 Then Throw New Exception("Global Expression not found")
            mdl.loadCases(0).values(index) = val_
        End If
    End Sub

    Public Sub LoadValues()
        settingValue = True

        If isModelProp Then
            ' CStr turns whatever the property returns into display text; a Nothing value shows as
            ' an empty box.
            txtValue.Text = CStr(CallByName(mdl.modelVariables, name_, CallType.Get))
        Else
            Dim index As Integer = -1
            Dim lowerStr As String = name_.ToLower
            For i As Integer = 0 To mdl.expressionInfos.Count - 1
                If mdl.expressionInfos(i).name.ToLower = lowerStr Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 Then
                Throw New Exception("Global Expression not found")
            Else
                txtValue.Text = mdl.loadCases(0).values(index)
            End If
        End If

        ' Skipped when the lookup throws, leaving settingValue True so later Enter events no
        ' longer reload.
        settingValue = False
    End Sub

#Region "Event procedures"

    ''' <summary>
    ''' Clearing the flag here lets Enter load values from then on.
    ''' </summary>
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
    Private Sub txtValue_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.Leave
        Try
            setPropsValue(txtValue.Text)
        Catch ex As Exception
            PrintErr(ex)
            Exit Sub
        End Try
    End Sub
#End Region
End Class
