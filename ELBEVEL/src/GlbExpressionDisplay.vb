Module GlbExpressionDisplay
    ''' <summary>
    ''' Removes every outermost [ ... ] group, including any brackets nested inside it, then drops
    ''' the "$#ME" and "T#" markers. For example "a[x[y]]+b" becomes "a+b".
    ''' </summary>
    Public Function CreateStrippedDownExpression(ByVal expression As String) As String
        Dim strLoc As String = expression


        Dim expStr As String = strLoc
        Dim bracketCount As Integer = 0, startBracketLoc As Integer = -1
        ' Scanning from the end means each removal only shifts characters already visited, so i
        ' stays valid. startBracketLoc is set by the first "]" seen at depth zero, which closes
        ' the outermost group.
        For i = expStr.Length - 1 To 0 Step -1
            If expStr(i) = "]" Then
                If bracketCount = 0 Then
                    startBracketLoc = i
                End If
                bracketCount += 1
            ElseIf expStr(i) = "[" Then
                bracketCount -= 1
                If bracketCount = 0 Then
                    expStr = expStr.Remove(i, startBracketLoc - i + 1)
                End If
            End If
        Next
        expStr = expStr.Replace("$#ME", "")
        expStr = expStr.Replace("T#", "")

        Return expStr
    End Function


    ''' <summary>
    ''' Turns each a/b into \frac{a}{b}. Each pass removes one "/", so the loop ends. For example
    ''' "x/2+1" becomes "\frac{x}{2}+1", and "(x)/(2)" becomes "\frac{x}{2}".
    ''' </summary>
    Private Function ReplaceDividesWithFractions(ByVal expression As String) As String
        Dim strLoc As String = expression
        If (Not expression.Contains("/")) Then
            Return strLoc
        End If
        Do While strLoc.Contains("/")
            Dim divideLoc As Integer = strLoc.IndexOf("/")
            Dim parenc As Integer, i As Integer, ch As Char
            parenc = 0

            ' The denominator ends at an unmatched ")" or at an operator or brace at depth zero.
            ' If nothing stops it, i ends at strLoc.Length and the denominator runs to the end.
            For i = divideLoc + 1 To strLoc.Length - 1
                ch = strLoc(i)
                Select Case ch
                    Case ")"
                        parenc -= 1
                        If parenc < 0 Then
                            'found end of formula
                            Exit For
                        End If
                    Case "("
                        parenc += 1
                    Case Else
                        'We should not have an operator that is not inside parens
                        'such as 1/4+5  (parens around 4 are not needed)
                        If parenc = 0 Then
                            If GlbUtility.Util.IsOperator(ch) Then
                                Exit For
                            ElseIf ch = "{" Then
                                Exit For
                            ElseIf ch = "}" Then
                                Exit For
                            End If
                        End If
                End Select
            Next
            Dim divText As String
            divText = strLoc.Substring(divideLoc + 1, i - (divideLoc + 1))

            'Do not put in parens for things like (x)/(2) this gives the wrong result
            If divText.StartsWith("(") AndAlso divText.EndsWith(")") Then
                ' i steps back onto the closing paren to remove it. It steps back again because
                ' the opening paren before it is also gone.
                i -= 1
                strLoc = strLoc.Remove(i, 1)
                strLoc = strLoc.Remove(divideLoc + 1, 1)
                i -= 1
            End If

            ' The later position goes first so that divideLoc + 1 still points just after the
            ' slash. Removing the slash then leaves divideLoc on the new "{".
            strLoc = strLoc.Insert(i, "}")
            strLoc = strLoc.Insert(divideLoc + 1, "{")
            strLoc = strLoc.Remove(divideLoc, 1)

            parenc = 0
            ' The numerator is scanned leftward from just before the "{" that now sits at
            ' divideLoc.
            For i = divideLoc - 1 To 0 Step -1
                ch = strLoc(i)
                Select Case ch
                    Case "(", "{"
                        parenc -= 1
                        If parenc < 0 Then
                            'found end of formula
                            Exit For
                        End If
                    Case ")", "}"
                        parenc += 1
                    ' A backslash or caret never ends the numerator, so a backslash command or a
                    ' power left of the slash stays inside it.
                    Case "\", "^" 'do not include greek symbols
                    Case Else
                        If parenc = 0 Then
                            If GlbUtility.Util.IsOperator(ch) Then
                                Exit For
                            ElseIf ch = "{" Then
                                Exit For
                            ElseIf ch = "}" Then
                                Exit For
                            End If
                        End If
                End Select
            Next
            'add one back
            i += 1
            'Grab a new div text, the string is longer because we have put braces in to it
            divText = strLoc.Substring(i, divideLoc - i)

            'Do not put in parens for things like (x)/(2) this gives the wrong result
            If divText.StartsWith("(") AndAlso divText.EndsWith(")") Then
                ' Both removals are left of divideLoc, so it moves back by one for each and stays
                ' on the "{" of the denominator.
                strLoc = strLoc.Remove(i, 1)
                divideLoc -= 1
                strLoc = strLoc.Remove(divideLoc - 1, 1)
                divideLoc -= 1
            End If

            ' "}" goes in first at the higher index, so i still marks the start of the numerator
            ' for the "\frac{" insert.
            strLoc = strLoc.Insert(divideLoc, "}")
            strLoc = strLoc.Insert(i, "\frac{")
        Loop
        Return strLoc
    End Function

    'replace brackets when you see a ^
    Private Function AddBracketsForPowers(ByVal expression As String) As String
        ' Wraps each exponent in braces: "x^2+1" becomes "x^{2}+1" and "x^(a+b)" becomes
        ' "x^{(a+b)}". The exponent ends at an unmatched ")", at an operator or brace at depth
        ' zero, or at the end of the string.
        Dim strLoc As String = expression
        Dim i As Integer
        Dim foundPower As Boolean = False
        Dim parenc As Integer = 0
        While i < strLoc.Length
            If foundPower Then
                Dim ch As Char = strLoc(i)
                Select Case ch
                    Case ")"
                        parenc -= 1
                        If parenc < 0 Then
                            'found end of formula
                            foundPower = False
                            ' The "}" goes before the ")", so the exponent stays inside the
                            ' parentheses around the power. i then skips the ")" that was shifted
                            ' right.
                            strLoc = strLoc.Insert(i, "}")
                            i += 1
                        End If
                    Case "("
                        parenc += 1
                    Case "\" 'do not include greek symbols
                    Case Else
                        If parenc = 0 Then
                            If Not GlbUtility.Util.IsOperator(ch) Then
                                ' A brace at depth zero comes from the fraction pass, so an
                                ' exponent inside \frac{...} stops at the brace that closes its
                                ' part.
                                If (ch = "}") OrElse (ch = "{") Then
                                    'nested powers
                                    foundPower = False
                                    strLoc = strLoc.Insert(i, "}")
                                    i += 1
                                End If
                            Else
                                'found end of formula
                                foundPower = False
                                strLoc = strLoc.Insert(i, "}")
                                i += 1
                            End If
                        End If
                End Select
            Else
                If strLoc(i) = "^" Then
                    foundPower = True
                    parenc = 0
                    ' i moves over the inserted "{" so the scan starts at the first character of
                    ' the exponent.
                    strLoc = strLoc.Insert(i + 1, "{")
                    i += 1
                End If
            End If
            i += 1
        End While
        If foundPower = True Then
            'The last part of the expression was a power
            strLoc = strLoc.Insert(i, "}")
        End If
        Return strLoc
    End Function

    'replace brackets when you have a sqrt(something or other)
    Private Function UpdateForSQRT(ByVal expression As String) As String
        ' Turns "sqrt" in any letter case into \sqrt{...}, ending the argument by the same rules
        ' as AddBracketsForPowers. If the argument is wrapped in one pair of parentheses, they are
        ' dropped: "sqrt(x)+1" becomes "\sqrt{x}+1".
        Dim strLoc As String = expression
        Dim i As Integer
        Dim foundSqrt As Boolean = False
        Dim parenc As Integer = 0
        ' tmpLoc is the index of the "{" opened after the current sqrt, so tmpLoc + 1 is the first
        ' character of its argument.
        Dim tmpLoc As Integer = 0
        While i < strLoc.Length
            If foundSqrt Then
                Dim ch As Char = strLoc(i)
                Select Case ch
                    Case ")"
                        parenc -= 1
                        If parenc < 0 Then
                            'found end of formula
                            foundSqrt = False
                            strLoc = strLoc.Insert(i, "}")
                            i += 1
                        End If
                    Case "("
                        parenc += 1
                    Case "\" 'do not include greek symbols
                    Case Else
                        If parenc = 0 Then
                            If Not GlbUtility.Util.IsOperator(ch) Then
                                If (ch = "}") OrElse (ch = "{") Then
                                    'nested powers
                                    foundSqrt = False
                                    strLoc = strLoc.Insert(i, "}")
                                    ' Only the first and last characters of the argument are
                                    ' checked. i - 1 is the last character before the "}" just
                                    ' inserted.
                                    If (strLoc(i - 1) = ")") AndAlso (strLoc(tmpLoc + 1) = "(") Then
                                        'We have a ( around just which we are going to get rid of, removed unnecessary braces
                                        strLoc = strLoc.Remove(i - 1, 1)
                                        strLoc = strLoc.Remove(tmpLoc + 1, 1)
                                        i -= 2 '2 because one brace was taken away
                                    End If
                                    i += 1
                                End If
                            Else
                                'found end of formula
                                foundSqrt = False
                                strLoc = strLoc.Insert(i, "}")
                                If (strLoc(i - 1) = ")") AndAlso (strLoc(tmpLoc + 1) = "(") Then
                                    'We have a ( around just which we are going to get rid of, removed unnecessary braces
                                    strLoc = strLoc.Remove(i - 1, 1)
                                    strLoc = strLoc.Remove(tmpLoc + 1, 1)
                                    i -= 2 '2 because one brace was taken away
                                End If
                                i += 1
                            End If
                        End If
                End Select
            Else
                If (Char.ToUpper(strLoc(i)) = "S") Then
                    i += 1
                    If strLoc.Length > i AndAlso Char.ToUpper(strLoc(i)) = "Q" Then
                        i += 1
                        If strLoc.Length > i AndAlso Char.ToUpper(strLoc(i)) = "R" Then
                            i += 1
                            If strLoc.Length > i AndAlso Char.ToUpper(strLoc(i)) = "T" Then
                                foundSqrt = True
                                parenc = 0
                                ' Once the backslash is in, the "t" sits at i + 1, so the "{" goes
                                ' at i + 2, right after "sqrt". The letters keep the case they
                                ' were typed in.
                                strLoc = strLoc.Insert(i - 3, "\")
                                tmpLoc = i + 2
                                strLoc = strLoc.Insert(tmpLoc, "{")
                                i += 2
                            End If
                        End If
                    End If
                End If
            End If
            i += 1
        End While
        If foundSqrt = True Then
            'The last part of the expression was a square root
            strLoc = strLoc.Insert(i, "}")
            If (strLoc(i - 1) = ")") AndAlso (strLoc(tmpLoc + 1) = "(") Then
                'We have a ( around just which we are going to get rid of, removed unnecessary braces
                strLoc = strLoc.Remove(i - 1, 1)
                strLoc = strLoc.Remove(tmpLoc + 1, 1)
                i -= 2 '2 because one brace was taken away
            End If
        End If
        Return strLoc
    End Function

    Private Function RemoveReplaceBadSymbols(ByVal expression As String) As String
        Dim strLoc As String = expression
        strLoc = strLoc.Replace("$", "|")
        strLoc = strLoc.Replace("#", "|")
        Return strLoc
    End Function


    Private Function ReplaceGreekSymbols(ByVal expression As String) As String
        Dim strLoc As String = expression
        ' The isolation check keeps short names from matching inside longer ones. Once "beta"
        ' becomes "\beta", its "eta" follows a letter and is left alone. Matching is
        ' case-sensitive, so "Gamma" and "gamma" need separate entries.
        Dim greekSymobls() As String = New String() {"sin", "cos", "tan", "log", "ln", "Gamma", "Lambda", "Sigma", "Psi", "Delta", "Xi", "Upsilon", "Omega", "Theta", "Pi", "Phi", "alpha", "beta", "gamma", "delta", "epsilon", "zeta", "eta", "theta", "iota", "kappa", "lambda", "mu", "nu", "xi", "pi", "rho", "sigma", "tau", "upsilon", "phi", "chi", "psi", "omega"}
        For i As Integer = 0 To greekSymobls.Length - 1
            strLoc = ReplaceStringIfDelimitedBySymbols(strLoc, greekSymobls(i), "\" & greekSymobls(i))
        Next
        Return strLoc
    End Function

    'The string str will be replaced if it is an isolated string.  It is not isolated if there is another letter next to it.  For example in
    'the expression x+pi*delta
    'pi and delta in the expression are isolated, however in the expression
    'abcdelta, the delta is not.  (it is isolated s well sometimes like in a*delta*b)
    Private Function ReplaceStringIfDelimitedBySymbols(ByVal expression As String, ByVal str As String, ByVal replaceString As String) As String
        ' Example: "x+pi" becomes "x+\pi", while "alpi" and "pix" are left as they are.
        Dim strLoc As String = expression

        Dim ind As Integer = strLoc.IndexOf(str, 0)
        While ind <> -1
            If ind <> 0 AndAlso Char.IsLetterOrDigit(strLoc(ind - 1)) Then
                'We are not isolated because the start of the string is proceded by a letter or digit
                ind += 1
            ElseIf ind + str.Length <> strLoc.Length AndAlso Char.IsLetterOrDigit(strLoc(ind + str.Length)) Then
                'We are not isolated because the end of the string is ended by a letter or digit
                ind += 1
            Else
                'We are now isolated so we will replace the value
                strLoc = strLoc.Remove(ind, str.Length)
                strLoc = strLoc.Insert(ind, replaceString)
                ' Moving past the start of the inserted text stops the same occurrence, now
                ' shifted right inside replaceString, from matching again. For "x+pi" with "\pi",
                ' ind goes from 2 to 4.
                ind += replaceString.Length - str.Length + 1
            End If
            ind = strLoc.IndexOf(str, ind)
        End While
        Return strLoc
    End Function

    Private Function ReplaceParensWEQParens(ByVal expression As String) As String
        Dim strLoc As String = expression
        ' \left( and \right) let the renderer size the parentheses to their contents.
        strLoc = strLoc.Replace("(", "\left(")
        'Replace the end parens with the right brace that is equivalent
        strLoc = strLoc.Replace(")", "\right)")
        Return strLoc
    End Function

    'Add on leading zeros if numbers start with "." for example .45.  The 0 will be added on to get 0.45
    Private Function AddLeadingZeros(ByVal expression As String) As String
        ' totalOffset is the index in expLoc just past the current dot, and strLoc holds the text
        ' after that dot. "2*.5" becomes "2*0.5", ".45" becomes "0.45", and "1.5" is unchanged
        ' because a number precedes the dot.
        Dim expLoc As String = expression
        Dim strLoc As String = expLoc
        Dim totalOffset As Integer = 0
        Do While strLoc.Contains(".")
            Dim decInd As Integer = strLoc.IndexOf(".")
            totalOffset += decInd + 1
            strLoc = strLoc.Substring(decInd + 1)
            Dim charIndex As Integer = totalOffset - 2
            If charIndex >= 0 Then
                If Not GlbUtility.Util.IsNumber(expLoc(charIndex)) Then
                    expLoc = expLoc.Insert(charIndex + 1, "0")
                    ' Keeps totalOffset aligned with expLoc after the inserted zero.
                    totalOffset += 1
                End If
            Else
                expLoc = expLoc.Insert(0, "0")
                totalOffset += 1
            End If
        Loop
        Return expLoc
    End Function

    Private Function ReplaceMultiplyWBullets(ByVal expression As String) As String
        Dim strLoc As String = expression
        strLoc = strLoc.Replace("*", "{\bullet}")
        Return strLoc
    End Function

    ''' <summary>
    ''' Wraps the run of letters and digits after "_" in braces: "T_in+1" becomes "T_{in}+1". Any
    ''' other character ends the subscript, except a backslash at its start: "x_\alpha" becomes "x_{\alpha}".
    ''' </summary>
    Private Function ReplaceUnderscores(ByVal expression As String) As String
        Dim strLoc As String = expression
        Dim i As Integer
        Dim foundUnderscore As Boolean = False
        Dim parenc As Integer = 0
        While i < strLoc.Length
            If foundUnderscore Then
                Dim ch As Char = strLoc(i)
                If Not (Char.IsLetterOrDigit(ch) OrElse (ch = "\"c AndAlso strLoc(i - 1) = "{"c)) Then
                    'found end of formula
                    foundUnderscore = False
                    strLoc = strLoc.Insert(i, "}")
                    i += 1
                End If
            Else
                If strLoc(i) = "_" Then
                    foundUnderscore = True
                    parenc = 0
                    strLoc = strLoc.Insert(i + 1, "{")
                    i += 1
                End If
            End If
            i += 1
        End While
        If foundUnderscore = True Then
            'The last part of the expression was a subscript
            strLoc = strLoc.Insert(i, "}")
        End If
        Return strLoc
    End Function

    ' this function gives an equation that mimeTex can process in image form
    Function GetEQ2ImgExpression(ByVal expression As String) As String
        ' Stripping goes first because it matches "[", "$#ME" and "T#", and
        ' RemoveReplaceBadSymbols later turns "$" and "#" into "|". Fractions come before the
        ' power and sqrt passes, whose scans stop at the braces that pass inserts. Parentheses
        ' become \left( and \right) last because every earlier scan counts bare "(" and ")".
        Dim strLoc As String = expression

        'gets rid of all [$#ME ] static labels of other elements
        strLoc = CreateStrippedDownExpression(strLoc)
        strLoc = AddLeadingZeros(strLoc)
        strLoc = ReplaceDividesWithFractions(strLoc)
        strLoc = AddBracketsForPowers(strLoc)
        strLoc = UpdateForSQRT(strLoc)
        strLoc = RemoveReplaceBadSymbols(strLoc)
        strLoc = ReplaceGreekSymbols(strLoc)
        strLoc = ReplaceUnderscores(strLoc)
        strLoc = ReplaceMultiplyWBullets(strLoc)
        strLoc = ReplaceParensWEQParens(strLoc)
        strLoc = "{" & strLoc & "}"
        Return strLoc
    End Function

    Function GetImageFromExpression(ByVal expression As String) As Drawing.Image
        Dim Result As System.Drawing.Image = Nothing
        'replace any label that is there
        expression = GetEQ2ImgExpression(expression)
        ' The name is relative, so the file lands in the current working directory. The old file
        ' is deleted first so that a failed render returns Nothing instead of the previous image.
        Dim gifFileName As String = "expression.gif"
        If System.IO.File.Exists(gifFileName) Then
            System.IO.File.Delete(gifFileName)
        End If

        Dim mimeStr As String = """" & GlbUtility.PthGUI & "mimetex.exe"""
        ' Quotes are removed because the expression is passed as one quoted argument, and a quote
        ' inside it would end the argument early. Shell waits for the renderer to exit before the
        ' file is checked.
        Shell(mimeStr & " -e """ & gifFileName & """ """ & expression.Replace("""", "") & """", AppWinStyle.Hide, True)
        If System.IO.File.Exists(gifFileName) Then
            Result = GlbUtility.Util.getImageFromFile(gifFileName)
        End If
        Return Result
    End Function

End Module
