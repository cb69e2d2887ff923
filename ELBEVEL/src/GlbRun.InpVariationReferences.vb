' Tracks which input-variation objects an expression depends on, and whether that dependency is
' tied to the part being scanned or to its parent. CreateOrModifyIVTable evaluates a table's
' properties for a part. It then either attaches the part to an equal existing InpVarTable in
' tablesCmpPrt, tablesRegPrt or tablesModel, or registers a new one. SetReferencesInString later
' walks an expression's terms, finds those tables by name and part membership, marks tables,
' global expressions and user properties as referenced, records solver variables in
' solverVarsUsed, and recurses into each expression they hold. Results are ReferralType values
' merged so that RefersToME outranks RefersToParent, which outranks Regular, with SetReferralStuff
' doing that merge for table properties. Tables therefore have to be registered before expressions
' using them are scanned, or their table terms find no match.
Partial Public Module GlbRun
    Partial Public Class clsInput

        Partial Public Class InpVariation

            ''' <summary>
            ''' Folds one child referral newRef into two running results: currentRef for the whole
            ''' expression and currentTermRef for the current table term. The precedence is
            ''' RefersToME over RefersToParent over Regular, so a stronger value is never lowered.
            ''' Example: with both results Regular, newRef=RefersToParent makes currentTermRef and
            ''' currentRef RefersToParent and sets isParentReferred; a later newRef=RefersToME lifts
            ''' both to RefersToME and sets isMEReferred.
            ''' </summary>
            Public Sub SetReferralStuff(ByRef currentRef As ReferralType, ByVal newRef As ReferralType, ByRef inptbl As InpVarTable, ByRef currentTermRef As ReferralType)
                ' Once the term result is ME, every later call keeps isMEReferred set and forces
                ' currentRef to ME, even when newRef is Regular.
                If currentTermRef = ReferralType.RefersToME OrElse newRef = ReferralType.RefersToME Then
                    currentRef = ReferralType.RefersToME
                    currentTermRef = ReferralType.RefersToME
                    inptbl.isMEReferred = True
                ElseIf newRef = ReferralType.RefersToParent Then
                    ' Only a Regular term result is raised to Parent; an ME term result stays ME.
                    inptbl.isParentReferred = True
                    If currentTermRef = ReferralType.Regular Then
                        currentTermRef = ReferralType.RefersToParent
                    End If
                End If
                ' The expression-wide result is merged separately because earlier terms of the
                ' same expression may already have made it stronger than this term's result.
                If currentRef = ReferralType.RefersToME OrElse newRef = ReferralType.RefersToME Then
                    currentRef = ReferralType.RefersToME
                ElseIf newRef = ReferralType.RefersToParent AndAlso currentRef = ReferralType.Regular Then
                    currentRef = ReferralType.RefersToParent
                End If

            End Sub

            ''' <summary>
            ''' Recursively scans exp in the context of prt and returns the strongest referral
            ''' found. That is RefersToME if any term, directly or through anything it refers to,
            ''' uses the IME token. It is RefersToParent if a solver variable or table argument was
            ''' resolved against a parent or complex part, and Regular otherwise. blnOfSprop selects
            ''' part-type tables and prt's own user properties; blnPartInComplex selects the parent
            ''' part's tables and user properties. lstStackStrings is shared by all nested calls and
            ''' feeds error messages and the circular-reference guard.
            ''' </summary>
            Public Function SetReferencesInString(ByVal exp As String, ByVal prt As GlbParts.Part, ByVal blnPartInComplex As Boolean, ByVal blnOfSprop As Boolean, ByVal lstStackStrings As List(Of String)) As ReferralType
                Dim directive As String = ""
                If prt IsNot Nothing Then
                    ' The prefix names the part in the reference trail; with no part the entry is
                    ' the bare expression.
                    directive = "Part " + GlbUtility.Util.getPartNameWKey(prt) + " - "
                End If
                Dim terms As List(Of String)
                Dim retRefType As ReferralType = ReferralType.Regular
                Dim termReferral As ReferralType = ReferralType.Regular
                ' Entries are only appended, so the list holds every expression visited since the
                ' top-level call, not just the current nesting depth.
                lstStackStrings.Add(directive + exp)

                ' The test is for exactly 1500 entries, so the prompt appears once per shared
                ' list. Answering Yes lets the scan continue with no further prompt. Answering No
                ' aborts the run with an exception.
                If lstStackStrings.Count = 1500 Then
                    Dim doContinue = GlbUtility.Util.PrintWarn("Excessive amount of references starting from " + lstStackStrings(0) + _
                                                           ". You may have a circular reference. The program may crash if you continue, losing all unsaved data. Would you like to continue?", MsgBoxStyle.YesNo)
                    If doContinue = MsgBoxResult.No Then
                        Throw New Exception("Run terminated because of excessive amount of references from " + lstStackStrings(0) + ". Please check to see if there is a circular reference.")
                    End If
                End If

                ' Terms are classified in order: numeric literal, table access, solver variable
                ' (contains '$'), global expression, then user property or built-in name.
                terms = GetTermsOfExpression(exp)

                Dim blnMEReferred As Boolean
                For Each term In terms
                    ' Numeric literals carry no reference and are skipped.
                    If GlbUtility.Util.IsNumber(term) Then
                    ElseIf term.StartsWith(GlbRun.clsInput.TBLPRE) Then
                        ' Both flags are reset for each table term so only this term's argument
                        ' referral is copied onto the matched table.
                        blnMEReferred = False
                        Dim blnParentReferred As Boolean = False

                        ' Per-term referral handed to SetReferralStuff; it restarts at Regular for
                        ' each table term, so the table's isMEReferred/isParentReferred flags come
                        ' only from this term's table properties.
                        Dim tmrtTableIVTerm As ReferralType = ReferralType.Regular
                        ' The table name runs from index 2 up to the first '['. The argument runs
                        ' from there to the last ']', so brackets nested inside the argument stay
                        ' intact. Example: prefix followed by Tbl1[a+1] gives tablename Tbl1 and
                        ' ivTerm a+1.
                        Dim indexOfAccessChar1 As Integer = term.IndexOf("["c)
                        Dim indexTermEnd As Integer = term.LastIndexOf("]"c)
                        Dim tablename = term.Substring(2, indexOfAccessChar1 - 2)
                        Dim ivTerm = term.Substring(indexOfAccessChar1 + 1, indexTermEnd - indexOfAccessChar1 - 1)


                        ' The argument is scanned first so its referral can be stored on the table
                        ' as isArgsMEReferred/isArgsParentReferred, apart from what the table's
                        ' own properties refer to.
                        termReferral = SetReferencesInString(ivTerm, prt, blnPartInComplex, blnOfSprop, lstStackStrings)
                        If termReferral = ReferralType.RefersToME Then
                            retRefType = ReferralType.RefersToME
                            blnMEReferred = True
                        ElseIf termReferral = ReferralType.RefersToParent Then
                            If retRefType = ReferralType.Regular Then
                                retRefType = ReferralType.RefersToParent
                            End If
                            blnParentReferred = True
                        End If

                        ' The table store searched depends on the context. Solver-property
                        ' expressions use part-type tables. A part inside a complex uses the
                        ' parent's complex-model tables. Otherwise the global model table or a
                        ' complex-model table listing prt is used.
                        If blnOfSprop Then
                            If GlbUtility.Util.DicHas(tablesRegPrt, tablename) Then
                                Dim inptbl1 As InpVarTable
                                Dim inptbl = DirectCast(GlbUtility.Util.DicGet(tablesRegPrt, tablename), List(Of InpVarTable))
                                For Each tbl In inptbl
                                    ' Several variants can share a name; the first whose parts
                                    ' list (filled by CreateOrModifyIVTable) contains prt is used,
                                    ' and Exit For stops after it.
                                    If tbl.parts.Contains(prt) Then
                                        inptbl1 = tbl

                                        If blnMEReferred = True Then
                                            inptbl1.isArgsMEReferred = True
                                        End If
                                        If blnParentReferred = True Then
                                            inptbl1.isArgsParentReferred = True
                                        End If

                                        ' The argument is evaluated with a fresh trail, so this
                                        ' evaluation does not add to the shared reference count.
                                        Dim argsstr = GlbUtility.Util.EvaluateExpression(ivTerm, prt, blnOfSprop, New List(Of String))

                                        ' Records that prt uses this table with these evaluated
                                        ' arguments; prt must be set here because its GlobalKey is
                                        ' read.
                                        tbl.AddArgsParts(argsstr, prt.GlobalKey)
                                        inptbl1.isReferenced = True
                                        ' Each table property expression is scanned too, so
                                        ' references inside the table count as references of the
                                        ' expression that uses it.
                                        For Each tbltprop In inptbl1.tbl.tableProps
                                            termReferral = SetReferencesInString(tbltprop.value, prt, blnPartInComplex, blnOfSprop, lstStackStrings)
                                            SetReferralStuff(retRefType, termReferral, inptbl1, tmrtTableIVTerm)
                                        Next
                                        Exit For
                                    End If
                                Next
                            End If
                        Else

                            If blnPartInComplex Then
                                If GlbUtility.Util.DicHas(tablesCmpPrt, tablename) Then
                                    Dim inptbl1 As InpVarTable
                                    Dim inptbl = DirectCast(GlbUtility.Util.DicGet(tablesCmpPrt, tablename), List(Of InpVarTable))
                                    For Each tbl In inptbl
                                        ' Inside a complex the table belongs to the enclosing
                                        ' part, so membership is tested with prt.parentPart while
                                        ' arguments are still evaluated and recorded for prt
                                        ' itself.
                                        If tbl.parts.Contains(prt.parentPart) Then
                                            inptbl1 = tbl

                                            If blnMEReferred = True Then
                                                inptbl1.isArgsMEReferred = True
                                            End If
                                            If blnParentReferred = True Then
                                                inptbl1.isArgsParentReferred = True
                                            End If

                                            Dim argsstr = GlbUtility.Util.EvaluateExpression(ivTerm, prt, blnOfSprop, New List(Of String))

                                            tbl.AddArgsParts(argsstr, prt.GlobalKey)
                                            inptbl1.isReferenced = True
                                            For Each tbltprop In inptbl1.tbl.tableProps
                                                termReferral = SetReferencesInString(tbltprop.value, prt, blnPartInComplex, blnOfSprop, lstStackStrings)
                                                SetReferralStuff(retRefType, termReferral, inptbl1, tmrtTableIVTerm)
                                            Next
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                ' A global-model table is stored singly under its name, not as a
                                ' list of variants.
                                If GlbUtility.Util.DicHas(tablesModel, tablename) Then
                                    Dim inptbl1 = DirectCast(GlbUtility.Util.DicGet(tablesModel, tablename), InpVarTable)

                                    If blnMEReferred = True Then
                                        inptbl1.isArgsMEReferred = True
                                    End If
                                    If blnParentReferred = True Then
                                        inptbl1.isArgsParentReferred = True
                                    End If

                                    Dim argsstr = GlbUtility.Util.EvaluateExpression(ivTerm, prt, blnOfSprop, New List(Of String))

                                    inptbl1.AddArgsParts(argsstr, prt.GlobalKey)
                                    inptbl1.isReferenced = True
                                    For Each tbltprop In inptbl1.tbl.tableProps
                                        ' Global table properties are scanned with blnOfSprop
                                        ' False, so prt's own user properties are not looked up
                                        ' from them.
                                        termReferral = SetReferencesInString(tbltprop.value, prt, blnPartInComplex, False, lstStackStrings)
                                        SetReferralStuff(retRefType, termReferral, inptbl1, tmrtTableIVTerm)
                                    Next
                                ElseIf GlbUtility.Util.DicHas(tablesCmpPrt, tablename) Then
                                    Dim inptbl1 As InpVarTable
                                    Dim inptbl = DirectCast(GlbUtility.Util.DicGet(tablesCmpPrt, tablename), List(Of InpVarTable))
                                    For Each tbl In inptbl
                                        If tbl.parts.Contains(prt) Then
                                            inptbl1 = tbl

                                            If blnMEReferred = True Then
                                                inptbl1.isArgsMEReferred = True
                                            End If
                                            If blnParentReferred = True Then
                                                inptbl1.isArgsParentReferred = True
                                            End If

                                            Dim argsstr = GlbUtility.Util.EvaluateExpression(ivTerm, prt, blnOfSprop, New List(Of String))

                                            tbl.AddArgsParts(argsstr, prt.GlobalKey)
                                            inptbl1.isReferenced = True
                                            For Each tbltprop In inptbl1.tbl.tableProps
                                                termReferral = SetReferencesInString(tbltprop.value, prt, blnPartInComplex, blnOfSprop, lstStackStrings)
                                                SetReferralStuff(retRefType, termReferral, inptbl1, tmrtTableIVTerm)
                                            Next
                                            Exit For
                                        End If
                                    Next
                                End If

                            End If
                        End If
                    ElseIf term.Contains("$") Then
                        ' prtFound starts as the scanned part and is the part the solver variable
                        ' is registered against.
                        Dim prtFound = prt
                        ' Replacing the IME token with the part's global key gives the same text
                        ' used by different parts distinct solver-variable keys.
                        If term.Contains(GlbRun.clsInput.IME) Then
                            retRefType = ReferralType.RefersToME
                            term = term.Replace(GlbRun.clsInput.IME, prt.GlobalKey)
                        Else

                            Dim solvervarPartFound As Boolean = False
                            ' For a part inside a complex, the part name in the term is relative
                            ' to the parent: it is prefixed with the parent's global key and the
                            ' term is rebuilt. Example: with parent key C1, T$Pipe$ splits into T,
                            ' Pipe and an empty piece (3 pieces) and becomes T$C1.Pipe$.
                            ' T$Pipe$in$ has 4 pieces and becomes T$C1.Pipe$in$.
                            If prt IsNot Nothing AndAlso prt.parentPart IsNot Nothing Then
                                Dim tmp = term.Split(New Char() {"$"c})
                                ' Terms whose first piece is the ITIME or IITER token are not
                                ' qualified and fall through to GetPartOfSolverVarTerm.
                                If tmp(0) <> GlbRun.clsInput.ITIME AndAlso tmp(0) <> GlbRun.clsInput.IITER Then
                                    Dim prtName = tmp(1)
                                    Dim parentKey = prt.parentPart.GlobalKey

                                    ' A relative part name makes the expression depend on the
                                    ' enclosing part, but an ME result already found is kept.
                                    If retRefType = ReferralType.Regular Then
                                        retRefType = ReferralType.RefersToParent
                                    End If
                                    prtName = parentKey & "." & prtName
                                    term = tmp(0) & "$" & prtName & "$"
                                    If tmp.Length > 3 Then
                                        term &= tmp(2) & "$"
                                    End If
                                    Try
                                        ' The flag is set before the lookup, so a failed lookup
                                        ' still skips the fallback below; the error is recorded
                                        ' and prtFound stays prt.
                                        solvervarPartFound = True
                                        prtFound = GlbMain.CMod.getPartWGlobalKey(prtName)
                                    Catch ex As Exception
                                        inp.lstErrors.Add(New PartMsg("Solver Variable references part that doesn't exist. < " & prtName & " >. " & GlbUtility.Util.getRefStrFromStackList(lstStackStrings), prt))
                                    End Try
                                End If
                            ElseIf prt IsNot Nothing AndAlso prt.pType = GlbParts.PartTypeEnum.Complex Then
                                ' A complex part resolves names relative to itself: the same
                                ' rewrite as above, with its own global key as the prefix.
                                Dim tmp = term.Split(New Char() {"$"c})
                                If tmp(0) <> GlbRun.clsInput.ITIME AndAlso tmp(0) <> GlbRun.clsInput.IITER Then
                                    Dim prtName = tmp(1)
                                    Dim parentKey = prt.GlobalKey

                                    If retRefType = ReferralType.Regular Then
                                        retRefType = ReferralType.RefersToParent
                                    End If
                                    prtName = parentKey & "." & prtName
                                    term = tmp(0) & "$" & prtName & "$"
                                    If tmp.Length > 3 Then
                                        term &= tmp(2) & "$"
                                    End If
                                    Try
                                        solvervarPartFound = True
                                        prtFound = GlbMain.CMod.getPartWGlobalKey(prtName)
                                    Catch ex As Exception
                                        inp.lstErrors.Add(New PartMsg("Solver Variable references part that doesn't exist. < " & prtName & " >. " & GlbUtility.Util.getRefStrFromStackList(lstStackStrings), prt))
                                    End Try
                                End If

                            End If
                            ' Top-level parts, and ITIME/IITER terms, are resolved from the term
                            ' text.
                            If Not solvervarPartFound Then
                                prtFound = GlbUtility.Util.GetPartOfSolverVarTerm(term, inp)
                            End If

                        End If

                        ' solverVarsUsed is keyed by the rewritten term, so the first occurrence
                        ' decides prtFound and later duplicates are ignored.
                        If Not GlbUtility.Util.DicHas(solverVarsUsed, term) Then
                            Dim svar As New InpVarSolverVar
                            svar.expression = term
                            svar.prt = prtFound

                            GlbUtility.Util.DicAdd(solverVarsUsed, term, svar)
                        End If
                    ElseIf Not blnPartInComplex AndAlso GlbUtility.Util.DicHas(globalExpressions, term) Then
                        ' Global expressions are looked up only outside complexes.
                        Dim ivar As InpVarGlbExp
                        ivar = DirectCast(GlbUtility.Util.DicGet(globalExpressions, term), InpVarGlbExp)
                        ' isReferenced makes each global expression scanned at most once per run,
                        ' which also stops cycles that pass through globals.
                        If ivar.isReferenced Then
                            ' do nothing
                        Else
                            ivar.isReferenced = True

                            ' Scanned with blnOfSprop False. Only an ME result is propagated to
                            ' retRefType; a Parent result from the global's body is not.
                            termReferral = SetReferencesInString(ivar.expression, prt, blnPartInComplex, False, lstStackStrings)
                            If termReferral = ReferralType.RefersToME Then
                                retRefType = ReferralType.RefersToME
                            End If
                        End If

                    Else
                        Dim uvarname As String
                        Dim unitname As String = Nothing
                        ' A trailing bracket gives the unit. Example: Len[m] gives uvarname Len
                        ' and unitname m; a plain Len leaves unitname Nothing.
                        If term.Contains("[") Then
                            Dim val1 = term.IndexOf("["c)
                            Dim val2 = term.LastIndexOf("]"c)
                            uvarname = term.Substring(0, val1)
                            unitname = term.Substring(val1 + 1, val2 - val1 - 1)
                        Else
                            uvarname = term
                        End If

                        ' User properties are searched on prt for solver-property expressions, on
                        ' the parent for a part inside a complex, or on prt itself when it is
                        ' complex; the first matching branch wins. With AndAlso, prt must be set
                        ' whenever blnOfSprop is True.
                        If blnOfSprop AndAlso prt.IsUserPropInPart(uvarname) Then
                            Dim ivar As InpVarUserProp
                            ivar = DirectCast(GlbUtility.Util.DicGet(userPropExpressions(prt.GlobalKey), uvarname), InpVarUserProp)
                            ' A property with a unit type should be referenced with an explicit
                            ' unit; a missing unit only adds a warning.
                            If ivar.uprop.unitType <> "" AndAlso ivar.uprop.unitType <> "[Unitless]" AndAlso unitname Is Nothing Then
                                inp.lstWarns.Add(New PartMsg("User Property does not have unit specified from Solver Property. <" & term & "> " & GlbUtility.Util.getRefStrFromStackList(lstStackStrings), prt))
                            End If
                            ' isReferenced keeps a property from being rescanned and stops cycles
                            ' through user properties.
                            If ivar.isReferenced Then
                                ' do nothing
                            Else
                                ivar.isReferenced = True
                                ' A part-property backing value is scanned through si_value unless
                                ' it is unitless; in that case the plain value text is scanned.
                                If ivar.uprop.prtProp IsNot Nothing AndAlso Not TypeOf ivar.uprop.prtProp Is GlbPartProperties.prpUnitless Then
                                    termReferral = SetReferencesInString(ivar.uprop.prtProp.si_value, prt, blnPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                Else
                                    termReferral = SetReferencesInString(ivar.uprop.value, prt, blnPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                End If
                            End If
                        ElseIf blnPartInComplex AndAlso prt.parentPart.IsUserPropInPart(uvarname) Then
                            ' The property lives on the parent, so its expression is scanned in
                            ' the parent's context; whether that parent is itself inside a complex
                            ' comes from its own parentPart.
                            Dim ivar As InpVarUserProp
                            Dim pprt = prt.parentPart
                            ivar = DirectCast(GlbUtility.Util.DicGet(userPropExpressions(prt.parentPart.GlobalKey), uvarname), InpVarUserProp)
                            If ivar.uprop.unitType <> "" AndAlso ivar.uprop.unitType <> "[Unitless]" AndAlso unitname Is Nothing Then
                                inp.lstWarns.Add(New PartMsg("User Property does not have unit specified from User Property. <" & term & "> " & GlbUtility.Util.getRefStrFromStackList(lstStackStrings), prt))
                            End If
                            If ivar.isReferenced Then
                                ' do nothing
                            Else
                                ivar.isReferenced = True
                                Dim isPartInComplex As Boolean
                                If pprt.parentPart IsNot Nothing Then
                                    isPartInComplex = True
                                Else
                                    isPartInComplex = False
                                End If
                                ' Unlike the first branch, any non-Nothing prtProp, unitless
                                ' included, is scanned through si_value.
                                If ivar.uprop.prtProp IsNot Nothing Then
                                    termReferral = SetReferencesInString(ivar.uprop.prtProp.si_value, pprt, isPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                Else
                                    termReferral = SetReferencesInString(ivar.uprop.value, pprt, isPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                End If

                            End If

                        ElseIf prt IsNot Nothing AndAlso prt.pType = GlbParts.PartTypeEnum.Complex AndAlso prt.IsUserPropInPart(uvarname) Then
                            ' Reached only when neither earlier branch matched, such as a complex
                            ' part scanning a non-solver-property expression that names its own
                            ' user property.
                            Dim ivar As InpVarUserProp
                            ivar = DirectCast(GlbUtility.Util.DicGet(userPropExpressions(prt.GlobalKey), uvarname), InpVarUserProp)
                            If ivar.uprop.unitType <> "" AndAlso ivar.uprop.unitType <> "[Unitless]" AndAlso unitname Is Nothing Then
                                inp.lstWarns.Add(New PartMsg("User Property does not have unit specified from User Property. <" & term & "> " & GlbUtility.Util.getRefStrFromStackList(lstStackStrings), prt))
                            End If
                            If ivar.isReferenced Then
                                ' do nothing
                            Else
                                ivar.isReferenced = True

                                If ivar.uprop.prtProp IsNot Nothing Then
                                    termReferral = SetReferencesInString(ivar.uprop.prtProp.si_value, prt, blnPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                Else
                                    termReferral = SetReferencesInString(ivar.uprop.value, prt, blnPartInComplex, False, lstStackStrings)
                                    If termReferral = ReferralType.RefersToME Then
                                        retRefType = ReferralType.RefersToME
                                    End If
                                End If

                            End If

                        Else
                            ' Names not found as user properties are accepted only if they are
                            ' built-in constants or functions, compared case-insensitively by
                            ' upper-casing; Continue For moves to the next term.
                            Select Case uvarname.ToUpper
                                Case "Ambient".ToUpper
                                    Continue For
                                Case "Gravity".ToUpper
                                    Continue For
                                Case "PressureRef".ToUpper
                                    Continue For
                                Case "PI"
                                    Continue For
                                Case "SIN"
                                    Continue For
                                Case "COS"
                                    Continue For
                                Case "TAN"
                                    Continue For
                                Case "LN"
                                    Continue For
                                Case "SQRT"
                                    Continue For
                                Case "LOG"
                                    Continue For
                                Case "EXP"
                                    Continue For
                                Case "ABS"
                                    Continue For

                                Case Else
                                    ' Any other unknown name is recorded as an error with the
                                    ' reference trail, and scanning continues with the remaining
                                    ' terms.
                                    Dim stackstring = GlbUtility.Util.getRefStrFromStackList(lstStackStrings)
                                    inp.lstErrors.Add(New PartMsg("Variable < " & uvarname & " > not found from part - " & stackstring, prt))
                            End Select
                        End If

                    End If
                Next
                Return retRefType
            End Function

            ''' <summary>
            ''' Returns the instance for table itbl_ with argument string args_, creating it on
            ''' first use. A new instance is stored both in the table's ivInsts and in the
            ''' inpVarTableInsts list. The result is the instance name when the instance is new or
            ''' prtGlbKey_ is newly added to it. It is an empty string when that part was already
            ''' registered for those arguments, so callers can tell whether anything changed.
            ''' </summary>
            Public Function CreateTableInst(ByVal itbl_ As InpVarTable, ByVal args_ As String, ByVal prtGlbKey_ As String) As String
                If Not GlbUtility.Util.DicHas(itbl_.ivInsts, args_) Then
                    Dim ivtbli As New InpVarTableInst
                    ivtbli.argsStr = args_
                    ivtbli.iVarTable = itbl_
                    ivtbli.prtGlbKey = prtGlbKey_
                    ' prtGlbKey keeps the creating part, while prtGlbKeys collects every part
                    ' sharing the instance.
                    ivtbli.prtGlbKeys.Add(prtGlbKey_)
                    GlbUtility.Util.DicAdd(itbl_.ivInsts, args_, ivtbli)
                    inpVarTableInsts.Add(ivtbli)
                    Return ivtbli.IVinstName
                End If

                Dim ivtbli2 = DirectCast(GlbUtility.Util.DicGet(itbl_.ivInsts, args_), InpVarTableInst)

                If Not ivtbli2.prtGlbKeys.Contains(prtGlbKey_) Then
                    ivtbli2.prtGlbKeys.Add(prtGlbKey_)
                    Return ivtbli2.IVinstName
                End If

                Return ""
            End Function

            ''' <summary>
            ''' Two tables count as the same variant when their step-function setting matches and
            ''' their evaluated properties agree pairwise, in order, on both iv1 and value. The name
            ''' is not compared. Example: properties (1,"2") then (2,"5") do not match (2,"5") then
            ''' (1,"2").
            ''' </summary>
            Public Function isTableSame(ByVal tbl1 As InpVarTable, ByVal tblNew As GlbVariation.Table, ByVal evalTprops As List(Of GlbVariation.TableProp)) As Boolean

                ' note: right now making assumption that once the IV is set, that can also be used to compare two tables

                If tbl1.tbl.isStepFunction <> tblNew.isStepFunction Then
                    Return False
                End If

                ' Different counts can never match pairwise, and this check also keeps the indexed
                ' loop within evalTprops.
                If tbl1.evalTProps.Count <> evalTprops.Count Then
                    Return False
                End If

                For i As Integer = 0 To tbl1.evalTProps.Count - 1
                    Dim tprop1 = tbl1.evalTProps(i)
                    Dim tprop2 = evalTprops(i)

                    If tprop1.iv1 <> tprop2.iv1 Then
                        Return False
                    End If

                    If tprop1.value <> tprop2.value Then
                        Return False
                    End If

                Next

                Return True
            End Function

            ''' <summary>
            ''' Evaluates every property of tbl for prt and returns the shared InpVarTable for it,
            ''' reusing an equal variant or registering a new one. SetReferencesInString later finds
            ''' these tables by name and by their parts lists.
            ''' </summary>
            Public Function CreateOrModifyIVTable(ByVal tbl As GlbVariation.Table, ByVal tblType As GlbVariation.Table.TableListType, ByVal prt As GlbParts.Part) As InpVarTable
                Dim retIVT As InpVarTable = Nothing
                ' Called for prt before any table property is evaluated against it.
                If prt IsNot Nothing Then
                    prt.DP_Type.PreGetEvaluatedValue(True, prt)
                End If
                Dim blnOfSprop As Boolean = False
                ' Every list type other than GlobalModel evaluates in the part's solver-property
                ' context.
                If tblType <> GlbVariation.Table.TableListType.GlobalModel Then
                    blnOfSprop = True
                End If

                Dim evalTProps As New List(Of GlbVariation.TableProp)

                For Each tprop In tbl.tableProps
                    Dim tp As New GlbVariation.TableProp
                    tp.iv1 = tprop.iv1
                    ' Each evaluation gets its own one-entry trail naming the table and IV, used
                    ' in messages from that evaluation.
                    Dim lstSTR As New List(Of String)
                    lstSTR.Add("Table < " + tbl.name + " > IV " + CStr(tprop.iv1))
                    tp.value = GlbUtility.Util.EvaluateExpression(tprop.value, prt, blnOfSprop, lstSTR)
                    evalTProps.Add(tp)
                Next

                Select Case tblType
                    ' Complex-model tables are kept in tablesCmpPrt as a list of variants per
                    ' name. prt joins the first variant with identical evaluated properties.
                    ' Otherwise a new variant with prt as its part is appended, and the list is
                    ' created on first use.
                    Case GlbVariation.Table.TableListType.CmpModel
                        If GlbUtility.Util.DicHas(tablesCmpPrt, tbl.name) Then
                            Dim tbll As List(Of InpVarTable)
                            tbll = DirectCast(GlbUtility.Util.DicGet(tablesCmpPrt, tbl.name), List(Of InpVarTable))
                            For Each ivt In tbll
                                If isTableSame(ivt, tbl, evalTProps) Then
                                    retIVT = ivt
                                    ivt.parts.Add(prt)
                                    Exit For
                                End If
                            Next
                        End If
                        If retIVT Is Nothing Then
                            retIVT = New InpVarTable(tbl, tblType, prt, evalTProps)
                            If GlbUtility.Util.DicHas(tablesCmpPrt, tbl.name) Then
                                Dim tbll = DirectCast(GlbUtility.Util.DicGet(tablesCmpPrt, tbl.name), List(Of InpVarTable))
                                tbll.Add(retIVT)
                            Else
                                Dim tbll As New List(Of InpVarTable)
                                tbll.Add(retIVT)
                                GlbUtility.Util.DicAdd(tablesCmpPrt, tbl.name, tbll)
                            End If
                        End If
                    ' Part-type-definition tables use the same variant scheme but are stored in
                    ' tablesRegPrt, the store that solver-property expressions search.
                    Case GlbVariation.Table.TableListType.CmpPartTypeDef
                        If GlbUtility.Util.DicHas(tablesRegPrt, tbl.name) Then
                            Dim tbll As List(Of InpVarTable)
                            tbll = DirectCast(GlbUtility.Util.DicGet(tablesRegPrt, tbl.name), List(Of InpVarTable))
                            For Each ivt In tbll
                                If isTableSame(ivt, tbl, evalTProps) Then
                                    retIVT = ivt
                                    ivt.parts.Add(prt)
                                    Exit For
                                End If
                            Next
                        End If
                        If retIVT Is Nothing Then
                            retIVT = New InpVarTable(tbl, tblType, prt, evalTProps)
                            If GlbUtility.Util.DicHas(tablesRegPrt, tbl.name) Then
                                Dim tbll = DirectCast(GlbUtility.Util.DicGet(tablesRegPrt, tbl.name), List(Of InpVarTable))
                                tbll.Add(retIVT)
                            Else
                                Dim tbll As New List(Of InpVarTable)
                                tbll.Add(retIVT)
                                GlbUtility.Util.DicAdd(tablesRegPrt, tbl.name, tbll)
                            End If
                        End If
                    Case GlbVariation.Table.TableListType.GlobalModel
                        ' A global-model table is kept once per name; a later call returns the
                        ' existing one without comparing properties and without adding prt to its
                        ' parts.
                        If GlbUtility.Util.DicHas(tablesModel, tbl.name) Then
                            retIVT = DirectCast(GlbUtility.Util.DicGet(tablesModel, tbl.name), InpVarTable)
                        End If
                        If retIVT Is Nothing Then
                            retIVT = New InpVarTable(tbl, tblType, prt, evalTProps)
                            GlbUtility.Util.DicAdd(tablesModel, tbl.name, retIVT)
                        End If
                End Select

                ' Any list type not handled above returns Nothing.
                Return retIVT
            End Function

        End Class

    End Class

End Module
