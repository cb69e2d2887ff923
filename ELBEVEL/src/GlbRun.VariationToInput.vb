' Turns the intermediate variation data held in inpVar into the final solver input collections of
' clsInput. SetInpVariationVariables is the entry point. It resolves solver variables to part
' indexes and keeps the referenced global expressions. It then calls
' CreateInpTblDefAndInstFromIntermediateInpTbls to build table definitions and instances, rewrites
' expressions to use table instance solver names, and wraps them in numbered dynamic solver
' expressions and sensor functions. Table instances must exist before any expression is rewritten,
' because the rewriting and the IVinstName links depend on their SolverName values. Problems go to
' lstWarns or lstErrors and the run continues.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.UI.WebControls

Partial Public Module GlbRun

#Region "clsInput"
    Partial Public Class clsInput
        ''' <summary>
        ''' Matched with String.Contains against part-less solver variable expressions, so any
        ''' expression that contains this text, not only an exact match, is accepted as a time
        ''' variable.
        ''' </summary>
        Public Const ITIME As String = "TIME" 'solver variable for time
        ''' <summary>
        ''' Checked only when the TIME test fails, with the same substring matching.
        ''' </summary>
        Public Const IITER As String = "ITER" 'solver variable for iteration number

        ''' <summary>
        ''' Intermediate variation data read by both methods below; it must be filled before
        ''' SetInpVariationVariables runs, and its table instances get their IVinstName written back
        ''' from here.
        ''' </summary>
        Public inpVar As InpVariation

        'variation related... 

#Region "warnsErrors"
#End Region
        ''' <summary>
        ''' Builds solver table definitions and instances for every referenced unique table,
        ''' choosing one of three layouts from the table's reference flags; unreferenced tables
        ''' produce nothing. Each created instance's SolverName is copied into the intermediate
        ''' instance's IVinstName so later expression rewriting can use it.
        ''' </summary>
        Public Sub CreateInpTblDefAndInstFromIntermediateInpTbls()
            Dim lsti As List(Of InpVariation.InpVarTable) = inpVar.getLstAllInpVarTables() 'contains all the unique tables
            Dim prtList As List(Of String)
            Dim solverTbl As inpTableDef
            Dim newTbl As inpTableInst
            Dim argtblprt As GlbParts.Part 'the part of the arg table if the parent of the table is
            'used as an arg table
            For Each t As InpVariation.InpVarTable In lsti
                If t.isReferenced Then
                    ' Argument-table case: one definition per distinct part key found across all
                    ' instances, and for each key one instance per intermediate instance, so 2
                    ' keys and 3 instances give 2 definitions and 6 instances. Each key pass
                    ' overwrites IVinstName, so every intermediate instance ends up with the name
                    ' from the last key processed.
                    If t.isMEReferred = True Then 'if the MER is referred as a table generation agument.. then need to create 
                        'separate insts for each argument... 
                        prtList = New List(Of String) 'if multiple argument tables generating from same part... need to check
                        For Each ivarinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                            For Each s As String In ivarinst.prtGlbKeys
                                If prtList.Contains(s) = False Then
                                    Dim targtbPart As GlbParts.Part = Nothing
                                    ' Key "0" means no part, so the definition is built with a
                                    ' Nothing part.
                                    If s <> "0" Then
                                        targtbPart = CMod.getPartWGlobalKey(s)
                                    End If
                                    solverTbl = New inpTableDef(t.tbl, t.tblType, targtbPart, False, "0", t.evalTProps, False)
                                    AddTableDefToCollection(solverTbl)
                                    For Each invinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                        newTbl = New inpTableInst(solverTbl, invinst.argsStr, IDtblInst + 1, s)
                                        ' When the argument's parent is referred, the parent key
                                        ' of s is also attached to the instance, skipped if it is
                                        ' empty or already listed.
                                        If t.isArgsParentReferred = True Then
                                            Dim ppglbkey As String = Util.GetParentKeyFromKey(s)
                                            If (ppglbkey <> "") Then
                                                If Not newTbl.prtGlbKeys.Contains(ppglbkey) Then
                                                    newTbl.prtGlbKeys.Add(ppglbkey)
                                                End If
                                            End If
                                        End If
                                        AddFinalTableInstToTableInstances(newTbl)
                                        invinst.IVinstName = newTbl.SolverName
                                    Next
                                    prtList.Add(s)
                                End If
                            Next
                        Next
                    ElseIf t.isParentReferred = True Then
                        ' Parent-referred case: the same per-key expansion as above, but the dedup
                        ' key is the resolved part's GlobalKey or "0", the definition gets True as
                        ' its last flag, and no parent keys are added.
                        prtList = New List(Of String)
                        For Each ivarinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                            For Each s As String In ivarinst.prtGlbKeys
                                argtblprt = Nothing
                                Dim prt As GlbParts.Part = Nothing
                                Dim ps As String = "0"
                                If s <> "0" Then
                                    argtblprt = CMod.getPartWGlobalKey(s)
                                    prt = argtblprt
                                    ps = argtblprt.GlobalKey
                                End If
                                If prtList.Contains(ps) = False Then
                                    solverTbl = New inpTableDef(t.tbl, t.tblType, prt, False, "0", t.evalTProps, True)
                                    AddTableDefToCollection(solverTbl)
                                    For Each invinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                        newTbl = New inpTableInst(solverTbl, invinst.argsStr, IDtblInst + 1, ps)
                                        AddFinalTableInstToTableInstances(newTbl)
                                        invinst.IVinstName = newTbl.SolverName
                                    Next
                                    prtList.Add(ps)
                                End If
                            Next
                        Next
                    Else 'not argument table referred.. and not parent referred.. single part... 
                        prtList = New List(Of String)
                        ' Single-definition case: the whole table gets one definition, owned by
                        ' one part key.
                        Dim tabPartGK As String = "0" 'solverprop insts for a solver table variable will have only one part... Always their owner part
                        Dim targtbPart As GlbParts.Part = Nothing 'the part of the arg table if the parent of the table is
                        Dim prt As GlbParts.Part = Nothing
                        ' tabPartGK becomes the first non-"0" prtGlbKey among the instances; with
                        ' keys "0", "A", "B" it is "A". If every key is "0", or there are no
                        ' instances, it stays "0" and prt stays Nothing.
                        If t.ivInsts.Count > 0 Then
                            For Each svartblInst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                tabPartGK = svartblInst.prtGlbKey
                                If tabPartGK <> "0" Then
                                    targtbPart = CMod.getPartWGlobalKey(tabPartGK)
                                    prt = targtbPart
                                    Exit For
                                End If
                            Next
                        End If

                        ' The only definition for this table; every instance created in the
                        ' branches below shares it.
                        solverTbl = New inpTableDef(t.tbl, t.tblType, prt, False, tabPartGK, t.evalTProps, True)
                        AddTableDefToCollection(solverTbl) 'its been added for single part
                        ' Each distinct argument part key still gets a full set of instances on
                        ' the shared definition, and IVinstName again keeps the name from the last
                        ' key.
                        If t.isArgsMEReferred = True Then
                            For Each invinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                For Each s As String In invinst.prtGlbKeys
                                    If Not prtList.Contains(s) Then
                                        Dim argtblprt2 As GlbParts.Part = Nothing
                                        If s <> "0" Then
                                            argtblprt2 = CMod.getPartWGlobalKey(s)
                                        End If
                                        For Each solverVarInst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                            newTbl = New inpTableInst(solverTbl, solverVarInst.argsStr, IDtblInst + 1, s)
                                            AddFinalTableInstToTableInstances(newTbl)
                                            solverVarInst.IVinstName = newTbl.SolverName
                                        Next
                                        prtList.Add(s)
                                    End If
                                Next
                            Next
                        ElseIf t.isArgsParentReferred Then 'if the arg tables parent is agument
                            ' One instance per intermediate instance, owned by tabPartGK. Each of
                            ' its part keys not yet listed is appended, and that key's non-empty
                            ' parent key is added first if absent. Keys already on the instance
                            ' are skipped entirely, parent included.
                            For Each invinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                newTbl = New inpTableInst(solverTbl, invinst.argsStr, IDtblInst + 1, tabPartGK)
                                For Each s As String In invinst.prtGlbKeys
                                    If newTbl.prtGlbKeys.Contains(s) = False Then
                                        Dim ppglbkey As String = Util.GetParentKeyFromKey(s)
                                        If (ppglbkey <> "") Then
                                            If Not newTbl.prtGlbKeys.Contains(ppglbkey) Then
                                                newTbl.prtGlbKeys.Add(ppglbkey)
                                            End If
                                        End If
                                        newTbl.prtGlbKeys.Add(s)
                                    End If
                                Next
                                AddFinalTableInstToTableInstances(newTbl)
                                invinst.IVinstName = newTbl.SolverName
                            Next
                        Else
                            ' Same appending of part keys and their parent keys as the branch
                            ' above, for tables with no argument references.
                            For Each invinst As InpVariation.InpVarTableInst In t.ivInsts.Values
                                newTbl = New inpTableInst(solverTbl, invinst.argsStr, IDtblInst + 1, tabPartGK)
                                For Each s As String In invinst.prtGlbKeys
                                    If newTbl.prtGlbKeys.Contains(s) = False Then
                                        Dim ppglbkey As String = Util.GetParentKeyFromKey(s)
                                        If (ppglbkey <> "") Then
                                            If Not newTbl.prtGlbKeys.Contains(ppglbkey) Then
                                                newTbl.prtGlbKeys.Add(ppglbkey)
                                            End If
                                        End If
                                        newTbl.prtGlbKeys.Add(s)
                                    End If
                                Next
                                AddFinalTableInstToTableInstances(newTbl)
                                invinst.IVinstName = newTbl.SolverName
                            Next
                        End If

                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Order matters here: solver variables and global expressions first, then table
        ''' definitions and instances, then argument replacement, and only then the rewriting of
        ''' expressions that refer to table instance solver names.
        ''' </summary>
        Public Sub SetInpVariationVariables()
            For Each v As InpVariation.InpVarSolverVar In inpVar.solverVarsUsed.Values
                ' Part-less variables are accepted only as TIME or ITER expressions, stored under
                ' their expression with index 0; anything else is logged as a warning and skipped.
                If v.prt Is Nothing Then 'if the part is not defined... then it is the part name
                    'need to handle the time and ITER case here... the prt for time and iter will not be defined... 
                    'if the expression explicitly has TIME or ITER, get it only the expression
                    If v.expression.Contains(ITIME) Then
                        Dim exp As New InpSolverVariable(v.expression, 0)
                        dicSolverVariables.Add(v.expression, exp)
                        Continue For
                    ElseIf v.expression.Contains(IITER) Then
                        Dim exp As New InpSolverVariable(v.expression, 0)
                        dicSolverVariables.Add(v.expression, exp)
                        Continue For
                    Else
                        lstWarns.Add(New PartMsg("Unable to reference solver variable < " & v.expression & " >. Please make sure the part exists and is a valid part for accessing a solver variable.", Nothing))
                        Continue For
                    End If
                Else 'its not the TIME variable... it can be a part's variable or a part name
                    ' Pindex is the 1-based position within the part's own type list, so the third
                    ' flow bar gets 3 and the first capacitance gets 1; indexes count per type,
                    ' not across all parts.
                    If isMdlPartInInpDictionary(v.prt) Then 'if its defined...
                        Dim part As inpPart = getMdlPartFromDictionary(v.prt)
                        Dim Pindex As Integer = 0
                        Dim err As Boolean = False
                        If TypeOf part Is inpFlowBar Then
                            Pindex = lstFlowBars.IndexOf(CType(part, inpFlowBar)) + 1
                        ElseIf TypeOf part Is inpCapacitance Then
                            Pindex = lstCaps.IndexOf(CType(part, inpCapacitance)) + 1
                        ElseIf TypeOf part Is inpEP Then
                            Pindex = lstEPs.IndexOf(CType(part, inpEP)) + 1
                        Else
                            ' Any other part type is logged as an error rather than a warning, and
                            ' no solver variable is stored for it.
                            lstErrors.Add(New PartMsg("Invalid Part referenced by solver variable < " & v.expression & " >", v.prt))
                            err = True
                        End If
                        If err = False Then
                            Dim exp As New InpSolverVariable(v.expression, Pindex)
                            dicSolverVariables.Add(v.expression, exp)
                        End If
                    Else
                        ' A part that is not in the input dictionary gives only a warning, with
                        ' the part attached to the message.
                        lstWarns.Add(New PartMsg("Unable to reference solver variable < " & v.expression & " >. Please make sure the part exists and is a valid part for accessing a solver variable.", v.prt))
                    End If
                End If
            Next
            'create the global expressions that are referenced
            For Each g As InpVariation.InpVarGlbExp In inpVar.globalExpressions.Values
                ' Only global expressions flagged as referenced reach lstGlobalExpressions.
                If g.isReferenced Then
                    Dim exp As New Expression(g.name, g.expression, g.expType)
                    lstGlobalExpressions.Add(exp)
                End If
            Next
            'now for all the tables that has to go as an input.. create the inptable defs 
            'and instances... ok.. 
            CreateInpTblDefAndInstFromIntermediateInpTbls()
            ' Called only after every table instance has been created, since it replaces instance
            ' arguments with table solver names.
            ReplaceArgsOfFinalTableInstsWTblSolverNames()
            'start with solver expressions...
            DynaSolverExpression.setIntID(1)
            'check if the expression is a number, if not create an dynasolverexpression for it... 
            For Each prtexp As KeyValuePair(Of String, Dictionary(Of String, InpVariation.InpVarSolverProp)) In inpVar.solverPropExpressions 'iterating part-wise
                ' setIntID(1) above restarts the numbering of dynamic solver expressions for this
                ' build. Props are grouped by part global key: the part looked up from that key
                ' goes to the dynamic expression, while vopr.prt is used for the name replacement.
                Dim prtstr As String = prtexp.Key
                Dim prt As GlbParts.Part = CMod.getPartWGlobalKey(prtstr)
                Dim vdict As Dictionary(Of String, InpVariation.InpVarSolverProp) = prtexp.Value
                For Each vopr As InpVariation.InpVarSolverProp In vdict.Values
                    ' Numeric expressions are skipped and get no expressionInpFile here.
                    If vopr.isExpressionNumeric = False Then
                        'set expression evaluated of the exp solv var 
                        If vopr.expressionEvaluated Is Nothing OrElse vopr.expressionEvaluated = "" Then
                            vopr.expressionEvaluated = "0"
                        End If
                        Dim expwslvname As String = vopr.expressionEvaluated

                        ReplaceWithTableInstsSolverName(expwslvname, True, vopr.prt)

                        ' The text passed on is expwslvname after ReplaceWithTableInstsSolverName
                        ' has been called on it, and reuse in CreateDynaSolverExp is decided by
                        ' comparing that text exactly.
                        CreateDynaSolverExp(expwslvname, prt, vopr)
                    End If
                Next
            Next
            'next do it for the sensor functions for parts... every sensor function should have an dynamictable instace, right? every sensor function is an output value, right? as the calculate every time step.. 

            DynaSensorFunction.setIntID(1)
            ' Numbering restarts at 1 for sensor functions too. Unlike solver expressions, each
            ' sensor function gets its own DynaSensorFunction even when its text matches another
            ' one.
            For Each sf As InpVariation.InpVarSensorFunction In inpVar.sensorFunctions
                If sf.expressionEvaluated Is Nothing OrElse sf.expressionEvaluated = "" Then
                    sf.expressionEvaluated = "0"
                End If
                Dim expwslvname As String = sf.expressionEvaluated
                ' The replacement flag is True only when the sensor function has a part and its
                ' sensFunc is marked as coming from a part; otherwise it is False.
                Dim chktablemultcomp As Boolean = False
                If sf.prt IsNot Nothing AndAlso sf.sensFunc.isFromInPart Then
                    chktablemultcomp = True
                End If
                'replace solvers with inpvarins names
                ReplaceWithTableInstsSolverName(expwslvname, chktablemultcomp, sf.prt)
                CreateDynaSensorFunction(expwslvname, sf.prt, sf)
            Next
            ' The time step expression is rewritten only when it is not a plain number, with no
            ' part and the flag set to False.
            If Util.IsNumber(inpVar.dTimeVariableEvaluated) = False Then
                ReplaceWithTableInstsSolverName(inpVar.dTimeVariableEvaluated, False, Nothing)
            End If
            ' Table property values are rewritten last, so definitions created earlier in this
            ' method are included; each value uses its own definition's part.
            For Each t As inpTableDef In lstTableDefs
                For Each tp As TableProp In t.tblProps
                    ReplaceWithTableInstsSolverName(tp.value, True, t.prt)
                Next
            Next
        End Sub
        ''' <summary>
        ''' Reuses an existing dynamic solver expression whose text is exactly equal, so two props
        ''' with the same rewritten text share one name and the part of the first creator is kept.
        ''' Otherwise it creates a new one, stores its name in expressionInpFile and appends it. The
        ''' lookup is a linear scan of lstDynaSolverExpressions.
        ''' </summary>
        Public Sub CreateDynaSolverExp(ByVal expWslvName As String, ByVal prt As GlbParts.Part, ByRef isprop As InpVariation.InpVarSolverProp)
            For Each dynex As DynaSolverExpression In lstDynaSolverExpressions
                If dynex.expression = expWslvName Then
                    isprop.expressionInpFile = dynex.name
                    Exit Sub
                End If
            Next
            Dim dynaexp As New DynaSolverExpression(expWslvName, prt)
            isprop.expressionInpFile = dynaexp.name
            lstDynaSolverExpressions.Add(dynaexp)
            Exit Sub
        End Sub

        ''' <summary>
        ''' Always creates and appends a new dynamic sensor function with no duplicate lookup,
        ''' storing its name in the sensor function's expressionInpFile.
        ''' </summary>
        Public Sub CreateDynaSensorFunction(ByVal expWslvName As String, ByVal prt As GlbParts.Part, ByRef isensfunc As InpVariation.InpVarSensorFunction)
            Dim dynaf As New DynaSensorFunction(expWslvName, prt)
            isensfunc.expressionInpFile = dynaf.name
            lstDynaSensorFunctions.Add(dynaf)
            Exit Sub
        End Sub

    End Class

#End Region

End Module
