''' <summary>
''' Result of one flow bar: a row per node with temperature and pressure, and for each segment
''' (between a node and the next) velocity and the flow rates, all in the result units.
''' </summary>
Public Class ctlPartResult
    Public Sub New(ByVal fbR As GlbResults.FlowbarResult)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim prt As GlbParts.Part = Nothing
        Try
            prt = GlbMain.CMod.getPartWGlobalKey(fbR.partKey)
        Catch ex As Exception
        End Try
        lblPart.Text = If(prt Is Nothing, fbR.partKey, GlbUtility.Util.getPartNameWKey(prt))
        With GlbApplication.appInfo
            AddColumn("Node", Nothing)
            AddColumn("Temperature", .resTempUnit)
            AddColumn("Pressure", .resPresUnit)
            AddColumn("Velocity", .resVelUnit)
            AddColumn("Flow Rate", .resFlowRateUnit)
            AddColumn("Mass Flow Rate", .resMassFlowRateUnit)
            AddColumn("Enthalpy Flow Rate", .resEnthalpyFlowRateUnit)
        End With
        For i As Integer = 0 To fbR.numberNodes - 1
            Dim itm As New ListViewItem(CStr(i + 1))
            itm.SubItems.Add(CStr(fbR.getTemp(i)))
            itm.SubItems.Add(CStr(fbR.getPressure(i)))
            ' The last node has no segment after it.
            If i < fbR.numberNodes - 1 Then
                itm.SubItems.Add(CStr(fbR.getVelocity(i)))
                itm.SubItems.Add(CStr(fbR.getFlowRate(i)))
                itm.SubItems.Add(CStr(fbR.getMassFlowRate(i)))
                itm.SubItems.Add(CStr(fbR.getEnthFlowRate(i)))
            End If
            ListView1.Items.Add(itm)
        Next
    End Sub

    Private Sub AddColumn(ByVal title As String, ByVal unt As GlbUnit.Unit)
        ListView1.Columns.Add(If(unt Is Nothing, title, title & " (" & unt.name & ")"), 90)
    End Sub
End Class
