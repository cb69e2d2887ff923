' Keeps the model's variable data: load cases, several Var kinds that name solver, sensor and user
' expressions, and lookup tables evaluated against an independent value. AddExpression and the
' no-values branch of AddLoadCase add one empty string per expression, which keeps index i of a
' load case's values matched to expression i of CMod.expressionInfos. Tables are created into a
' list the caller picks, CMod.tables or a component model's tables, with names unique ignoring
' case. They are then edited, removed or evaluated by step or linear interpolation.
Imports TES.GlbUtility
Imports TES.GlbResults
Imports TES.GlbParts
Imports TES.GlbComponent
Public Module GlbVariation
    Public Sub AddLoadCase(ByVal strName As String, ByVal lstValues As List(Of String))
        Dim myCMDStep As New LoadCase
        myCMDStep.name = strName

        ' With no values given, one empty entry per existing expression is added so the new load
        ' case lines up with CMod.expressionInfos; otherwise the given list is appended as it
        ' stands.
        If lstValues Is Nothing Then
            For Each var As ExpressionInfo In CMod.expressionInfos
                myCMDStep.values.Add("")
            Next
        Else
            myCMDStep.values.AddRange(lstValues)
        End If

        CMod.loadCases.Add(myCMDStep)
    End Sub

    Public Sub AddExpression(ByVal strName As String)

        CMod.expressionInfos.Add(New ExpressionInfo(strName, ExpressionInfo.ExpressionType.Basic))
        ' Every existing load case gets an empty value appended last, matching the new
        ' expression's position at the end of expressionInfos.
        For Each myCMDStep As LoadCase In CMod.loadCases
            myCMDStep.values.Add("")
        Next
    End Sub

    <Serializable()> _
    Public Class Var
        Public name As String
        Public lstVarsThatRefMe As List(Of Var) = New List(Of Var)
        Public Overrides Function ToString() As String
            Return Me.name
        End Function
        ''' <summary>
        ''' 1-based position of this object in the given list, found by reference since Var doesn't
        ''' override Equals; an object not in the list gives 0 (IndexOf's -1 plus 1).
        ''' </summary>
        Public ReadOnly Property OrderedID(ByVal lstOrderedVars As List(Of Var)) As Integer
            Get
                Return lstOrderedVars.IndexOf(Me) + 1
            End Get
        End Property
    End Class
    <Serializable()> _
    Public Class Expression
        Inherits Var
        Public expression As String
        Public expType As ExpressionInfo.ExpressionType
        ''' <summary>
        ''' Never written by either binary or XML serialization.
        ''' </summary>
        <System.NonSerialized()> <Xml.Serialization.XmlIgnoreAttribute()> Public tempEvalExp As String
        Public Sub New(ByVal Name_ As String, ByVal Expression_ As String, ByVal expType_ As ExpressionInfo.ExpressionType)
            Me.name = Name_
            Me.expression = Expression_
            Me.expType = expType_
        End Sub
    End Class
    <Serializable()> _
    Public Class ExpressionInfo
        Public name As String
        Public expType As ExpressionType
        Public Enum ExpressionType
            Basic
            External_Input
            Output
            External_Output
        End Enum
        ''' <summary>
        ''' A public parameterless constructor is what XmlSerializer needs to rebuild the object.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal name_ As String, ByVal expType_ As ExpressionType)
            name = name_
            expType = expType_
        End Sub
    End Class
    <Serializable()> _
    Public Class DynaSolverExpression
        Inherits Var
        Public expression As String
        Public parentPart As GlbParts.Part
        ''' <summary>
        ''' Shared by every DynaSolverExpression and not stored with any instance; it holds the
        ''' number the next new object takes.
        ''' </summary>
        Private Shared intID As Integer = 1
        ''' <summary>
        ''' Sets the number for the next constructor call, e.g. setIntID(5) then two new objects
        ''' gives the names F_5 and F_6.
        ''' </summary>
        Public Shared Sub setIntID(ByVal ID As Integer)
            intID = ID
        End Sub
        Public Sub New(ByVal Expression_ As String, ByVal prt_ As GlbParts.Part)
            Me.name = "F_" & intID
            intID += 1
            Me.expression = Expression_
            Me.parentPart = prt_
        End Sub
    End Class
    <Serializable()> _
Public Class DynaSensorFunction
        Inherits Var
        Public expression As String
        Public parentPart As GlbParts.Part
        ''' <summary>
        ''' A counter separate from DynaSolverExpression's, so S_ and F_ numbers advance
        ''' independently.
        ''' </summary>
        Private Shared intID As Integer = 1
        Public Shared Sub setIntID(ByVal ID As Integer)
            intID = ID
        End Sub
        Public Sub New(ByVal Expression_ As String, ByVal prt_ As GlbParts.Part)
            Me.name = "S_" & intID
            intID += 1
            Me.expression = Expression_
            Me.parentPart = prt_
        End Sub
    End Class
    <Serializable()> _
    Public Class DynaUserExpression
        Inherits Var
        Public expression As String
        Public Sub New(ByVal Name_ As String, ByVal Expression_ As String)
            Me.name = Name_
            Me.expression = Expression_
        End Sub
    End Class
    <Serializable()> _
    Public Class InpSolverVariable
        Inherits Var
        Public inpID As Integer
        Public Sub New(ByVal Name_ As String, ByVal inpID_ As Integer)
            Me.name = Name_
            Me.inpID = inpID_
        End Sub
    End Class
    ''' <summary>
    ''' Evaluate reads tableProps in list order and assumes they are sorted by ascending iv1.
    ''' </summary>
    <Serializable()> _
    Public Class Table
        Inherits Var
        Public Enum TableListType
            GlobalModel
            CmpModel
            CmpPartTypeDef
        End Enum
        Public ivExpression As String
        Public tableProps As List(Of TableProp) = New List(Of TableProp)
        Public isStepFunction As Boolean
        Public description As String
        Public category As String
        ''' <summary>
        ''' Checks Name against every table in lstTbls ignoring case, fills this object, then
        ''' appends it; if any check throws, the table is not added.
        ''' </summary>
        Public Sub create_add_table(ByVal Name As String, ByVal IVstr As String, ByVal TPs As List(Of TableProp), ByVal StepFunction_ As String, ByVal lstTbls As List(Of Table), ByVal Description_ As String)
            Dim ix As Integer
            With lstTbls
                For ix = 0 To .Count - 1
                    If .Item(ix).name.ToLower = Name.ToLower Then
                        Throw New Exception("Name already exists")
                    End If
                Next
            End With
            create_table(Name, IVstr, TPs, StepFunction_, Description_)
            lstTbls.Add(Me)
        End Sub
        ''' <summary>
        ''' Same steps as create_add_table but always targets CMod.tables.
        ''' </summary>
        Public Sub create_model_table(ByVal Name As String, ByVal IVstr As String, ByVal TPs As List(Of TableProp), ByVal StepFunction_ As String, ByVal Description_ As String)
            Dim ix As Integer
            With CMod.tables
                For ix = 0 To .Count - 1
                    If .Item(ix).name.ToLower = Name.ToLower Then
                        Throw New Exception("Name already exists")
                    End If
                Next
                create_table(Name, IVstr, TPs, StepFunction_, Description_)
                CMod.tables.Add(Me)
            End With
        End Sub
        ''' <summary>
        ''' Same steps, targeting the tables of the given component model.
        ''' </summary>
        Public Sub create_component_table(ByVal Name As String, ByVal IVstr As String, ByVal TPs As List(Of TableProp), ByVal StepFunction_ As String, ByVal cmpMdl As GlbModel.Model, ByVal Description_ As String)
            Dim ix As Integer
            With cmpMdl.tables
                For ix = 0 To .Count - 1
                    If .Item(ix).name.ToLower = Name.ToLower Then
                        Throw New Exception("Name already exists")
                    End If
                Next
                create_table(Name, IVstr, TPs, StepFunction_, Description_)
                cmpMdl.tables.Add(Me)
            End With
        End Sub
        Private Sub create_table(ByVal Name As String, ByVal IVstr As String, ByVal TPs As List(Of TableProp), ByVal StepFunction_ As String, ByVal Description_ As String)
            If Name = "" Then Throw New Exception("Name is empty")
            If IVstr = "" Then Throw New Exception("IV Expression is invalid")
            ' StepFunction_ is a string converted implicitly to Boolean, so "True" or "False" work
            ' and unconvertible text is rethrown with its cause attached.
            Try : Me.isStepFunction = StepFunction_ : Catch ex As Exception : Throw New Exception("StepFunction is invalid", ex) : End Try

            Me.name = Name
            Me.ivExpression = IVstr
            Me.description = Description_
            ' The TableProp objects are added by reference, so later changes to them show in this
            ' table.
            For Each prop As TableProp In TPs
                Me.tableProps.Add(prop)
            Next
        End Sub
        ''' <summary>
        ''' Finds the table named Name in lstTables ignoring case and overwrites its fields in
        ''' place, whichever Table this is called on; the new name is checked for clashes only when
        ''' it differs from the old one by more than letter case.
        ''' </summary>
        Public Sub modify_table(ByVal Name As String, ByVal newName As String, ByVal IVstr As String, ByVal TPs As List(Of TableProp), ByVal StepFunction_ As String, ByVal lstTables As List(Of Table), ByVal Description_ As String)
            Dim ixV, ix As Integer
            Dim myTbl As Table

            If newName = "" Then Throw New Exception("Name is empty")
            If Not (Name.ToLower = newName.ToLower) Then
                With lstTables
                    For ix = 0 To .Count - 1
                        If .Item(ix).name.ToLower = newName.ToLower Then
                            Throw New Exception("Name already exists")
                        End If
                    Next
                End With
            End If

            If IVstr = "" Then Throw New Exception("IV Expression is invalid")

            ixV = 0
            ' Stops at the first match; reaching the last index without one throws, so myTbl below
            ' is the matched table.
            For ixV = 0 To lstTables.Count - 1
                If Name.ToLower = lstTables(ixV).name.ToLower Then Exit For
                If ixV = lstTables.Count - 1 Then Throw New Exception("Table not found") 'table was not found
            Next

            myTbl = lstTables(ixV)

            ' Unlike create_table, a bad StepFunction_ string raises the conversion error
            ' unwrapped here.
            myTbl.isStepFunction = StepFunction_
            myTbl.ivExpression = IVstr
            myTbl.description = Description_
            myTbl.name = newName
            ' Rows are replaced, not merged: the old list is emptied before the new TableProps are
            ' added.
            myTbl.tableProps.Clear()
            For Each prop As TableProp In TPs
                myTbl.tableProps.Add(prop)
            Next
        End Sub
        ''' <summary>
        ''' Removes the first table whose name matches ignoring case; scanning past the last entry
        ''' without a match throws, while an empty list returns without error.
        ''' </summary>
        Public Sub delete_table(ByVal Name As String, ByVal lstTables As List(Of Table))
            Dim ix As Integer
            With lstTables
                For ix = 0 To .Count - 1
                    If .Item(ix).name.ToLower = Name.ToLower Then
                        .Remove(.Item(ix))
                        Exit Sub
                    End If
                    If ix = .Count - 1 Then
                        Throw New Exception("Table does not exist")
                    End If
                Next
            End With
        End Sub
        Public Function IsMaterialTable() As Boolean
            ' A Nothing category gives False; otherwise any category starting with "material" in
            ' any letter case counts, e.g. "Materials-Steel".
            If Me.category IsNot Nothing AndAlso Me.category.ToLower.StartsWith("material") Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Returns the table value at iv as a string; an empty table gives an empty string.
        ''' </summary>
        Public Function Evaluate(ByVal iv As Single) As String
            Dim currVal As String = ""
            If tableProps.Count = 0 Then Return ""
            ' Step mode returns the value of the first row whose iv1 is above iv, else the last
            ' row: with rows (0,"a"), (10,"b"), (20,"c"), iv 5 gives "b", iv 10 gives "c" and iv
            ' 25 gives "c".
            If isStepFunction Then
                For Each prop As TableProp In Me.tableProps
                    If iv < prop.iv1 Then
                        Return prop.value
                    End If
                Next
                Return Me.tableProps(tableProps.Count - 1).value

            Else
                Dim prop As TableProp, prevProp As TableProp, y, y1, y2 As Single
                ' Below the first breakpoint the first value is held constant.
                If iv < Me.tableProps(0).iv1 Then
                    currVal = Me.tableProps(0).value
                    Return currVal
                Else
                    ' Each pass looks at the interval between rows index-1 and index; the first
                    ' interval whose upper bound is above iv decides the result.
                    For index As Integer = 1 To tableProps.Count - 1
                        prop = tableProps(index)
                        prevProp = tableProps(index - 1)

                        If iv < prop.iv1 Then
                            ' An iv exactly on a breakpoint skips the interval ending there and
                            ' lands here as the lower bound, returning that row's own value.
                            If iv = prevProp.iv1 Then
                                currVal = prevProp.value
                                Return currVal
                            Else
                                ' Interpolates between numeric neighbours: rows (0,"10") and
                                ' (10,"30") at iv 2.5 give ((10-2.5)*10 + (2.5-0)*30)/10 = 15,
                                ' converted implicitly to a string. Non-numeric neighbours fall
                                ' back to the lower row's value.
                                If IsNumber(prevProp.value) AndAlso IsNumber(prop.value) Then
                                    y1 = ConvertStringToSingle(prevProp.value)
                                    y2 = ConvertStringToSingle(prop.value)
                                    y = ((prop.iv1 - iv) * y1 + (iv - prevProp.iv1) * y2) / (prop.iv1 - prevProp.iv1)
                                    currVal = y
                                    Return currVal
                                Else
                                    currVal = prevProp.value
                                    Return currVal
                                End If
                            End If
                        End If
                    Next
                End If
                ' At or beyond the last breakpoint the last value is returned.
                Return tableProps(Me.tableProps.Count - 1).value
            End If
        End Function
    End Class
    <Serializable()> _
    Public Class TableProp
        Public iv1, iv2 As Single
        Public value As String
        Public Sub New()

        End Sub
    End Class
    <Serializable()> _
    Public Class LoadCase
        Public Const PARA_PRE As String = "$PARA"
        Public name As String
        ''' <summary>
        ''' One entry per expression in CMod.expressionInfos, in the same order, as kept by
        ''' AddLoadCase and AddExpression.
        ''' </summary>
        Public values As List(Of String) = New List(Of String)
        Public Sub New()

        End Sub
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class
    <Serializable()> _
    Public Class LoadCaseResult
        Public name As String
        Public values As List(Of String) = New List(Of String)
        Public result As GlbResults.Result
        Public Overrides Function ToString() As String
            Return name
        End Function
        Public Sub New()

        End Sub
    End Class
End Module
