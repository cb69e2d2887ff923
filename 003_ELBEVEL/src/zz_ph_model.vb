Public Module GlbModel
    <Serializable()> Public Class Model
        Inherits GlbParts.DynaComponentType
        Public modelVariables As ModelVariables = New ModelVariables
        Public fileName As String
        Public results As GlbResults.Result
        Public Function getDeepParts(ByVal blnFlag As Boolean) As List(Of GlbParts.Part)
            Return Nothing
        End Function
        Public complexDefinition As GlbParts.DynaPartType
        Public loadCases As List(Of GlbVariation.LoadCase)
        Public Function getPartWGlobalKey(ByVal globalKey As String) As GlbParts.Part
            Return Nothing
        End Function
        Public sensors As List(Of GlbSensor.Sensor)
        Public expressionInfos As List(Of GlbVariation.ExpressionInfo)
        Public parts As List(Of GlbParts.Part)
        Public tables As List(Of GlbVariation.Table)
        Public Function getCurrWindowParts() As List(Of GlbParts.Part)
            Return Nothing
        End Function
        Public Sub TryAddModelComponentType(ByVal dct As GlbParts.DynaComponentType, ByVal blnFlag As Boolean)
        End Sub
        Public Function GetCurrResult() As GlbResults.Result
            Return Nothing
        End Function
        Public Function GetAllSensorFunctionsIncluded() As List(Of GlbSensor.SensorFunction)
            Return Nothing
        End Function
        Public Sub addPart(ByVal prt As GlbParts.Part)
        End Sub
        Public tasks As List(Of GlbTasks.UserTask)
        Public Shared Sub setLstSerialCnxPts(ByVal cnx As GlbConnections.Cnx)
        End Sub
        Public Function IsModelThermo() As Boolean
            Return Nothing
        End Function
        Public sensorFunctions As List(Of GlbSensor.SensorFunction)
        Public currentLoadCase As GlbVariation.LoadCase
        Public modelPartTypes As List(Of GlbParts.DynaComponentType)
        Public modelVersion As String
        Public Sub ClearSensorResults()
        End Sub
        Public Function Copy() As Model
            Return Nothing
        End Function
        Public Sub PreSave()
        End Sub
        Public Sub addNode(ByVal node As GlbConnections.FlowCnxNode)
        End Sub
        Public backImg As GlbDraw.BackImage
        Public Function getCurrWindowNodes() As List(Of GlbConnections.FlowCnxNode)
            Return Nothing
        End Function
        Public Function getExpressions() As List(Of GlbVariation.Expression)
            Return Nothing
        End Function
        Public modelDescription As String
        Public Function nextNodeID() As Integer
            Return Nothing
        End Function
        Public Function nextPartID() As Integer
            Return Nothing
        End Function
        Public nodes As List(Of GlbConnections.FlowCnxNode)
        Public Shared Sub setLstNodeKeys(ByVal cnx As GlbConnections.Cnx)
        End Sub
        Public Sub CloseMethods()
        End Sub
        Public Sub PostLoadFromBinary()
        End Sub
        Public Sub PostSave()
        End Sub
        Public Function getComplexParts() As List(Of GlbParts.Part)
            Return Nothing
        End Function
        Public Sub getXYMinMaxOfModel(ByRef xl As Integer, ByRef xr As Integer, ByRef yb As Integer, ByRef yt As Integer)
        End Sub
        Public Function isDCToriginalOfItsID(ByVal dct As GlbParts.DynaComponentType) As Boolean
            Return Nothing
        End Function
        Public textBoxes As List(Of clsTextBox)
        Public Function GetDCTFromModelPartTypes(ByVal prtTypeKey As String, ByVal prtTypeDate As DateTime) As GlbParts.DynaComponentType
            Return Nothing
        End Function
        Public Function GetNextNodeID_NOincrement() As Integer
            Return Nothing
        End Function
        Public Function GetNextPartID_NOincrement() As Integer
            Return Nothing
        End Function
        Public Sub Load(ByVal blnFlag As Boolean, ByVal prt As GlbParts.Part)
        End Sub
        Public Sub MoveEverything(ByVal dx As Single, ByVal dy As Single)
        End Sub
        Public Sub ReadResults(ByVal blnFlag As Boolean)
        End Sub
        Public Sub RemovePart(ByVal prt As GlbParts.Part)
        End Sub
        Public Function TryGetExpInfo(ByVal expr As String) As GlbVariation.ExpressionInfo
            Return Nothing
        End Function
        Public Sub checkForBadCnxNodeConnections()
        End Sub
        Public Shared Sub checkForOpenFlowPorts(ByVal inp As GlbRun.clsInput, ByVal dpl As List(Of GlbParts.Part))
        End Sub
        Public Function getLCExpressions(ByVal lc As GlbVariation.LoadCase) As List(Of GlbVariation.Expression)
            Return Nothing
        End Function
        Public Function getPart(ByVal prtKey As String) As GlbParts.Part
            Return Nothing
        End Function
        Public Sub removeNode(ByVal node As GlbConnections.FlowCnxNode)
        End Sub
    End Class
    <Serializable()> Public Class ModelVariables
        Public CanvasHeight As Integer
        Public CanvasWidth As Integer
        Public AmbientUnit As GlbUnit.Unit
        Public IsComponent As Integer
        Public IsTransient As Integer
        Public TimeEnd As Single
        Public TimeStep As Single
        Public Function getAmbientSI() As Single
            Return Nothing
        End Function
        Public DisplayDebug As Integer
        Public Gravity As Single
        Public GridTolerance As Integer
        Public PressureRef As Single
        Public Ambient As Single
        Public TimeStepSetVariable As Boolean
        Public FunctionDamping As Single
        Public IsStopFlow As Integer
        Public SolverEquationTolerance As Single
        Public SolverSimulationTolerance As Single
        Public TimeStepVariable As String
        Public VelocityRef As Single
        Public StopFlowIters As Integer
        Public DefaultFluid As String
        Public Properties As String()
    End Class
End Module
