' Defines the working objects used while building input variations: holders pair a part with its
' solver property, user property, sensor function, table, table instance, global expression or
' solver variable. The Create… factory methods build these holders and file them in shared
' collections: solverPropExpressions and userPropExpressions map a part's GlobalKey to a
' dictionary keyed by property name, globalExpressions is keyed by expression name, and
' sensorFunctions is a flat list. Problems found on the way go to inp.lstWarns or inp.lstErrors
' rather than stopping the build. InpPartComparer orders input parts by flowbar ID. GlbSensor
' holds serializable sensor definitions, and GlbTasks keeps CMod.tasks and the docked task window
' that shows them.
Option Strict Off
Imports System.Collections.Generic
Imports System.Math
Imports System.Xml.Serialization
Partial Public Module GlbRun

#Region "Variables and Objects"

    Partial Public Class clsInput

#Region "Variations Objects"
        Partial Public Class InpVariation

            ''' <summary>
            ''' The constructor sets only sprop and prt, so the three expression fields and
            ''' isExpressionNumeric keep their defaults (Nothing and False) until something assigns
            ''' them.
            ''' </summary>
            Public Class InpVarSolverProp
                Public prt As GlbParts.Part
                Public sprop As GlbParts.SolverProp
                Public expressionEvaluated As String
                Public isExpressionNumeric As Boolean
                Public expressionInpFile As String

                Public Sub New(ByVal sprop_ As GlbParts.SolverProp, ByVal prt_ As GlbParts.Part)
                    sprop = sprop_
                    prt = prt_
                End Sub
            End Class

            Public Class InpVarSensorFunction
                Public prt As GlbParts.Part
                Public sensFunc As GlbSensor.SensorFunction
                Public expressionWslvVarsUpdated As String 'This is the value to have FBsolver evaluate if expression includes solver variables
                Public expressionEvaluated As String 'This is only for numerical expressions
                Public isExpressionNumeric As Boolean
                Public expressionInpFile As String

                ''' <summary>
                ''' The incoming expression is stored as expressionWslvVarsUpdated.
                ''' expressionEvaluated and expressionInpFile are left unset here.
                ''' </summary>
                Public Sub New(ByVal sensFunc_ As GlbSensor.SensorFunction, ByVal prt_ As GlbParts.Part, ByVal expression_ As String)
                    sensFunc = sensFunc_
                    prt = prt_
                    expressionWslvVarsUpdated = expression_
                End Sub
            End Class

            Public Class InpVarUserProp
                Public prt As GlbParts.Part
                Public uprop As GlbParts.UserProp
                Public isReferenced As Boolean
                Public Sub New(ByVal uprop_ As GlbParts.UserProp, ByVal prt_ As GlbParts.Part)
                    uprop = uprop_
                    prt = prt_
                End Sub
            End Class

            ''' <summary>
            ''' Holds one table definition together with every part that uses it. Instances are
            ''' tracked in ivInsts and argument usage in argsUsed.
            ''' </summary>
            Public Class InpVarTable
                Public name As String
                Public componentID As String
                Public parts As New List(Of GlbParts.Part)
                Public tbl As GlbVariation.Table

                Public tblType As GlbVariation.Table.TableListType
                Public isReferenced As Boolean
                Public isMEReferred As Boolean
                Public isParentReferred As Boolean
                Public isArgsMEReferred As Boolean
                Public isArgsParentReferred As Boolean

                Public ivInsts As New Dictionary(Of String, InpVarTableInst)
                Public evalTProps As New List(Of GlbVariation.TableProp)

                'Args Used in Tables
                Public argsUsed As New Dictionary(Of String, List(Of String))

                Public Sub New(ByVal tbl_ As GlbVariation.Table, ByVal tblType_ As GlbVariation.Table.TableListType, _
                               ByVal prt_ As GlbParts.Part, ByVal evalTProps_ As List(Of GlbVariation.TableProp))
                    name = tbl_.name
                    tblType = tblType_
                    tbl = tbl_
                    ' The part is added to parts even when it is Nothing. In that case componentID
                    ' stays Nothing because of the guard below.
                    parts.Add(prt_)
                    If Not prt_ Is Nothing Then
                        componentID = prt_.DP_Type.id
                    End If
                    ' This replaces the list created at declaration with the caller's list
                    ' instance, so both refer to the same list.
                    evalTProps = evalTProps_
                End Sub

                ''' <summary>
                ''' Returns True only when all four referral flags are clear, meaning neither the
                ''' table nor its arguments refer to ME or to the parent. Any one flag set makes it
                ''' return False.
                ''' </summary>
                Public Function isAbleToEvaluate() As Boolean
                    If isMEReferred Then Return False
                    If isArgsMEReferred Then Return False

                    If isArgsParentReferred OrElse isParentReferred Then Return False

                    Return True
                End Function

                ''' <summary>
                ''' Groups part keys by argument string. Repeated keys are kept, not de-duplicated.
                ''' For example, calling ("a,b","P1") then ("a,b","P2") leaves argsUsed("a,b")
                ''' holding P1 and P2.
                ''' </summary>
                Public Sub AddArgsParts(ByVal args_ As String, ByVal partKey_ As String)
                    If argsUsed.ContainsKey(args_) Then
                        Dim keyList = argsUsed(args_)
                        keyList.Add(partKey_)
                    Else
                        Dim keyList As New List(Of String)
                        keyList.Add(partKey_)
                        argsUsed.Add(args_, keyList)
                    End If
                End Sub
            End Class

            ''' <summary>
            ''' Links one use of a table to its InpVarTable, the argument string it was called with,
            ''' and the part key or keys involved.
            ''' </summary>
            Public Class InpVarTableInst
                Public iVarTable As InpVarTable
                Public argsStr As String
                Public IVinstName As String
                Public prtGlbKey As String
                Public prtGlbKeys As New List(Of String)
            End Class

            Public Class InpVarGlbExp
                Public name As String
                Public expression As String
                Public isReferenced As Boolean
                Public expType As GlbVariation.ExpressionInfo.ExpressionType

                Public Sub New(ByVal name_ As String, ByVal expression_ As String, ByVal expType_ As GlbVariation.ExpressionInfo.ExpressionType)
                    name = name_
                    expression = expression_
                    expType = expType_
                End Sub
            End Class

            Public Class InpVarSolverVar
                Public expression As String
                Public prt As GlbParts.Part
            End Class


            ''' <summary>
            ''' Always returns a new holder, but only the first holder for a given part and property
            ''' name goes into the dictionary. If part "M.3" already has "Speed", a second call
            ''' returns an object that solverPropExpressions does not hold, and no warning is
            ''' raised.
            ''' </summary>
            Public Function CreateSolverPropExp(ByVal sprop As GlbParts.SolverProp, ByVal prt As GlbParts.Part) As InpVarSolverProp
                Dim svP As New InpVarSolverProp(sprop, prt)

                Dim sprpExps As Dictionary(Of String, InpVarSolverProp)
                ' Two-level lookup: the part's GlobalKey picks the inner dictionary, which is
                ' created on first use, and the property name picks the entry.
                If solverPropExpressions.ContainsKey(prt.GlobalKey) Then
                    sprpExps = solverPropExpressions(prt.GlobalKey)
                Else
                    sprpExps = New Dictionary(Of String, InpVarSolverProp)
                    solverPropExpressions.Add(prt.GlobalKey, sprpExps)
                End If
                If Not sprpExps.ContainsKey(sprop.name) Then
                    sprpExps.Add(sprop.name, svP)
                End If

                Return svP
            End Function

            ''' <summary>
            ''' Works like CreateSolverPropExp, except that a duplicate name adds a warning and the
            ''' new holder is not stored. The holder is still returned to the caller.
            ''' </summary>
            Public Function CreateUserPropExp(ByVal uprop As GlbParts.UserProp, ByVal prt As GlbParts.Part) As InpVarUserProp
                Dim uvP As New InpVarUserProp(uprop, prt)

                Dim upExps As Dictionary(Of String, InpVarUserProp)
                If userPropExpressions.ContainsKey(prt.GlobalKey) Then
                    upExps = userPropExpressions(prt.GlobalKey)
                Else
                    upExps = New Dictionary(Of String, InpVarUserProp)
                    userPropExpressions.Add(prt.GlobalKey, upExps)
                End If
                If Util.DicHas(upExps, uprop.name) Then
                    inp.lstWarns.Add(New PartMsg("Multiple user properties called < " & uprop.name & " >", prt))
                Else
                    Util.DicAdd(upExps, uprop.name, uvP)
                    ' The empty-value warning is skipped for thermo parts and heat exchangers. For
                    ' all other parts it reports that 0 is assumed.
                    If uvP.uprop.value = "" AndAlso Not uvP.prt.IsThermoPart AndAlso Not uvP.prt.pType = GlbParts.PartTypeEnum.HeatExchanger Then
                        inp.lstWarns.Add(New PartMsg("User Property value not set for < " & uvP.uprop.name & " >. 0 assumed.", prt))
                    End If
                End If

                Return uvP
            End Function

            ''' <summary>
            ''' Builds the holder from the expression's name, text and type and files it in
            ''' globalExpressions under the expression name.
            ''' </summary>
            Public Function CreateGlbExpression(ByVal exp As GlbVariation.Expression) As InpVarGlbExp
                Dim gvP As New InpVarGlbExp(exp.name, exp.expression, exp.expType)

                Util.DicAdd(globalExpressions, exp.name, gvP)

                Return gvP
            End Function

            ''' <summary>
            ''' Finds the part a sensor function belongs to, relative to the parent model's global
            ''' key. With parent "M1" and partKey "5" it looks up "M1.5". With partKey "" or "0" it
            ''' uses the parent model part itself. A Nothing partKey, or an empty key with no
            ''' parent, leaves the part as Nothing. A failed lookup is logged as an error, and the
            ''' function is still created and appended to sensorFunctions.
            ''' </summary>
            Public Function CreateInpSensorFunction(ByVal sens_ As GlbSensor.SensorFunction, ByVal parentModelGlbKey As String) As InpVarSensorFunction

                Dim expression As String
                Dim inPrt As GlbParts.Part = Nothing
                expression = sens_.expression

                If Not sens_.partKey Is Nothing Then

                    If sens_.partKey <> "" AndAlso sens_.partKey <> "0" Then
                        Try
                            Dim inPartGKey As String
                            ' With no parent model key, the part key is used unchanged as a global
                            ' key.
                            If Not parentModelGlbKey = "" Then
                                inPartGKey = parentModelGlbKey & "." & sens_.partKey
                            Else
                                inPartGKey = sens_.partKey
                            End If
                            inPrt = CMod.getPartWGlobalKey(inPartGKey)
                        Catch ex As Exception
                            inp.lstErrors.Add(New PartMsg("Invalid Part Key for Sensor Function < " & sens_.name & " > < " & sens_.partKey & " >.", Nothing))
                        End Try

                    Else
                        If Not parentModelGlbKey = "" Then
                            Try
                                inPrt = CMod.getPartWGlobalKey(parentModelGlbKey)
                            Catch ex As Exception
                                inp.lstErrors.Add(New PartMsg("Invalid Part Key for Sensor Function < " & sens_.name & " > < " & sens_.partKey & " >.", Nothing))
                            End Try
                        End If
                    End If
                End If

                Dim sFP As New InpVarSensorFunction(sens_, inPrt, expression)
                sensorFunctions.Add(sFP)

                Return sFP
            End Function

            ''' <summary>
            ''' Marks whether a reference is plain, points to the parent, or points to ME, matching
            ''' the flags on InpVarTable.
            ''' </summary>
            Public Enum ReferralType
                Regular = 0
                RefersToParent = 1
                RefersToME = 2
            End Enum

        End Class

        ''' <summary>
        ''' The explicit values are 1, 2, 4 and 5, so code that stores or compares these numbers
        ''' must keep them as they are.
        ''' </summary>
        Public Enum inpResTypeEnum
            CapNode = 1
            Endpoint = 2
            Flowbar = 4
            Complex = 5
        End Enum

#End Region

    End Class

    ''' <summary>
    ''' Sorts input parts by FB_ID. Only heat exchangers and inpFlowbarTC parts supply an ID; any
    ''' other part counts as 0.
    ''' </summary>
    Public Class InpPartComparer
        Implements IComparer(Of clsInput.inpPart)

        Public Function Compare(ByVal o1 As clsInput.inpPart, ByVal o2 As clsInput.inpPart) As Integer Implements IComparer(Of clsInput.inpPart).Compare
            Dim x As Integer = 0
            Dim y As Integer = 0

            ' For example, a heat exchanger with FB_ID 3 compared with a plain part gives x = 3
            ' and y = 0, so Compare returns 1 and the plain part sorts first.
            If TypeOf o1 Is clsInput.inpHeatExchanger Then
                Dim heX1 As clsInput.inpHeatExchanger = DirectCast(o1, clsInput.inpHeatExchanger)
                x = heX1.FB_ID
                heX1 = Nothing
            ElseIf TypeOf o1 Is clsInput.inpFlowbarTC Then
                Dim fbX1 As clsInput.inpFlowbarTC = DirectCast(o1, clsInput.inpFlowbarTC)
                x = fbX1.FB_ID
                fbX1 = Nothing
            End If

            If TypeOf o2 Is clsInput.inpHeatExchanger Then
                Dim heX2 As clsInput.inpHeatExchanger = DirectCast(o2, clsInput.inpHeatExchanger)
                y = heX2.FB_ID
                heX2 = Nothing
            ElseIf TypeOf o2 Is clsInput.inpFlowbarTC Then
                Dim fbX2 As clsInput.inpFlowbarTC = DirectCast(o2, clsInput.inpFlowbarTC)
                y = fbX2.FB_ID
                fbX2 = Nothing
            End If

            ' Comparing the values instead of returning x - y means extreme IDs cannot overflow
            ' the result.
            If x > y Then Return 1
            If x < y Then Return -1
            Return 0
        End Function
    End Class

#End Region

End Module

Public Module GlbSensor

#Region "Sensors"

    ''' <summary>
    ''' A serializable sensor definition. The public parameterless constructor lets the type be
    ''' created by XmlSerializer.
    ''' </summary>
    <Serializable()> Public Class Sensor
        Public name As String
        Public sensType As SensorType
        Public sensObjType As SensorObjType
        Public objectGlbPartKey As String
        Public flowbarNodeID As Integer

        ''' <summary>
        ''' Result values for the sensor. Neither constructor nor Modify sets this field, so it
        ''' stays Nothing until assigned.
        ''' </summary>
        Public sensResult As List(Of Single)
        Public isHidden As Boolean

        Public Sub New()

        End Sub

        Public Sub New(ByVal name_ As String, ByVal sensType_ As SensorType, ByVal sensObjType_ As SensorObjType, ByVal objGlbKey_ As String, ByVal fbNdID_ As Integer)
            name = name_
            sensType = sensType_
            sensObjType = sensObjType_
            objectGlbPartKey = objGlbKey_
            flowbarNodeID = fbNdID_
        End Sub

        ''' <summary>
        ''' Overwrites the same five fields that the full constructor sets. sensResult and isHidden
        ''' are left as they were.
        ''' </summary>
        Public Sub Modify(ByVal name_ As String, ByVal sensType_ As SensorType, ByVal sensObjType_ As SensorObjType, ByVal objGlbKey_ As String, ByVal fbNdID_ As Integer)

            name = name_
            sensType = sensType_
            sensObjType = sensObjType_
            objectGlbPartKey = objGlbKey_
            flowbarNodeID = fbNdID_

        End Sub

        Public Overrides Function ToString() As String
            Return name
        End Function

        Public Enum SensorType
            NoSensor = 0
            Temp = 1
            FlowRate = 2
            Pressure = 3
            FunctionSensor = 4
        End Enum

        Public Enum SensorObjType
            CapNode = 1
            FlowBar = 2
        End Enum

    End Class

    ''' <summary>
    ''' A named expression evaluated as a sensor, optionally tied to a part through partKey, which
    ''' CreateInpSensorFunction resolves.
    ''' </summary>
    <Serializable()> Public Class SensorFunction
        Public name As String
        Public id As Integer
        Public expression As String
        Public partKey As String
        Public isFromInPart As Boolean
        Public sensResult As List(Of Single)
        Public isHidden As Boolean
        Public isExcluded As Boolean
        ''' <summary>
        ''' XmlIgnore keeps this field out of XML serialization, so after a round trip it is empty
        ''' until set again.
        ''' </summary>
        <XmlIgnore()> Public complexPartIn As String

        ''' <summary>
        ''' Adds the containing complex part when there is one. Name "Q" with complexPartIn "HX1"
        ''' gives "Q (HX1)". A Nothing complexPartIn compares equal to "" in Visual Basic, so the
        ''' plain name is returned.
        ''' </summary>
        Public Function GetDisplayName() As String
            If complexPartIn <> "" Then
                Return name & " (" & complexPartIn & ")"
            Else
                Return name
            End If
        End Function

        Public Sub New()

        End Sub

        Public Sub New(ByVal name_ As String, ByVal expression_ As String, ByVal partKey_ As String, ByVal isFromInPart_ As Boolean, ByVal exclude_ As Boolean)
            name = name_
            expression = expression_
            partKey = partKey_
            isFromInPart = isFromInPart_
            isExcluded = exclude_
        End Sub

        ''' <summary>
        ''' Updates only the five editable fields. id, sensResult, isHidden and complexPartIn keep
        ''' their current values.
        ''' </summary>
        Public Sub Modify(ByVal name_ As String, ByVal expression_ As String, ByVal partKey_ As String, ByVal isFromInPart_ As Boolean, ByVal exclude_ As Boolean)
            name = name_
            expression = expression_
            partKey = partKey_
            isFromInPart = isFromInPart_
            isExcluded = exclude_
        End Sub

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

#End Region

End Module

Public Module GlbTasks


#Region "Tasks"
    ''' <summary>
    ''' On the first call, creates the task list control over CMod.tasks and docks it. Later calls
    ''' re-show the dock if it was hidden and then refresh the list from CMod.tasks.
    ''' </summary>
    Public Sub ShowTasks()

        If TaskWindow Is Nothing Then
            TaskWindow = New ctlTaskListview(CMod.tasks)
            Dim dock As WeifenLuo.WinFormsUI.Docking.DockContent = DockManager.ShowDockedCtl(TaskWindow, "Tasks", DockContentType.ErrsWarns, Nothing)
            ' Keeping the dock content lets later calls find it and re-show it after it has been
            ' closed or hidden.
            TaskWindow.dck = dock
        Else
            If Not TaskWindow.dck.Visible Then
                TaskWindow.dck.Show(My.Forms.formSystemDisplay.DockPanel1)
            End If
            TaskWindow.UpdateTaskListView(CMod.tasks)
        End If

    End Sub

    ''' <summary>
    ''' Each call docks a new ctlTask view for the given task.
    ''' </summary>
    Public Sub ShowTask(ByVal tsk As UserTask)
        Dim dock As WeifenLuo.WinFormsUI.Docking.DockContent = DockManager.ShowDockedCtl(New ctlTask(tsk), "Task", DockContentType.Other, Nothing)
    End Sub

    ''' <summary>
    ''' The id_ argument is stored as the task's partKey. The open task window is not refreshed
    ''' here; UpdateTasks does that.
    ''' </summary>
    Public Sub CreateTask(ByVal name_ As String, ByVal id_ As String, ByVal priority_ As Single, ByVal comments_ As String, ByVal taskType_ As UserTask.UserTaskType, ByVal propertyName_ As String)
        Dim tsk As New UserTask(name_, id_, priority_, comments_, taskType_, propertyName_)
        CMod.tasks.Add(tsk)
    End Sub

    ''' <summary>
    ''' Does nothing if the task window has never been shown, because only ShowTasks creates
    ''' TaskWindow.
    ''' </summary>
    Public Sub UpdateTasks()
        If Not TaskWindow Is Nothing Then
            TaskWindow.UpdateTaskListView(CMod.tasks)
        End If
    End Sub


    ''' <summary>
    ''' A serializable user to-do entry, optionally tied to a part and property. taskType groups it
    ''' by area.
    ''' </summary>
    <Serializable()> Public Class UserTask
        Public name As String
        Public partKey As String
        Public isCompleted As Boolean
        Public priority As Single
        Public comments As String
        Public taskType As UserTaskType
        Public propertyName As String

        Public Sub New()

        End Sub

        Public Sub New(ByVal name_ As String, ByVal partKey_ As String, ByVal priority_ As Single, ByVal comments_ As String, ByVal taskType_ As UserTaskType, ByVal propertyName_ As String)
            name = name_
            partKey = partKey_
            priority = priority_
            comments = comments_
            taskType = taskType_
            propertyName = propertyName_
        End Sub

        ''' <summary>
        ''' Replaces every field except isCompleted, which the constructors never set either.
        ''' </summary>
        Public Sub Modify(ByVal name_ As String, ByVal partKey_ As String, ByVal priority_ As Single, ByVal comments_ As String, ByVal taskType_ As UserTaskType, ByVal propertyName_ As String)
            name = name_
            partKey = partKey_
            priority = priority_
            comments = comments_
            taskType = taskType_
            propertyName = propertyName_
        End Sub

        Public Enum UserTaskType
            Miscellaneous = 0
            UserProperty = 1
            Table = 2
            Functions = 3
            Display = 4
            PartGeneral = 5
            FormLayout = 6
            ModelVariables = 7
        End Enum

    End Class

#End Region

End Module
