''' <summary>
''' Model wizard page choosing the part type used for one part of the template model. The list
''' holds the library part types kept in the folder named by the category (e.g. "pumps"); choosing
''' one replaces the model part with key prtKey by a part of that type.
''' </summary>
Public Class wizReplacePart
    Public prtKey As String
    Public category As String
    ' Set while the list is filled, so that only a choice of the user replaces the part.
    Public settingValue As Boolean = True

    Public Sub New(ByVal prtTypeID As String, ByVal category_ As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        prtKey = prtTypeID
        category = category_
    End Sub

    Public ReadOnly Property mdl() As GlbModel.Model
        Get
            Return formWizardModel.mdl
        End Get
    End Property

    Public Sub LoadValues()
        settingValue = True
        lstParts.Items.Clear()
        Dim prt As GlbParts.Part = mdl.getPartWGlobalKey(prtKey)
        ' A missing part throws, and the Enter handler reports it through PrintErr.
        If prt Is Nothing Then
            settingValue = False
            Throw New Exception("Part not found")
        End If
        ' The parts library otherwise loads only with the Library Components dock.
        If GlbInterfaceSetup.iSetup.partTypes.Count = 0 Then LoadParts()
        Dim folder As String = "\" & category.ToLower & "\"
        For Each proto As GlbParts.DynaComponentTypeProtoType In GlbInterfaceSetup.iSetup.partTypes
            If proto.FileName IsNot Nothing AndAlso proto.FileName.Replace("/", "\").ToLower.Contains(folder) Then
                lstParts.Items.Add(proto)
                If proto.id = prt.DP_Type.id Then lstParts.SelectedItem = proto
            End If
        Next
        settingValue = False
    End Sub

#Region "Event procedures"

    Private Sub wizReplacePart_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Try
            LoadValues()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub

    Private Sub lstParts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstParts.SelectedIndexChanged
        Try
            If settingValue OrElse lstParts.SelectedItem Is Nothing Then Exit Sub
            Dim proto As GlbParts.DynaComponentTypeProtoType = lstParts.SelectedItem
            Util.replacePart(mdl.getPartWGlobalKey(prtKey), proto.id)
            currDraw.draw_objects()
        Catch ex As Exception
            PrintErr(ex)
        End Try
    End Sub
#End Region
End Class
