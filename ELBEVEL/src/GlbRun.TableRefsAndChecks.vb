Imports System.IO

Partial Public Module GlbRun

    Partial Public Class clsInput
        ''' <summary>
        ''' "T#" opens a table reference and "M#" in a type name marks a model table. "#ME" is a
        ''' placeholder that gets replaced by a part prefix or key.
        ''' </summary>
        Public Const TBLPRE As String = "T#"
        Public Const TBLMOD As String = "M#"
        Public Const IME As String = "#ME"

        Private Sub ReplaceWithTableInstsSolverName(ByRef exp As String, ByVal blnIsSolverProp As Boolean, prt As GlbParts.Part) 'this routine checks all instances of T# or M#, and replaces the table instance into the expression. It should result in a pure calculation expression
            'this is a variation of the old version.
            'They go though the tables linearly from left to right, and insert the corresponding table instance number..
            Dim newexp As String = ""
            ' Consumes exp from left to right. Each pass copies the text before "T#" plus the
            ' solver name into newexp, then exp keeps only what follows the matching ']'. The
            ' leftover tail is appended after the loop.
            While exp.Contains(TBLPRE) AndAlso exp.Contains("]")
                Dim tblName As String
                Dim startInd As Integer
                ' The +2 skips "T#". For "2*T#ABC[x]+1": "T#" is at 2, startBrack is 4, startInd
                ' is 7, tblName is "ABC" and r is "x".
                Dim startBrack As Integer = exp.IndexOf(TBLPRE) + 2
                startInd = exp.IndexOf("["c, startBrack)
                tblName = exp.Substring(startBrack, startInd - startBrack)
                Dim typStr As String = ""
                ' Only the text after the last '#' is taken as the type name. A name without '#',
                ' or one ending in '#', is used whole further down.
                If tblName.Contains("#") Then
                    Dim ind As Integer = tblName.LastIndexOf("#") + 1
                    Dim t As String = tblName.Substring(ind)
                    typStr = t
                End If
                Dim endBrack As Integer = FindMatchingBracket(exp, startInd, "["c, "]"c)
                newexp += exp.Substring(0, startBrack - 2)
                Dim tblLen As Integer = startInd - startBrack
                ' Returning here leaves exp unchanged. The pieces already built in newexp are
                ' dropped and only the error is recorded.
                If tblLen <= 0 Then
                    'error
                    lstErrors.Add(New PartMsg("Expression < " + exp + " > has errors when trying to add table instances", prt))
                    Exit Sub
                End If
                If typStr = "" Then
                    typStr = exp.Substring(startBrack, tblLen)
                End If
                Dim r As String
                r = exp.Substring(startInd + 1, endBrack - startInd - 1)

                If r.Contains(TBLPRE) Then
                    'there are table references in the lookup variable part
                    Dim eRecur As String = r
                    ReplaceWithTableInstsSolverName(eRecur, blnIsSolverProp, prt)
                End If
                If r.Contains("[") Then
                    'has a lookup table itself. 
                    'the value is going to be a part of the lookup of the higher level table
                    'so leave as is
                    Dim rest As String = exp.Substring(endBrack, exp.Length - endBrack - 1)
                    Dim restEnd As Integer = rest.IndexOf("]"c)
                End If
                Dim tdnm As inpTableDef = Nothing
                Dim tbl As Table = Nothing
                Dim mtti As inpTableInst = Nothing 'matching tableinst found matching the tprop
                Dim solverName As String

                Dim tstr As String = TBLPRE & typStr & "[" & r & "]"
                ' "0" stands for "no part" in the instance lookup key.
                Dim numPartGlbKey As String = "0"
                If prt IsNot Nothing Then
                    numPartGlbKey = prt.GlobalKey
                End If
                mtti = GetFinalTableInst(tstr, numPartGlbKey)
                If mtti IsNot Nothing Then
                    solverName = mtti.SolverName
                    newexp += solverName
                ElseIf blnIsSolverProp Then
                    If InpTableDefExists(typStr) Then
                        tdnm = GetInpTableDef(typStr)
                        tbl = tdnm.tbl

                        ' SETTING TABLE INST DEF  
                        If r.Contains(IME) Then
                            'new way to handle the generic ME
                            If typStr.Contains(TBLMOD) Then
                                'T#C#IME - convert to T#C#3231. typStr = T#C#
                                Dim n As String = typStr.Split("M"c)(0)
                                r = r.Replace(IME, n)
                            Else
                                Dim n As String = typStr.Split("P"c)(0)
                                r = r.Replace(IME, n)
                            End If
                        Else
                            If typStr.Contains(TBLMOD) Then
                                ' For case T#M#JK45_F.Pressure = 34, if they pass by model, need to change line above to T#M#PModelA$.3456$JK45_F$.Pressure = 34

                                Dim sp As String() = r.Split(New Char() {"$"c}, StringSplitOptions.RemoveEmptyEntries)
                                If sp.Length > 1 Then
                                    Dim lab As String = sp(1)
                                    If Not lab.Contains(".") Then
                                        ' 1st $ key could be label $LCAA$ or parent-child $31LKJ$ since if parent-child, it would be a number.
                                        Dim x As String = typStr.Split("M"c)(0)
                                        r = sp(0) + "$" + x + "$"
                                        If sp.Length > 2 Then
                                            r = r + sp(2) + "$"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        mtti = Nothing
                        tstr = TBLPRE & typStr & "[" & r & "]"
                        ' The same key as the lookup above is used here, so no part is needed.
                        ' If no instance matches, nothing is put in place of the reference.
                        mtti = GetFinalTableInst(tstr, numPartGlbKey)
                        If mtti IsNot Nothing Then
                            solverName = mtti.SolverName
                            newexp += solverName
                        End If
                    Else
                        ' Check to see if there's a parent-child table like T#21123[.001]
                        Dim itv As InpVariation.InpVarTable = Nothing
                        If GlbUtility.Util.DicHas(inpVar.tablesRegPrt, typStr) Then
                            Dim itvl As List(Of InpVariation.InpVarTable) = GlbUtility.Util.DicGet(inpVar.tablesRegPrt, typStr) ' Try to find parent-child table
                            If itvl.Count > 0 Then
                                itv = itvl(0)
                                For Each itg In itvl
                                    If itg.ivInsts.Count > 0 AndAlso itg.parts.Contains(prt) Then
                                        itv = itg ' Did find table, use that
                                        Exit For
                                    End If
                                Next

                            End If
                        ElseIf GlbUtility.Util.DicHas(inpVar.tablesCmpPrt, typStr) Then
                            Dim itvl As List(Of InpVariation.InpVarTable) = GlbUtility.Util.DicGet(inpVar.tablesCmpPrt, typStr)
                            If prt IsNot Nothing Then
                                If itvl.Count > 0 Then
                                    itv = itvl(0)
                                    For Each itg In itvl
                                        If itg.ivInsts.Count > 0 AndAlso itg.parts.Contains(prt.parentPart) Then
                                            itv = itg ' Did find table, use that
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        ElseIf GlbUtility.Util.DicHas(inpVar.tablesModel, typStr) Then
                            itv = GlbUtility.Util.DicGet(inpVar.tablesModel, typStr)
                        End If
                        If itv IsNot Nothing Then
                            ' it2 is r with IME replaced by the part's GlobalKey, or by the no-part
                            ' key. It is tried only when r itself is not a key.
                            Dim it2 As String = r.Replace(IME, numPartGlbKey)
                            If GlbUtility.Util.DicHas(itv.ivInsts, r) Then
                                Dim itvi As InpVariation.InpVarTableInst = GlbUtility.Util.DicGet(itv.ivInsts, r)
                                solverName = itvi.IVinstName
                                newexp += solverName
                            ElseIf GlbUtility.Util.DicHas(itv.ivInsts, it2) Then
                                ' Found it with ME replaced
                                Dim itvi As InpVariation.InpVarTableInst = GlbUtility.Util.DicGet(itv.ivInsts, it2)
                                solverName = itvi.IVinstName
                                newexp += solverName
                            Else
                                ' Didnt find the particular tbl inst, get one name for this table
                                solverName = ""
                                ' Both branches take the first value enumerated, so the fallback
                                ' is whichever instance the dictionary yields first.
                                For Each itvi In itv.ivInsts.Values ' Find at least one
                                    If itvi.argsStr.Contains("$") Then
                                        solverName = itvi.IVinstName
                                        Exit For
                                    Else
                                        solverName = itvi.IVinstName
                                        Exit For
                                    End If
                                Next
                                ' A table with no instances contributes the literal 0.
                                If solverName = "" Then
                                    newexp += "0"
                                Else
                                    newexp += solverName
                                End If

                            End If
                        Else
                            ' With no matching table the reference becomes 1.000, and the error
                            ' carries no part.
                            newexp += "1.000"
                            lstErrors.Add(New PartMsg("Table Instance could not be found. Using value of 1 instead. " + tstr + " - " + numPartGlbKey, Nothing))
                        End If
                    End If

                ElseIf InpTableDefExists(typStr) Then ' non iv prop
                    tdnm = GetInpTableDef(typStr)
                    tbl = tdnm.tbl

                    ' SETTING TABLE INST DEF (so type = T, for sure)  

                    'special type name. check to see if this lookup is using a special table depended on if an "ME block" is present
                    If r.Contains(IME) Then

                        'new way to handle the generic ME
                        Dim n As String = typStr.Split("M"c)(0)
                        r = r.Replace(IME, n)
                    Else

                        If typStr.Contains(TBLMOD) Then
                            ' For case T#M#JK45_F.Pressure = 34, they pass by model, need to change line above to T#M#PModelA$.3456$JK45_F$.Pressure = 34

                            Dim sp As String() = r.Split(New Char() {"$"c}, StringSplitOptions.RemoveEmptyEntries)
                            If sp.Length > 1 Then
                                Dim lab As String = sp(1)
                                If Not lab.Contains(".") Then
                                    ' 1st $ key could be label $LCAA$ or parent-child $31LKJ$ since if parent-child, it would be a number.
                                    Dim x As String = typStr.Split("M"c)(0)
                                    r = sp(0) + "$" + x + "$"
                                    If sp.Length > 2 Then
                                        r = r + sp(2) + "$"
                                    End If
                                End If
                            End If
                        End If
                    End If

                    mtti = Nothing
                    tstr = TBLPRE & typStr & "[" & r & "]"
                    ' As above, an unmatched instance leaves nothing in place of the
                    ' reference.
                    mtti = GetFinalTableInst(tstr, numPartGlbKey)
                    If mtti IsNot Nothing Then
                        solverName = mtti.SolverName
                        newexp += solverName
                    End If
                Else
                    ' Part-registered tables are not searched here. r must match an instance key
                    ' exactly, or nothing is appended.
                    Dim itv As InpVariation.InpVarTable = Nothing
                    If GlbUtility.Util.DicHas(inpVar.tablesCmpPrt, typStr) Then
                        Dim itvl As List(Of InpVariation.InpVarTable) = GlbUtility.Util.DicGet(inpVar.tablesCmpPrt, typStr)
                        For Each itg In itvl
                            ' prt.parentPart is read without a null check, so a part is required.
                            If itg.parts.Contains(prt.parentPart) Then
                                itv = itg ' Did find table, use that
                                Exit For
                            End If
                        Next
                    ElseIf GlbUtility.Util.DicHas(inpVar.tablesModel, typStr) Then
                        itv = GlbUtility.Util.DicGet(inpVar.tablesModel, typStr)
                    End If
                    If itv IsNot Nothing Then
                        If GlbUtility.Util.DicHas(itv.ivInsts, r) Then
                            Dim itvi As InpVariation.InpVarTableInst = GlbUtility.Util.DicGet(itv.ivInsts, r)
                            solverName = itvi.IVinstName
                            newexp += solverName
                        End If
                    End If
                End If

                ' Scanning resumes just after the ']' that closes this reference.
                exp = exp.Substring(endBrack + 1)

            End While
            exp = newexp + exp
        End Sub

        Public Sub AddTableDef(tbl As Table, tblListType As Table.TableListType, part_ As GlbParts.Part, isTpropMEreferring As Boolean, MEprtGlbKey As String, tProps_ As List(Of TableProp), isPartTheParent As Boolean)
            ' adds the particular name of table type to the list of table types.
            Dim NumPrtglk As String = "0"
            If part_ IsNot Nothing Then
                NumPrtglk = part_.GlobalKey
            End If
            ' The def name is computed first, so repeated calls with the same table, part and ME
            ' settings add nothing.
            Dim tblDefName As String = inpTableDef.getTableDefName(tbl, tblListType, NumPrtglk, isTpropMEreferring, MEprtGlbKey)
            If Not InpTableDefExists(tblDefName) Then
                Dim inpT As inpTableDef = New inpTableDef(tbl, tblListType, part_, isTpropMEreferring, MEprtGlbKey, tProps_, isPartTheParent)
                AddTableDefToCollection(inpT)
            End If
        End Sub

        Public Sub AddTableDefToCollection(itbl As inpTableDef)
            ' Dictionary keys are upper-cased, so names that differ only in case share one entry.
            ' The list still receives the def even when the key already exists.
            lstTableDefs.Add(itbl)
            If dicTableDefs.ContainsKey(itbl.Name.ToUpper) Then
                'problem: the table was already added to the dictionary; 
                'this should not happen, since the addition of the tabledef to the collection is always carefully guarded
            Else
                dicTableDefs.Add(itbl.Name.ToUpper, itbl)
            End If
        End Sub

        ''' <summary>
        ''' Builds lstOrderedVars so each var comes after what it references. It appends everything,
        ''' repositions each var by what it references, then moves each var before whatever
        ''' references it.
        ''' </summary>
        Private Sub SetOrderedVarList_new() 'magic new way (sort of horrible...)
            lstOrderedVars.Clear()
            Dim lstInps As List(Of inpTableInst) = getListOfFinalTableInstances()
            For Each itab As inpTableInst In lstInps
                lstOrderedVars.Add(itab)
            Next
            For Each ex As GlbVariation.Expression In lstGlobalExpressions
                lstOrderedVars.Add(ex)
            Next

            For Each ddex As DynaSolverExpression In lstDynaSolverExpressions
                lstOrderedVars.Add(ddex)
            Next
            For Each ddex As DynaUserExpression In lstDynaUserExpressions
                lstOrderedVars.Add(ddex)
            Next

            'move to top level to take care of case where A=B+C, and D=A, but A=B+C is further in the list than D=A.
            Dim lowestInd As Integer
            ' Each expression is reinserted just after the last var its text references. With
            ' A=B+C and D=A, D therefore lands after A. A result of -1 puts it at the front.
            For Each sd As Expression In lstGlobalExpressions
                lstOrderedVars.Remove(sd)
                lowestInd = getLastIndexOfVars(sd.expression, sd)
                lstOrderedVars.Insert(lowestInd + 1, sd)
            Next

            For Each ddex As DynaSolverExpression In lstDynaSolverExpressions
                lstOrderedVars.Remove(ddex)
                lowestInd = getLastIndexOfVars(ddex.expression, ddex)
                lstOrderedVars.Insert(lowestInd + 1, ddex)
            Next

            For Each ddex As DynaUserExpression In lstDynaUserExpressions
                lstOrderedVars.Remove(ddex)
                lowestInd = getLastIndexOfVars(ddex.expression, ddex)
                lstOrderedVars.Insert(lowestInd + 1, ddex)
            Next

            'move variables below the expression if they are in a table prop use before the value is calculated that is used to lookup another table or model block plot table
            For Each inp As inpTableInst In lstInps
                lstOrderedVars.Remove(inp)
                lowestInd = getLastIndexOfVars(inp.IVstr, inp)
                For Each tprop As TableProp In inp.tbl.tblProps
                    lowestInd = Math.Max(getLastIndexOfVars(tprop.value, inp), lowestInd)
                Next

                lstOrderedVars.Insert(lowestInd + 1, inp)
            Next
            Dim orderedVarrs As New List(Of Var)
            For Each vr As Var In lstOrderedVars
                orderedVarrs.Add(vr)
            Next

            ' This pass reads the lstVarsThatRefMe lists filled by the getLastIndexOfVars calls
            ' above, so it must stay after them. Each var moves just before the lowest-placed var
            ' that refers to it directly or indirectly. If nothing refers to it, it goes to the
            ' end.
            For Each vr As Var In orderedVarrs
                lstOrderedVars.Remove(vr)
                Dim lowestIndx As Integer = getLowestIndThatRefsMe(vr, lstOrderedVars.Count)
                lstOrderedVars.Insert(lowestIndx, vr)
            Next
        End Sub


        ''' <summary>
        ''' lowestInd starts at the list count, so a var that nothing refers to keeps that value.
        ''' The recursion walks lstVarsThatRefMe chains, so the references must not form a cycle or
        ''' it never ends.
        ''' </summary>
        Public Function getLowestIndThatRefsMe(ByVal vr As Var, ByVal lowestInd As Integer) As Integer
            'the trick here is to not just assume move the Var to the first Var that references it.
            'we always have to place it before any other Vars that references it, thus need to keep track of lowest index
            'as you find various levels of references.
            'this can be done recursively (as below), and will terminate at the bottom level
            'of the reference tree (the ones that reference nothing)
            For Each vrRf As Var In vr.lstVarsThatRefMe
                lowestInd = Math.Min(lowestInd, lstOrderedVars.IndexOf(vrRf))
                lowestInd = getLowestIndThatRefsMe(vrRf, lowestInd)
            Next
            Return lowestInd
        End Function

        Private Sub testCalc()
            Dim chkFilename As String = "C:\Users\Public\ADSIM\testCalc.dat"
            Dim fs As FileStream = New FileStream(chkFilename, FileMode.Create)
            ' ASCII encoding turns any non-ASCII character in names or expressions into '?'.
            Dim sw As StreamWriter = New StreamWriter(fs, System.Text.Encoding.ASCII)
            Dim lstSEs As List(Of Expression) = lstGlobalExpressions
            Dim numFunctions As Integer = lstDynaSolverExpressions.Count + lstDynaUserExpressions.Count + lstSEs.Count
            Dim numTables As Integer = lstTableDefs.Count
            Dim numVariables As Integer = dicSolverVariables.Count
            ' The first line is the combined count of functions and tables.
            sw.WriteLine(numFunctions + numTables)
            sw.WriteLine("VARIABLES")
            sw.WriteLine(numVariables)
            For Each var As GlbVariation.InpSolverVariable In dicSolverVariables.Values
                sw.WriteLine(var.name & "=0")
            Next
            sw.WriteLine("FUNCTIONS")
            'the index starts with 1
            sw.WriteLine(numFunctions)
            Dim Ind As Integer = 1
            For Each de As DynaSolverExpression In lstDynaSolverExpressions
                Ind = de.OrderedID(lstOrderedVars)
                sw.WriteLine(Ind & "," & de.name & "=" & de.expression)
            Next
            For Each de As DynaUserExpression In lstDynaUserExpressions
                Ind = de.OrderedID(lstOrderedVars)
                sw.WriteLine(Ind & "," & de.name & "=" & de.expression)
            Next

            For Each se As Expression In lstSEs
                Ind = se.OrderedID(lstOrderedVars)
                sw.WriteLine(Ind & "," & se.name & "=" & se.expression)
            Next

            sw.WriteLine("TABLES")
            Dim numTblProps As Integer = 0
            For Each dt As inpTableDef In lstTableDefs
                numTblProps += dt.tbl.tableProps.Count
            Next
            ' This line gives the table count and the total row count across all tables.
            sw.WriteLine(numTables & " " & numTblProps)
            If numTables > 0 Then
                sw.WriteLine("Name Order Step #Row IVFuntion")
                For Each indt As inpTableDef In lstTableDefs
                    Dim tbl As Table = indt.tbl
                    sw.WriteLine(tbl.name & " " & tbl.OrderedID(lstOrderedVars) & " " & bool01(tbl.isStepFunction, False) & " " & tbl.tableProps.Count & " " & tbl.ivExpression)

                    'write each row
                    For Each tbrw As TableProp In tbl.tableProps
                        sw.WriteLine(tbrw.iv1 & " " & tbrw.value)
                    Next
                Next
            End If
            sw.Flush()
            sw.Close()
            fs.Close()

            Dim dq As String = Chr(34)
            ' The quotes keep a path containing spaces as one argument. Wait is False, so this
            ' returns without waiting for calc.exe and reads no result.
            Shell("C:\Users\Public\ADSIM\calc.exe " & dq & chkFilename & dq, vbMinimizedFocus, False, -1)
        End Sub

        Private Function getLastIndexOfVars(strExpression As String, vr As Var) As Integer 'gets the last index of Vars that are referenced in the input expression; also marks these Vars with the vr
            'this handles var referencing right, so that it finds the highest var.
            'note by the way that the worst case scenario is if there are a huge number of variables, and the expression also includes a lot,
            'but then we will call this routine only about once per variable, not once per variable per its expression deeper
            Dim newSt As String
            Dim lastIndex As Integer = -1
            ' A purely numeric expression references nothing. The -1 makes callers insert at index
            ' 0.
            If IsNumeric(strExpression) Then
                Return lastIndex
            End If
            For Each ivtn As Var In lstOrderedVars
                newSt = ivtn.name
                If TypeOf ivtn Is inpTableInst Then
                    newSt = (CType(ivtn, inpTableInst)).SolverName
                End If
                ' Only whole-name occurrences count, so a var named "A" is not referenced by an
                ' expression containing only "AB". Every match also adds vr to that var's
                ' lstVarsThatRefMe, which getLowestIndThatRefsMe reads later.
                If ContainsWholeName(strExpression, newSt) Then
                    Dim ind As Integer = lstOrderedVars.IndexOf(ivtn)
                    lastIndex = Math.Max(lastIndex, ind)
                    ivtn.lstVarsThatRefMe.Add(vr)
                End If
            Next
            Return lastIndex
        End Function

        Private Function ContainsWholeName(strExpression As String, name As String) As Boolean
            If name.Length = 0 Then Return strExpression.Contains(name)
            Dim pos As Integer = strExpression.IndexOf(name, StringComparison.Ordinal)
            While pos >= 0
                Dim endP As Integer = pos + name.Length
                Dim befOk As Boolean = pos = 0 OrElse Not (Char.IsLetterOrDigit(strExpression(pos - 1)) OrElse strExpression(pos - 1) = "_"c)
                Dim aftOk As Boolean = endP >= strExpression.Length OrElse Not (Char.IsLetterOrDigit(strExpression(endP)) OrElse strExpression(endP) = "_"c)
                If befOk AndAlso aftOk Then Return True
                pos = strExpression.IndexOf(name, pos + 1, StringComparison.Ordinal)
            End While
            Return False
        End Function

        Public Sub checkPressureSetInLoops()
            For Each itfn As inpFluidNetwork In lstFluidNetworks
                Dim pressureSet As Boolean = False
                Dim prt As GlbParts.Part = Nothing
                ' A loop counts as pressure-fixed at the first flow connection point whose part is
                ' a SetPressureRef, an EndPoint with is_Pressure_Fixed not numerically 0, or an
                ' InletOutletThermo with a non-empty Pressure.
                For Each itcn As GlbConnections.Cnx In itfn.lstCnxs
                    If TypeOf itcn Is GlbConnections.FlowCnxPt Then
                        Dim cpHD As GlbParts.Part = DirectCast(itcn, GlbConnections.FlowCnxPt).part
                        prt = cpHD
                        If cpHD.pType = GlbParts.PartTypeEnum.SetPressureRef Then
                            pressureSet = True
                            Exit For
                        ElseIf cpHD.pType = GlbParts.PartTypeEnum.EndPoint Then
                            Dim fixedPr As String = getInputValue(cpHD, "is_Pressure_Fixed", True, "0")
                            ' A non-numeric flag counts as fixed. CInt rounds, so "0.4" reads as
                            ' not fixed.
                            If IsNumeric(fixedPr) AndAlso CInt(fixedPr) = 0 Then
                                Continue For
                            End If
                            pressureSet = True
                            Exit For
                        ElseIf cpHD.pType = GlbParts.PartTypeEnum.InletOutletThermo Then
                            Dim sPres As String = getInputValue(cpHD, "Pressure", True, "0")
                            If sPres <> "" Then
                                pressureSet = True
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' prt is the last flow-point part seen, or Nothing if the loop has none.
                If Not pressureSet Then
                    lstErrors.Add(New PartMsg("All loops must have pressure fixed", prt))
                End If
            Next
        End Sub

        Public Sub CheckThermoAndRegularCombinedLoops()
            For ind As Integer = 0 To lstFluidNetworks.Count - 1
                Dim fn As inpFluidNetwork = lstFluidNetworks(ind)
                Dim hasThermB As Boolean = False
                Dim hasRegB As Boolean = False
                Dim lstPrts As List(Of GlbParts.Part) = fn.GetParts
                For Each pp In lstPrts
                    ' Heat exchangers count as neither kind. A part that is both thermo and
                    ' regular counts only as thermo.
                    If pp.pType <> GlbParts.PartTypeEnum.HeatExchanger Then
                        If pp.IsThermoPart Then
                            hasThermB = True
                        ElseIf pp.IsRegularPart Then
                            hasRegB = True
                        End If
                    End If
                Next
                If hasThermB Then
                    If hasRegB Then
                        Dim prt As GlbParts.Part = Nothing
                        Dim prtName As String = ""
                        Dim fluidName As String = ""
                        If lstPrts.Count > 0 Then
                            ' The error is tied to the first part of the loop, or to no part if
                            ' the loop is empty.
                            prt = lstPrts(0)
                            prtName = GlbUtility.Util.getPartDisplayName(prt)
                        End If
                        If fn.fluid IsNot Nothing Then
                            fluidName = GlbUtility.Util.getNameFromFileName(fn.fluid.name, False)
                        End If

                        lstErrors.Add(New PartMsg("Loop with fluid < " & fluidName & " > and part < " & prtName & " > has both thermodynamic and regular parts. This is currently not allowed.", prt))

                    End If
                End If
            Next
        End Sub

        Public Sub checkUserDefinedEndpoints()
            Dim ept As Integer = 0
            Dim hasFixedTemperature As Boolean = False
            Dim allFixedPressures As Boolean = True
            For Each inep As inpEP In lstEPs
                ' Endpoints without a part are skipped. Each endpoint whose Fixed_Pressure is not
                ' exactly 1 gets its own error.
                If inep.prt IsNot Nothing Then
                    ept += 1
                    If inep.Fixed_Temperature = 1 Then
                        hasFixedTemperature = True
                    End If
                    If inep.Fixed_Pressure <> 1 Then
                        allFixedPressures = False
                        lstErrors.Add(New PartMsg("All endpoints must be fixed pressure.", inep.prt))
                    End If
                End If
            Next
            ' One endpoint with Fixed_Temperature 1 is enough. The rule is checked only when at
            ' least one endpoint has a part, and its single error carries no part.
            If ept > 0 Then
                If Not hasFixedTemperature Then
                    lstErrors.Add(New PartMsg("At least one endpoint must be fixed temperature", Nothing))
                End If
            End If
        End Sub

    End Class
End Module
