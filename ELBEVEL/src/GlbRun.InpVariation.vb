' Collects the model's tables, solver and user properties, load-case expressions and sensor
' functions into keyed collections, evaluates their expressions part by part, and then expands
' every referenced table into concrete table instances. PrepareVariationVariables drives the whole
' pass. It fills the collections first, then evaluates solver properties, sensor functions and the
' time-step variable, and finally builds the table instances, which read each table's isReferenced
' flag and argsUsed sets. getSpropExpression is the read-back path once evaluation has run. The
' table-rename bookkeeping in the input object's dicTableNameLinks depends on GetTermsOfExpression
' splitting expressions into distinct terms in a stable order. A small message-with-part class and
' a helper that builds table-instance names sit alongside.
Partial Public Module GlbRun
    Partial Public Class clsInput
        Partial Public Class inpTableInst
            Inherits GlbVariation.Var
            ''' <summary>
            ''' Builds a dictionary name from the text after the last '#' in the table name,
            ''' prefixed with TBLPRE and followed by the arguments in square brackets. For example,
            ''' a table named "A#B#tab1" with args "5" gives TBLPRE &amp; "tab1[5]". A name without
            ''' '#' is used whole, because Split then returns a single element.
            ''' </summary>
            Public Shared Function getTableInstNameForDict(ByVal tbi As inpTableInst, ByVal args As String) As String
                Dim ret As String
                Dim tbl_ As String = tbi.tbl.Name
                Dim tbl2_ As String
                Dim delim(0) As Char
                delim(0) = "#"c
                Dim arrSplit() As String = tbl_.Split(delim)
                tbl2_ = arrSplit(arrSplit.Length - 1)
                ret = TBLPRE & tbl2_ & "[" & args & "]"
                Return ret
            End Function
        End Class
        ''' <summary>
        ''' Pairs a message with an optional part; ToString appends the part's name and key only
        ''' when a part was given.
        ''' </summary>
        Public Class PartMsg
            Public prt As GlbParts.Part
            Public msg As String
            Public Sub New(ByVal message_ As String, Optional ByVal part_ As GlbParts.Part = Nothing)
                prt = part_
                msg = message_
            End Sub
            Public Overrides Function ToString() As String
                If prt Is Nothing Then
                    Return msg
                Else
                    Return msg & " - " & GlbUtility.Util.getPartNameWKey(prt)
                End If
            End Function

        End Class
        Partial Public Class InpVariation

            Public inp As clsInput
            ''' <summary>
            ''' The outer key is the part's global key and the inner key is the solver property
            ''' name, matching the lookups in getSpropExpression and SetSolverPropExpressions.
            ''' </summary>
            Public solverPropExpressions As New Dictionary(Of String, Dictionary(Of String, InpVarSolverProp))
            Public tablesModel As New Dictionary(Of String, InpVarTable) 'key -> table inst name
            Public tablesCmpPrt As New Dictionary(Of String, List(Of InpVarTable)) 'key -> part key
            Public tablesRegPrt As New Dictionary(Of String, List(Of InpVarTable)) 'key -> part key
            Public userPropExpressions As New Dictionary(Of String, Dictionary(Of String, InpVarUserProp))
            Public globalExpressions As New Dictionary(Of String, InpVarGlbExp)
            Public inpVarTableInsts As New List(Of InpVarTableInst)
            Public solverVarsUsed As New Dictionary(Of String, InpVarSolverVar)
            Public sensorFunctions As New List(Of InpVarSensorFunction)
            ''' <summary>
            ''' Holds either the time-step variable expression or the fixed time step converted to
            ''' text; SetDTimeVariable stores its evaluated form in dTimeVariableEvaluated.
            ''' </summary>
            Public dTimeVariableOriginal As String
            Public dTimeVariableEvaluated As String
            Public Sub New(ByVal inp_ As clsInput)
                inp = inp_
            End Sub

            ''' <summary>
            ''' Flattens all table lists into one new list, in this order: complex-part tables, then
            ''' region-part tables, then model tables. Entries are not de-duplicated, and this order
            ''' is the order in which table instances get created.
            ''' </summary>
            Public Function getLstAllInpVarTables() As List(Of InpVarTable)
                Dim ret As New List(Of InpVarTable)
                For Each tbl In tablesCmpPrt
                    Dim lst = tbl.Value
                    For Each ivT In lst
                        ret.Add(ivT)
                    Next
                Next
                For Each tbl In tablesRegPrt
                    Dim lst = tbl.Value
                    For Each ivT In lst
                        ret.Add(ivT)
                    Next
                Next
                For Each ivT In tablesModel.Values
                    ret.Add(ivT)
                Next
                Return ret
            End Function
            ''' <summary>
            ''' Returns the final text for one solver property of a part. It is meant to be read
            ''' after SetSolverPropExpressions has filled expressionEvaluated and
            ''' isExpressionNumeric. A missing part key or property name is logged and yields "0"
            ''' rather than an exception.
            ''' </summary>
            Public Function getSpropExpression(ByVal prt As GlbParts.Part, ByVal spropName As String, Optional ByVal isOptionallyBlank As Boolean = False) As String
                Dim spropVar As InpVarSolverProp
                Try
                    spropVar = solverPropExpressions(prt.GlobalKey)(spropName)
                Catch ex As Exception
                    Util.PrintErr(ex, False, "Problem evaluating property < " & spropName & " > of part < " & prt.GlobalKey & " >" & vbCrLf)
                    Return "0"
                End Try
                ' An empty evaluation result is also flagged numeric during evaluation, so it is
                ' treated as blank here. It returns "" only when the caller allows a blank, and
                ' "0" otherwise.
                If spropVar.isExpressionNumeric Then
                    If spropVar.expressionEvaluated = "" Then
                        If isOptionallyBlank Then Return ""
                        Return "0"
                    End If
                    ' Numeric results are converted to SI at read time when the property has a
                    ' unit. Non-numeric results skip this step and return expressionInpFile when
                    ' it has text, otherwise the marker "F_UNDEFINED".
                    If spropVar.sprop.unitUsed IsNot Nothing Then
                        Dim si_val As String = Util.Get_SI_Value(spropVar.expressionEvaluated, spropVar.sprop.unitUsed)
                        Return si_val
                    Else
                        Return spropVar.expressionEvaluated
                    End If
                Else
                    If Not spropVar.expressionInpFile Is Nothing AndAlso spropVar.expressionInpFile <> "" Then
                        Return spropVar.expressionInpFile
                    End If
                    Return "F_UNDEFINED"
                End If
            End Function
            ''' <summary>
            ''' The order of steps matters. Table entries are created before any property
            ''' expressions, and all collections are filled before any evaluation runs. Table
            ''' instances are built last, once every expression has been evaluated.
            ''' </summary>
            Public Sub PrepareVariationVariables(ByVal lc As GlbVariation.LoadCase)
                '1 fill collection of table instantiations (from tables)                                        
                '2 fill collection of solverprop variables and expressions (from solverprops)                   
                '3 fill collection of userprop variables and expressions (from userprops)                       
                '4 fill collection of solver variables used (Solver Vars in solver/user props and tables        
                '5 fill collection of sensor functions                                                          
                Dim allLoadcaseExp As List(Of GlbVariation.Expression)
                ' With no load case, every model expression is used; otherwise only the
                ' expressions of that load case are used.
                If lc Is Nothing Then
                    allLoadcaseExp = GlbMain.CMod.getExpressions
                Else
                    allLoadcaseExp = GlbMain.CMod.getLCExpressions(lc)
                End If
                ' Tables come from three sources, each tagged with its own list type: the global
                ' model with no owning part, the model behind each complex part, and the type
                ' definition of each deep part.
                For Each tblGlb In GlbMain.CMod.tables
                    CreateOrModifyIVTable(tblGlb, GlbVariation.Table.TableListType.GlobalModel, Nothing)
                Next
                Dim parts As List(Of GlbParts.Part) = GlbMain.CMod.getComplexParts
                For Each cmpPrt In parts
                    Dim cmpM As GlbModel.Model = CType(cmpPrt.partTypeLink, GlbModel.Model)
                    For Each tblCmpMdl In cmpM.tables
                        CreateOrModifyIVTable(tblCmpMdl, GlbVariation.Table.TableListType.CmpModel, cmpPrt)
                    Next
                Next
                ' This one deep-part list is reused below for the solver-property and
                ' user-property passes.
                Dim deepP As List(Of GlbParts.Part) = GlbMain.CMod.getDeepParts(True)
                For Each lP In deepP
                    For Each tblPrtDef In lP.DP_Type.tables
                        CreateOrModifyIVTable(tblPrtDef, GlbVariation.Table.TableListType.CmpPartTypeDef, lP)
                    Next
                Next

                'SOLVERPROPERTY EXPRESSIONS AND VARIABLES
                For Each lP In deepP
                    ' Fluid, SetPressureRef, FlowPort and LinkToExternalNode parts get no
                    ' solver-property expressions. ThermalPort skips name, color and description.
                    ' Every other type skips only name and External_Element_ID, compared
                    ' case-insensitively.
                    Select Case lP.pType
                        Case GlbParts.PartTypeEnum.Fluid, GlbParts.PartTypeEnum.SetPressureRef, GlbParts.PartTypeEnum.FlowPort, GlbParts.PartTypeEnum.LinkToExternalNode
                        Case GlbParts.PartTypeEnum.ThermalPort
                            For Each spD In lP.DP_Type.solverProps
                                Select Case spD.name.ToLower
                                    Case "name", "color", "description"
                                    Case Else
                                        CreateSolverPropExp(spD, lP)
                                End Select
                            Next
                        Case Else
                            For Each spD In lP.DP_Type.solverProps
                                If spD.name.ToLower <> "name" AndAlso spD.name.ToLower <> "External_Element_ID".ToLower Then
                                    CreateSolverPropExp(spD, lP)
                                End If
                            Next
                    End Select

                Next

                'USERPROPERTY EXPRESSIONS AND VARIABLES
                For Each lP In deepP
                    ' User properties follow a similar filter. FlowPort gets none, ThermalPort
                    ' skips name, color and description, and all other types skip only name.
                    Select Case lP.pType
                        Case GlbParts.PartTypeEnum.FlowPort
                        Case GlbParts.PartTypeEnum.ThermalPort
                            For Each up In lP.userProps
                                Select Case up.name.ToLower
                                    Case "name", "color", "description"
                                    Case Else
                                        CreateUserPropExp(up, lP)
                                End Select
                            Next
                        Case Else
                            For Each up In lP.userProps
                                If up.name.ToLower <> "name" Then
                                    CreateUserPropExp(up, lP)
                                End If
                            Next
                    End Select
                Next

                For Each loadcaseExp In allLoadcaseExp
                    CreateGlbExpression(loadcaseExp)
                Next
                ' Excluded sensors are skipped. Model-level sensors get an empty part key, and
                ' sensors inside complex-part models get that complex part's global key.
                For Each sensor In GlbMain.CMod.sensorFunctions
                    If sensor.isExcluded Then Continue For
                    CreateInpSensorFunction(sensor, "")
                Next
                parts = GlbMain.CMod.getComplexParts
                For Each cmpMPrt In parts
                    Dim cmpKey As String = cmpMPrt.GlobalKey
                    Dim cmpM As GlbModel.Model = CType(cmpMPrt.partTypeLink, GlbModel.Model)
                    For Each sensor In cmpM.sensorFunctions
                        If sensor.isExcluded Then Continue For
                        CreateInpSensorFunction(sensor, cmpKey)
                    Next
                Next

                ' When a time-step variable is set, its expression text is kept. Otherwise the
                ' fixed numeric time step is stored as a string, so SetDTimeVariable handles both
                ' cases the same way.
                If GlbMain.CMod.modelVariables.TimeStepSetVariable Then
                    dTimeVariableOriginal = GlbMain.CMod.modelVariables.TimeStepVariable
                Else
                    dTimeVariableOriginal = CStr(GlbMain.CMod.modelVariables.TimeStep)
                End If
                ' Evaluation order: solver properties, then sensor functions, then the time step,
                ' then table instances.
                Util.DoCmd("Creating Input File...Evaluating Solver Properties and Setting Variation Information.", False)
                SetSolverPropExpressions()
                SetSensorFuncExpressions()
                SetDTimeVariable()
                Util.DoCmd("Creating Input File...Setting Table/Function Information", False)
                CreateInpVarTableInstsFromTableData_BETA()
            End Sub



            ''' <summary>
            ''' Pairs terms of the original and new expressions by their position in the two term
            ''' lists. Whenever a new term starting with TBLPRE differs from the original term at
            ''' the same index, the original is recorded under the new name. For example, original
            ''' terms {A, B} and new terms {A, T} with T prefixed give dicTableNameLinks(T) = {B}.
            ''' The pairing relies on both expressions producing their distinct terms in the same
            ''' order.
            ''' </summary>
            Public Sub SetChangedNamesOfTablesInExpression(ByVal origExp As String, ByVal newExp As String)
                If origExp <> newExp Then
                    Dim arrOrgExp As List(Of String) = GetTermsOfExpression(origExp)
                    Dim arrNewExp As List(Of String) = GetTermsOfExpression(newExp)
                    For n = 0 To arrNewExp.Count - 1
                        Dim nT As String = arrNewExp(n)
                        If nT.StartsWith(TBLPRE) Then
                            Dim oT As String = arrOrgExp(n)
                            If oT = nT Then Continue For
                            ' The first rename creates the list, and later renames append to it;
                            ' the same original name can be appended more than once.
                            If Not inp.dicTableNameLinks.ContainsKey(nT) Then
                                Dim lst As New List(Of String)
                                lst.Add(oT)
                                inp.dicTableNameLinks.Add(nT, lst)
                            Else
                                Dim lst As List(Of String) = inp.dicTableNameLinks(nT)
                                lst.Add(oT)
                            End If
                        End If
                    Next
                End If
            End Sub

            ''' <summary>
            ''' Evaluates every collected solver property part by part. A part with both a parent
            ''' model and a parent part is treated as nested (isMEreferred). PreGetEvaluatedValueInp
            ''' runs once per part before any of its properties is evaluated.
            ''' </summary>
            Public Sub SetSolverPropExpressions()

                For Each slvPrtSP In solverPropExpressions
                    Dim slvPrtKey As String = slvPrtSP.Key
                    Dim prt As GlbParts.Part = GlbMain.CMod.getPartWGlobalKey(slvPrtKey)
                    Dim isMEreferred As Boolean = False
                    If prt.ParentModel IsNot Nothing AndAlso prt.parentPart IsNot Nothing Then
                        isMEreferred = True
                    End If
                    inp.PreGetEvaluatedValueInp(prt)
                    Dim slvPrtPropExp As Dictionary(Of String, InpVarSolverProp) = slvPrtSP.Value
                    For Each spExp In slvPrtPropExp
                        Dim spName As String = spExp.Key
                        Dim ispVar As InpVarSolverProp = spExp.Value
                        ' The property being evaluated is placed on the shared Util instance
                        ' before EvaluateExpression is called for it.
                        Util.Inst().m_Sprop = ispVar.sprop
                        ispVar.expressionEvaluated = Util.EvaluateExpression(ispVar.sprop.expression, prt, True, New List(Of String))
                        ' An empty result counts as numeric, which is why getSpropExpression turns
                        ' blanks into "" or "0".
                        If ispVar.expressionEvaluated = "" OrElse Util.IsNumber(ispVar.expressionEvaluated) Then
                            ispVar.isExpressionNumeric = True
                        Else
                            'replaced parent key with me if Model
                            If isMEreferred Then
                                Dim parKey = prt.parentPart.GlobalKey
                                Util.ReplaceSlvVarKeywGlbKey(ispVar.expressionEvaluated, parKey, "")
                            End If
                            ' sNExp has the IME token replaced by the part's global key, while
                            ' nExp keeps the text from before that replacement. Comparing nExp
                            ' with the final expression therefore catches table terms renamed by
                            ' the IME substitution or the unit conversion.
                            Dim sNExp As String = ispVar.expressionEvaluated.Replace(IME, prt.GlobalKey)
                            Dim nExp As String = ispVar.expressionEvaluated
                            If ispVar.sprop.unitUsed IsNot Nothing Then
                                ispVar.expressionEvaluated = Util.Get_SI_Value(sNExp, ispVar.sprop.unitUsed)
                            Else
                                ispVar.expressionEvaluated = sNExp
                            End If
                            SetChangedNamesOfTablesInExpression(nExp, ispVar.expressionEvaluated)
                            Dim oldexpression As String = ispVar.sprop.expression
                            ' References are recorded from the property's original, unevaluated
                            ' expression, using the nested flag and the part context.
                            SetReferencesInString(oldexpression, prt, isMEreferred, True, New List(Of String))

                        End If
                    Next

                Next
            End Sub
            ''' <summary>
            ''' Same flow as the solver-property pass, but the part may be Nothing for a model-level
            ''' sensor. isPart comes from the sensor's isFromInPart flag and stays False when there
            ''' is no part. The expression evaluated is expressionWslvVarsUpdated, not the raw
            ''' sensor expression.
            ''' </summary>
            Public Sub SetSensorFuncExpressions()
                For Each sFunc As InpVarSensorFunction In sensorFunctions
                    Dim prt As GlbParts.Part = sFunc.prt
                    Dim isPart As Boolean = False
                    Dim isMEreferred As Boolean = False
                    If prt IsNot Nothing Then
                        If prt.ParentModel IsNot Nothing AndAlso prt.parentPart IsNot Nothing Then
                            isMEreferred = True
                        End If
                        inp.PreGetEvaluatedValueInp(prt)
                        If sFunc.sensFunc.isFromInPart Then
                            isPart = True
                        Else
                            isPart = False
                        End If
                    End If
                    sFunc.expressionEvaluated = Util.EvaluateExpression(sFunc.expressionWslvVarsUpdated, prt, isPart, New List(Of String))
                    If Util.IsNumber(sFunc.expressionEvaluated) Then
                        sFunc.isExpressionNumeric = True
                    Else
                        ' isMEreferred can only be True when prt is not Nothing, so reading
                        ' prt.parentPart here is guarded. Unlike solver properties, there is no
                        ' unit conversion and no table-rename tracking in this pass.
                        If isMEreferred Then
                            Dim parKey = prt.parentPart.GlobalKey
                            Util.ReplaceSlvVarKeywGlbKey(sFunc.expressionEvaluated, parKey, "")
                        End If
                        Dim sEvaluated As String = sFunc.expressionEvaluated
                        If prt IsNot Nothing Then sEvaluated = sEvaluated.Replace(IME, prt.GlobalKey)
                        sFunc.expressionEvaluated = sEvaluated
                        Dim oldexpression = sFunc.sensFunc.expression
                        SetReferencesInString(oldexpression, prt, isMEreferred, isPart, New List(Of String))
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Evaluates the time-step text against the model's first part, or against Nothing when
            ''' the model has no parts, with isPart False. Unlike the other passes, references are
            ''' recorded from the evaluated string, not from the original.
            ''' </summary>
            Public Sub SetDTimeVariable()
                dTimeVariableEvaluated = dTimeVariableOriginal
                Dim prt As GlbParts.Part = Nothing
                If GlbMain.CMod.parts.Count > 0 Then prt = GlbMain.CMod.parts(0)
                dTimeVariableEvaluated = Util.EvaluateExpression(dTimeVariableOriginal, prt, False, New List(Of String))
                If Util.IsNumber(dTimeVariableEvaluated) Then
                Else
                    SetReferencesInString(dTimeVariableEvaluated, prt, False, False, New List(Of String))
                End If
            End Sub

            ''' <summary>
            ''' Only referenced tables produce instances. A ME-referred table gets one instance per
            ''' table name and argument. A parent-referred table gets one instance per distinct
            ''' parent key of its arguments. Otherwise the argument flags choose between
            ''' per-argument, per-distinct-parent, or per-argument-parent instances.
            ''' </summary>
            Public Sub CreateInpVarTableInstsFromTableData_BETA()
                Dim ivTs As List(Of InpVarTable) = getLstAllInpVarTables()
                For Each ivT In ivTs
                    If Not ivT.isReferenced Then Continue For
                    If ivT.isMEReferred Then
                        For Each args In ivT.argsUsed
                            Dim tbl As String = args.Key
                            Dim argLst = args.Value
                            For Each arg In argLst
                                CreateTableInst(ivT, tbl, arg)
                            Next
                        Next
                    ElseIf ivT.isParentReferred Then
                        For Each args In ivT.argsUsed
                            Dim tblOrg As String = args.Key
                            Dim argLst = args.Value
                            ' The parent de-duplication list is reset for each table-name entry,
                            ' so the same parent can still appear under different table names.
                            Dim parentsdone As New List(Of String)
                            For Each arg In argLst
                                Dim argPrtKey As String = Util.GetParentKeyFromKey(arg)
                                If parentsdone.Contains(argPrtKey) Then Continue For
                                parentsdone.Add(argPrtKey)
                                Dim tblNewnONstc_ As String = tblOrg
                                ' When the arguments are also parent-referred, the parent key is
                                ' substituted into the table name before the instance is created.
                                If ivT.isArgsParentReferred Then
                                    tblNewnONstc_ = tblOrg
                                    Util.ReplaceSlvVarKeywGlbKey(tblNewnONstc_, argPrtKey, "")
                                End If
                                CreateTableInst(ivT, tblNewnONstc_, argPrtKey)
                            Next
                        Next
                    Else
                        For Each args In ivT.argsUsed
                            Dim tblOrg As String = args.Key
                            If ivT.isArgsMEReferred Then
                                Dim argLst = args.Value
                                For Each arg In argLst
                                    CreateTableInst(ivT, tblOrg, arg)
                                Next
                            ElseIf ivT.isArgsParentReferred Then
                                Dim argLst = args.Value
                                Dim parentsdone As New List(Of String)
                                For Each arg In argLst
                                    Dim argPrtKey As String = Util.GetParentKeyFromKey(arg)
                                    ' An argument with no parent key is grouped under "0", and the
                                    ' table name is not rewritten for that group.
                                    If argPrtKey = "" Then
                                        argPrtKey = "0"
                                    End If
                                    If parentsdone.Contains(argPrtKey) Then Continue For
                                    parentsdone.Add(argPrtKey)
                                    Dim tblNew As String = tblOrg
                                    If argPrtKey <> "0" Then
                                        Util.ReplaceSlvVarKeywGlbKey(tblNew, argPrtKey, "")
                                    End If
                                    CreateTableInst(ivT, tblNew, argPrtKey)
                                Next
                            Else
                                ' This fallback does not de-duplicate, so CreateTableInst is
                                ' called once per argument even when several arguments share a
                                ' parent key.
                                Dim argLst = args.Value
                                For Each arg In argLst
                                    Dim argPrtKey As String = Util.GetParentKeyFromKey(arg)
                                    If argPrtKey = "" Then
                                        argPrtKey = "0"
                                    End If
                                    CreateTableInst(ivT, tblOrg, argPrtKey)
                                Next
                            End If
                        Next
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Splits an expression into its distinct operand terms, in order of first appearance,
            ''' by cutting at the operators in allop. Text inside square brackets is never split.
            ''' For example, "a*T[x+1]-2.0E+5" gives "a", "T[x+1]" and "2.0E+5". Spaces are not
            ''' delimiters and stay inside terms.
            ''' </summary>
            Public Function GetTermsOfExpression(ByVal exp As String) As List(Of String)
                Dim ret As New List(Of String)
                Dim isDelim As Boolean
                Dim s As Integer
                Dim allop As String = "+-/\*()^,<>=%"
                s = 0
                isDelim = True
                Dim numBrackets As Integer = 0
                For n = 0 To exp.Length - 1
                    Dim c As Char = exp.Chars(n)
                    ' The bracket depth is updated before the depth check, so '[' and ']'
                    ' themselves never act as delimiters. While the depth is not zero, no position
                    ' starts or ends a term.
                    If CStr(c) = "]" Then
                        numBrackets -= 1
                    ElseIf CStr(c) = "[" Then
                        numBrackets += 1
                    End If
                    If numBrackets = 0 Then
                        Dim cDelim As Boolean = False
                        If CStr(c) = "-" OrElse CStr(c) = "+" Then
                            cDelim = True
                            ' A '+' or '-' at the first or last position always splits. Elsewhere
                            ' it is kept inside the term only when the single preceding character
                            ' is e or E and the next character is a digit, which keeps exponents
                            ' such as "1e-3" whole.
                            If n <> 0 AndAlso n <> exp.Length - 1 Then 'a+ or a+b
                                Dim cPrio As Char = exp.Chars(n - 1)
                                Dim cNext As Char
                                cNext = exp.Chars(n + 1)
                                If CStr(cPrio) = "e" OrElse CStr(cPrio) = "E" Then
                                    If Char.IsDigit(cNext) Then
                                        cDelim = False
                                    End If
                                End If
                            End If
                        ElseIf allop.Contains(CStr(c)) Then
                            cDelim = True
                        End If
                        If cDelim Then
                            If Not isDelim Then
                                Dim newterm As String = exp.Substring(s, n - s)
                                ' Repeated terms are dropped, so positions in the result count
                                ' distinct terms; this is the indexing
                                ' SetChangedNamesOfTablesInExpression pairs on.
                                If Not ret.Contains(newterm) Then ret.Add(newterm)
                            End If
                            isDelim = True
                        ElseIf isDelim Then
                            s = n
                            isDelim = False
                        End If
                    End If
                Next
                'add the last term to ret
                If Not isDelim Then
                    ' A term still open at the end of the string is added here, because no
                    ' trailing delimiter closed it.
                    Dim newterm As String = exp.Substring(s, exp.Length - s)
                    If Not ret.Contains(newterm) Then ret.Add(newterm)
                End If
                Return ret
            End Function
        End Class
    End Class
End Module
