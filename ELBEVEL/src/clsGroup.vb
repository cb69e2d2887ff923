''' <summary>
''' A serializable group records the parts and connection nodes of one fluid network as lists of
''' global keys rather than object references. The network constructor fills both lists and numbers
''' the group from a zero-based index. The selecting routines then split whatever parts and nodes
''' the current drawing window shows into members and non-members by key lookup.
''' GetMinMaxOfResultMode walks the same part keys through the current result's flowbar, endpoint
''' and capacitance associations to find the value range for the active result mode, while Key and
''' ToString combine loop number and name for identification and display.
''' </summary>
<Serializable()> Public Class clsGroup

    #Region " Data "
    Public name As String 'User-specified name
    Public lstPartKeys As New List(Of String) 'List of parts in the group
    Public lstCnxNdKeys As New List(Of String) 'List of connection nodes in the group
    ''' <summary>
    ''' The network constructor sets this to the index plus one, so groups built from a network
    ''' start at 1. The parameterless constructor leaves it at 0, which ToString does not display.
    ''' </summary>
    Public loopID As Integer

    #End Region

    ''' <summary>
    ''' Joins the loop number and name with a dash, e.g. loop 2 named "Water" gives "2-Water", so
    ''' two groups with the same name but different loop numbers get different keys.
    ''' </summary>
    Public Function Key() As String
        Return loopID & "-" & name
    End Function

    Public Overrides Function ToString() As String
        'Only append loop # if non-0
        Dim ret As String = name
        ' For example, name "Water" with loopID 3 displays "Water (3)", while loopID 0 displays
        ' just "Water".
        If loopID <> 0 Then ret &= " (" & loopID & ")"
        Return ret
    End Function

    #Region " Constructors "

    ''' <summary>
    ''' Leaves name Nothing, loopID 0 and both key lists empty.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal fldNet As clsInput.inpFluidNetwork, ByVal id_ As Integer)
        'Create a new clsGroup object from the given flownetwork
        loopID = id_ + 1

        'Create parts
        Dim allParts As List(Of Part) = fldNet.GetParts()
        Dim allCnxNds As List(Of Cnx) = fldNet.lstCnxs

        'Note: Flowbars are never inputted
        For Each prt In allParts
            lstPartKeys.Add(prt.GlobalKey)
            ' The parent's key is added too, so the container of a network part also counts as a
            ' group member. The Contains check lists a shared parent only once even when several
            ' of its children are in the network.
            If Not prt.parentPart Is Nothing Then
                Dim pKey As String = prt.parentPart.GlobalKey
                If Not lstPartKeys.Contains(pKey) Then lstPartKeys.Add(pKey)
            End If
        Next

        'Create connection nodes
        For Each cnxItem In allCnxNds
            ' Only FlowCnxNode connections are recorded, and other Cnx kinds in the network are
            ' skipped.
            If TypeOf cnxItem Is FlowCnxNode Then
                Dim cnd As FlowCnxNode = CType(cnxItem, FlowCnxNode)
                lstCnxNdKeys.Add(cnd.GlobalKey)
                cnd = Nothing 'housekeeping
            End If
        Next

        ' Without a fluid the name stays Nothing. Key then gives e.g. "1-", and ToString gives "
        ' (1)", because VB concatenation treats Nothing as an empty string.
        If fldNet.fluid IsNot Nothing Then
            name = getNameFromFileName(fldNet.fluid.name, False)
        End If
    End Sub

    #End Region

    #Region " Selecting "

    ''' <summary>
    ''' Both ByRef lists are replaced with new ones on each call rather than appended to. Every part
    ''' in the current window lands in exactly one of them, depending on whether its key is in
    ''' lstPartKeys.
    ''' </summary>
    Public Sub GetCurrWindowParts(ByRef loopParts As List(Of Part), ByRef nonLoopParts As List(Of Part))
        loopParts = New List(Of Part)
        nonLoopParts = New List(Of Part)

        For Each prt As Part In currDraw.modelToDraw.getCurrWindowParts()
            If lstPartKeys.Contains(prt.GlobalKey()) Then
                loopParts.Add(prt)
            Else
                nonLoopParts.Add(prt)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works the same way as GetCurrWindowParts, but for flow connection nodes against
    ''' lstCnxNdKeys.
    ''' </summary>
    Public Sub GetCurrWindowNodes(ByRef loopNodes As List(Of FlowCnxNode), ByRef nonLoopNodes As List(Of FlowCnxNode))
        loopNodes = New List(Of FlowCnxNode)
        nonLoopNodes = New List(Of FlowCnxNode)

        For Each node As FlowCnxNode In currDraw.modelToDraw.getCurrWindowNodes()
            If lstCnxNdKeys.Contains(node.GlobalKey) Then
                loopNodes.Add(node)
            Else
                nonLoopNodes.Add(node)
            End If
        Next

    End Sub

    #End Region

    ''' <summary>
    ''' When there is no current result, the method returns before touching min and max, so the
    ''' caller's values stay as they were. Otherwise min and max start at the opposite extremes, so
    ''' the first value found replaces both. If no key matches or the mode is not handled, min stays
    ''' Single.MaxValue and max stays Single.MinValue.
    ''' </summary>
    Public Sub GetMinMaxOfResultMode(ByRef min As Single, ByRef max As Single)
        'Get the min and max values for the current result mode
        'Assumes at least one partweight exists for the group
        If CMod.GetCurrResult Is Nothing Then Exit Sub 'no results

        min = Single.MaxValue
        max = Single.MinValue

        'Handle flowbars
        For Each fbKey As String In lstPartKeys
            ' Each key is tried against the flowbar associations first, then the endpoint
            ' associations, then the capacitance associations. The first map containing it
            ' decides, and keys found in none of the maps contribute nothing. Each association
            ' maps a part key to an index into the matching result array.
            If CMod.GetCurrResult.fbMdlInpAssocs.ContainsKey(fbKey) Then
                Dim fbindx As Integer = CMod.GetCurrResult.fbMdlInpAssocs(fbKey)
                Dim fbRes As FlowbarResult = CMod.GetCurrResult.flowbarResults(fbindx)
                Select Case Result.ResultMode
                    Case EnumResultMode.Pressure
                        ' Every stored sample of the chosen quantity along the flowbar is
                        ' compared, not just one value per flowbar.
                        For iPr As Integer = 0 To fbRes.pressure.Length - 1
                            Dim pr As Single = fbRes.getPressure(iPr)
                            If pr < min Then min = pr
                            If pr > max Then max = pr
                        Next
                    Case EnumResultMode.Temperature
                        For iTemp As Integer = 0 To fbRes.temp.Length - 1
                            Dim temp As Single = fbRes.getTemp(iTemp)
                            If temp < min Then min = temp
                            If temp > max Then max = temp
                        Next
                    Case EnumResultMode.Velocity
                        For iVel As Integer = 0 To fbRes.velocity.Length - 1
                            Dim vel As Single = fbRes.getVelocity(iVel)
                            If vel < min Then min = vel
                            If vel > max Then max = vel
                        Next
                    Case EnumResultMode.FlowRate
                        For iFR As Integer = 0 To fbRes.flowRate.Length - 1
                            Dim fr As Single = fbRes.getFlowRate(iFR)
                            If fr < min Then min = fr
                            If fr > max Then max = fr
                        Next
                    Case EnumResultMode.MassFlowRate
                        For iMFR As Integer = 0 To fbRes.massFlowRate.Length - 1
                            Dim mfr As Single = fbRes.getMassFlowRate(iMFR)
                            If mfr < min Then min = mfr
                            If mfr > max Then max = mfr
                        Next
                    Case EnumResultMode.EnthFlowRate
                        For iHFR As Integer = 0 To fbRes.enthalpyFlowRate.Length - 1
                            Dim hfr As Single = fbRes.getEnthFlowRate(iHFR)
                            If hfr < min Then min = hfr
                            If hfr > max Then max = hfr
                        Next
                    ' Other result modes leave flowbar values out of the range.
                    Case Else
                        'Do nothing
                End Select
                'Handle endpoints
            ElseIf CMod.GetCurrResult.epMdlInpAssocs.ContainsKey(fbKey) Then
                Dim epindx As Integer = CMod.GetCurrResult.epMdlInpAssocs(fbKey)
                Dim epRes As EndpointResult = CMod.GetCurrResult.endpointResults(epindx)
                Select Case Result.ResultMode
                    ' An endpoint contributes a single value, and only in pressure or temperature
                    ' mode.
                    Case EnumResultMode.Pressure
                        Dim pr As Single = epRes.getPressure()
                        If pr < min Then min = pr
                        If pr > max Then max = pr
                    Case EnumResultMode.Temperature
                        Dim temp As Single = epRes.getTemp()
                        If temp < min Then min = temp
                        If temp > max Then max = temp
                    Case Else
                        'Do nothing
                End Select
                'Handle capacitances
            ElseIf CMod.GetCurrResult.capMdlInpAssocs.ContainsKey(fbKey) Then
                Dim capindx As Integer = CMod.GetCurrResult.capMdlInpAssocs(fbKey)
                Dim capRes As CapacitanceResult = CMod.GetCurrResult.capacitanceResults(capindx)
                Select Case Result.ResultMode
                    ' Capacitances add to the range only in temperature mode.
                    Case EnumResultMode.Pressure
                        'Do nothing
                    Case EnumResultMode.Temperature
                        Dim temp As Single = capRes.getTemp()
                        If temp < min Then min = temp
                        If temp > max Then max = temp
                    Case Else
                        'Do nothing
                End Select
            End If

        Next

    End Sub

End Class
