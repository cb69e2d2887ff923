''' <summary>
''' Dialog that turns the model's load cases into solver input files and runs them. Run is the entry
''' point. With no load cases it writes a single input named after the model file. Otherwise it
''' takes the checked cases and expands any parameterized values through getEndLoadCases into one
''' case per combination of values. It runs each case through CreateFNameInpAndRun and docks a
''' Solver Manager when there is more than one. getEndLoadCases uses incArrIndices as an odometer
''' over per-variable value lists, while strRunLocation, the shared proj object and the combo box of
''' last-run input names carry state between the steps.
''' </summary>
Public Class frmRun
    ''' <summary>
    ''' Target input path for a run. Run overwrites it with its fileName argument and clears it
    ''' again after both load-case-driven branches.
    ''' </summary>
    Public strRunLocation As String
    ''' <summary>
    ''' When no path is set, derives one from CMod.fileName via Util.getFileNameWOextFromFileName
    ''' plus ".inp". An unsaved model (empty fileName) aborts the run with an exception.
    ''' </summary>
    Private Sub CheckInputFName()
        If strRunLocation = "" Then
            If CMod.fileName = "" Then
                Throw New Exception("Please save the file before running.")
            End If
            strRunLocation = Util.getFileNameWOextFromFileName(CMod.fileName) + ".inp"
        End If
    End Sub

    ''' <summary>
    ''' Three branches: an explicit fileName runs that file as is, with no load case and recreation
    ''' forced off whatever blnRecreateInputFile says; an empty loadCases list runs one input at
    ''' strRunLocation; otherwise every expanded checked case gets its own input file and job.
    ''' </summary>
    Public Sub Run(Optional ByVal fileName As String = "", Optional ByVal blnRecreateInputFile As Boolean = True, Optional ByVal efloDir As String = "", Optional ByVal restart As Boolean = False, Optional ByVal resFileName_ As String = "")

        strRunLocation = fileName

        ' Cleared so getEndLoadCases records parameter IDs only when this method builds a new
        ' Project further down.
        proj = Nothing
        CheckInputFName()

        If fileName <> "" Then
            CreateFNameInpAndRun(fileName, Nothing, False, efloDir, False, restart, resFileName_)
        ElseIf CMod.loadCases.Count = 0 Then 'No load cases, include params
            CreateFNameInpAndRun(strRunLocation, Nothing, blnRecreateInputFile, efloDir, False, restart, resFileName_)

            cboInputLastRunFName.Items.Clear()
            cboInputLastRunFName.Items.Add(strRunLocation)
            cboInputLastRunFName.SelectedIndex = 0
            strRunLocation = ""
        Else
            Dim inpFName As String
            strRunLocation = ""
            Dim outFNamesFrmCreateFNameInpAndRun As List(Of String)
            Dim inpFNamesAddedIntoFrmSolverMgr As List(Of String)
            Dim fNmWOext As String = Util.getFileNameWOextFromFileName(CMod.fileName)

            outFNamesFrmCreateFNameInpAndRun = New List(Of String)

            Dim ind As Integer = 0
            cboInputLastRunFName.Items.Clear()

            ' GetItemChecked takes a position, so a running index is kept alongside the For Each.
            Dim lcsChkd As New List(Of LoadCase)
            For Each lc In chklstLoadCase.Items
                If chklstLoadCase.GetItemChecked(ind) Then
                    lcsChkd.Add(lc)
                End If
                ind = ind + 1
            Next

            proj = New ELBEVEL.Project

            ' proj must exist before this call so the expansion can add parameter indices to
            ' proj.paramVarIDs.
            Dim lcs As List(Of LoadCase) = getEndLoadCases(lcsChkd, CMod.expressionInfos)
            proj.variables = CMod.expressionInfos
            proj.endLoadCases = lcs
            proj.fileName = CMod.fileName

            Dim blnMakeBatchMaker As Boolean = False
            ' Only more than one expanded case triggers batch mode and the Solver Manager; a
            ' single case runs on its own.
            If lcs.Count > 1 Then
                blnMakeBatchMaker = True
            End If

            inpFNamesAddedIntoFrmSolverMgr = New List(Of String)
            Dim jobs As New List(Of Job)
            For Each lc As LoadCase In lcs
                ' For a model "beam" and an expanded case "LC1_2_Volta1" this gives
                ' "beam_LC1_2_Volta1.inp".
                inpFName = fNmWOext & "_" & lc.name & ".inp"
                Dim job As Job = CreateFNameInpAndRun(inpFName, lc, blnRecreateInputFile, efloDir, blnMakeBatchMaker, restart, resFileName_)

                cboInputLastRunFName.Items.Add(inpFName)

                inpFNamesAddedIntoFrmSolverMgr.Add(job.inpFileName)
                outFNamesFrmCreateFNameInpAndRun.Add(job.outFileName)

                jobs.Add(job)
            Next

            If blnMakeBatchMaker Then
                Dim f As New ctlSolverManager(jobs)
                DockManager.ShowDockedCtl(f, "Solver Manager", DockContentType.SolverManager, Nothing)
            End If


            If cboInputLastRunFName.Items.Count > 0 Then
                cboInputLastRunFName.SelectedIndex = 0
            End If
            ' Checked after the loop: with nothing checked, lcs is empty, no job runs and this
            ' error reports it.
            If outFNamesFrmCreateFNameInpAndRun.Count = 0 Then
                Throw New Exception("Please select at least one load case")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps at most the first five characters, e.g. "Voltage" becomes "Volta" and "Vol" stays
    ''' "Vol".
    ''' </summary>
    Private Function GetShortName(ByVal name As String) As String
        Dim retValue As String = ""

        retValue = name.Substring(0, Math.Min(name.Length, 5))

        Return retValue
    End Function

    ''' <summary>
    ''' Expands each load case into every combination of its values. A case with no "$PARA" value
    ''' passes through unchanged; otherwise each value gets a list of candidates and one new case is
    ''' emitted per combination.
    ''' </summary>
    Public Function getEndLoadCases(ByVal lstLoadCases As List(Of LoadCase), ByVal expressionInfos As List(Of ExpressionInfo)) As List(Of LoadCase)
        Dim retList As New List(Of LoadCase)

        Dim blnIsParam As Boolean
        Dim d As Dictionary(Of Integer, List(Of String))
        For Each lc As LoadCase In lstLoadCases
            d = New Dictionary(Of Integer, List(Of String))

            Dim lstKeys As New List(Of Integer)
            Dim lstParamKeys As New List(Of Integer)

            blnIsParam = False
            Dim value As String
            For ind As Integer = 0 To lc.values.Count - 1
                value = lc.values(ind)

                ' A parameterized value holds a start, an end and a count of intermediate steps,
                ' separated by '#'.
                If value.StartsWith("$PARA") Then 'Parameterized dede
                    Dim lstValues As New List(Of String)

                    Dim arrStr() As String = value.Split(New Char() {"#"c}, StringSplitOptions.RemoveEmptyEntries) '$PARA,#5.5,#7.7,#1 will split into $PARA,5.5,7.7,1

                    Dim initVal As Single = Util.ConvertStringToSingle(arrStr(1))
                    Dim finVal As Single = Util.ConvertStringToSingle(arrStr(2))
                    ' Implicit string-to-Integer conversion, so a non-numeric step count throws.
                    Dim numSteps As Integer = arrStr(3)

                    ' Produces numSteps+2 evenly spaced values, e.g. start 1, end 2, 3 steps: step
                    ' 0.25 gives 1, 1.25, 1.5, 1.75, 2. With 0 steps only start and end remain.
                    lstValues.Add(initVal)
                    If numSteps > 0 Then
                        Dim step_ As Single = (finVal - initVal) / (numSteps + 1)
                        For i As Integer = 1 To numSteps
                            lstValues.Add(initVal + step_ * i)
                        Next
                    End If
                    lstValues.Add(finVal)

                    lstKeys.Add(ind)
                    lstParamKeys.Add(ind)
                    ' proj is Nothing when called from btnInput_Click or after Run's reset, so
                    ' indices are recorded only during a load-case run.
                    If Not proj Is Nothing Then
                        proj.paramVarIDs.Add(ind)
                    End If
                    d.Add(ind, lstValues)

                    blnIsParam = True
                Else
                    ' A fixed value becomes a one-item list, an odometer digit that rolls over on
                    ' every increment and so always stays at index 0.
                    Dim lstValues As New List(Of String)
                    lstValues.Add(lc.values(ind))
                    lstKeys.Add(ind)
                    d.Add(ind, lstValues)
                End If
            Next

            If blnIsParam Then
                Dim arrIndices() As Integer 'Indices of each Key'th parameter (Key taken from lstKeys)
                ReDim arrIndices(d.Count - 1)
                ' Starting the first digit at -1 makes the first increment yield all zeros, the
                ' first combination.
                arrIndices(0) = -1
                Dim blnIterValid As Boolean = True
                Dim tmpIter As Integer = 1
                ' Ends when incArrIndices rolls past the last digit, after every combination has
                ' been emitted once.
                While blnIterValid
                    blnIterValid = False
                    blnIterValid = incArrIndices(0, arrIndices, lstKeys, d)

                    If blnIterValid Then
                        Dim lcNew As New ELBEVEL.LoadCase
                        Dim strModifiedVariables As String = ""

                        For ind As Integer = 0 To lc.values.Count - 1
                            Dim name As String = expressionInfos(ind).name

                            If lstKeys.Contains(ind) Then
                                ' lstKeys holds every index 0..n-1 in order, so indKey equals ind
                                ' here.
                                Dim indKey As Integer = lstKeys(ind)
                                Dim d_ind_key As List(Of String) = d(indKey)
                                Dim arrInd As Integer = arrIndices(ind)

                                Dim paramValue As String = d_ind_key(arrInd)

                                If lstParamKeys.Contains(ind) Then
                                    ' Tags the name with each parameter's short name and 1-based
                                    ' value position, e.g. "_Volta2" for the second value of
                                    ' "Voltage".
                                    strModifiedVariables = strModifiedVariables + "_" + GetShortName(name) + (arrInd + 1).ToString
                                End If

                                lcNew.values.Add(paramValue)
                            Else
                                If lstParamKeys.Contains(ind) Then
                                    strModifiedVariables = strModifiedVariables + "_" + GetShortName(name) + (ind + 1).ToString
                                End If
                                lcNew.values.Add(lc.values(ind))
                            End If
                        Next

                        ' Example: case "LC1", third combination, parameter "Voltage" at its
                        ' second value gives "LC1_3_Volta2".
                        lcNew.name = lc.name + "_" + tmpIter.ToString + strModifiedVariables

                        ' Long parameter lists are cut to 200 characters, so distinct combinations
                        ' can end up with names sharing the same prefix.
                        If lcNew.name.Length > 200 Then
                            lcNew.name = lcNew.name.Substring(0, 200)
                        End If

                        tmpIter = tmpIter + 1

                        retList.Add(lcNew)
                    End If
                End While
            Else
                retList.Add(lc)
            End If
        Next

        Return retList
    End Function

    ''' <summary>
    ''' Advances arrIndices like an odometer, digit 0 fastest. Sizes [3,1,2] from [-1,0,0] give
    ''' [0,0,0], [1,0,0], [2,0,0], [0,0,1], [1,0,1], [2,0,1], then False: six combinations, the
    ''' product of the list sizes.
    ''' </summary>
    Private Function incArrIndices(ByVal i As Integer, ByRef arrIndices() As Integer, ByVal lstIndKeys As List(Of Integer), ByVal dicValues As Dictionary(Of Integer, List(Of String))) As Boolean
        ' Positions are looked up as dictionary keys, which getEndLoadCases fills as 0..n-1.
        If Not dicValues.ContainsKey(i) Then
            Return False 'not valid iteration
        End If

        If arrIndices(i) = dicValues(i).Count - 1 Then
            arrIndices(i) = 0 'set this to the first iteration again
            ' A carry out of the last digit means all combinations are done; the digits are left
            ' at zero and False stops the caller.
            If i + 1 <= lstIndKeys.Count - 1 Then
                Return incArrIndices(i + 1, arrIndices, lstIndKeys, dicValues)
            Else
                Return False
            End If
        Else
            arrIndices(i) = arrIndices(i) + 1
            Return True
        End If
    End Function

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Try
            ' The dialog is hidden before the run, and any exception from Run is passed to
            ' Util.PrintErr.
            Me.Hide()
            Run("", True, "", chkRestartFile.Checked, txtRestartFileName.Text)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one load case's input to a user-chosen file and records it as the run location and
    ''' the only last-run entry. Cancelling the dialog changes nothing.
    ''' </summary>
    Public Sub Create_Input(ByVal lc As LoadCase, ByVal restart As Boolean)
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim cInp As New clsInput
            Util.DoCmd("Creating Input File...", False)
            cInp.Create_Input_File(SaveFileDialog1.FileName, lc, restart)

            strRunLocation = SaveFileDialog1.FileName

            cboInputLastRunFName.Items.Clear()
            cboInputLastRunFName.Items.Add(SaveFileDialog1.FileName)
            cboInputLastRunFName.SelectedIndex = 0

            Util.DoCmd("Ready", False)
        End If
    End Sub

    ''' <summary>
    ''' Writes input files for the expanded checked cases without running the solver, using the same
    ''' naming as Run.
    ''' </summary>
    Private Sub btnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInput.Click
        Try
            Dim strFNameWOext As String = Util.getFileNameWOextFromFileName(CMod.fileName)

            Dim lcsChkd As New List(Of LoadCase)

            Dim ind As Integer = 0
            For Each lc In chklstLoadCase.Items
                If chklstLoadCase.GetItemChecked(ind) Then
                    lcsChkd.Add(lc)
                End If
                ind = ind + 1
            Next


            Dim lcs As List(Of LoadCase) = getEndLoadCases(lcsChkd, CMod.expressionInfos)

            For Each lc As LoadCase In lcs
                ' A new builder per case, as Run has: a used one still holds the last case's parts.
                Dim cInp As New clsInput
                Dim inpFName As String = strFNameWOext & "_" & lc.name & ".inp"
                Util.DoCmd("Creating Input File..." & inpFName, False)
                ' Lets the UI process pending events between files so the status text can update.
                Util.DoEvents()
                cInp.Create_Input_File(inpFName, lc, chkRestartFile.Checked)
            Next
            Util.DoCmd("Ready", False)
        Catch ex As System.Exception
            MsgBox(ex.Message + Chr(13) + Chr(10) + ex.StackTrace)
        End Try
    End Sub

    Private Sub btnViewInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewInput.Click
        Try
            ' The combo holds the last inputs written by Run or Create_Input, but the user may
            ' also type a path.
            If cboInputLastRunFName.Text = "" Then
                MsgBox("Input File Name must be set in the Input File text box")
                Exit Sub
            End If
            ' Opens the file with whatever program the shell associates with its extension.
            Process.Start(cboInputLastRunFName.Text)
        Catch ex As Exception
            MsgBox(ex.Message + Chr(13) + Chr(10) + ex.StackTrace)
        End Try
    End Sub

    Private Sub frmRun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Mirrors the model's DisplayDebug flag (1 means on). Setting Checked also fires
            ' chkDisplayDebug_CheckedChanged, which writes the same value back.
            If CMod.modelVariables.DisplayDebug = 1 Then
                chkDisplayDebug.Checked = True
            Else
                chkDisplayDebug.Checked = False
            End If

            If CMod.loadCases.Count = 0 Then 'No load cases, include params
                pnlLoadCase.Hide()
            Else
                chklstLoadCase.Items.Clear()
                pnlLoadCase.Show()

                For Each lc In CMod.loadCases
                    chklstLoadCase.Items.Add(lc)
                Next

                ' loadCases is non-empty in this branch, so item 0 exists and the first case is
                ' checked by default.
                chklstLoadCase.SetItemChecked(0, True)
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Finds the solver executable: the registry directory first, then PthGUI, preferring the
    ''' 64-bit binary over the 32-bit one in each. It throws if neither is found.
    ''' </summary>
    Public Function GetEFloSolverLocationNname() As String
        Dim retValue As String = ""

        ' GetValue returns Nothing for a missing key, and VB compares Nothing equal to "", so that
        ' case falls through to PthGUI.
        Dim efloDir As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ElectroFlo", "EFlodir", "")

        If efloDir <> "" Then
            ' Plain concatenation, so the stored directory must already end in a path separator.
            retValue = efloDir & "eflo_solver_64.exe"
            If IO.File.Exists(retValue) Then
                Return retValue
            Else
                retValue = efloDir & "eflo_solver_32.exe"
                If IO.File.Exists(retValue) Then
                    Return retValue
                End If
            End If
        End If

        retValue = PthGUI & "eflo_solver_64.exe"
        If Not IO.File.Exists(retValue) Then
            retValue = PthGUI & "eflo_solver_32.exe"
            If Not IO.File.Exists(retValue) Then
                Throw New Exception("Please place the eflo solver in the ELBEVEL directory.")
            End If
        End If

        Return retValue
    End Function

    Private Sub btnRunAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunAdvanced.Click
        Try
            Dim strEfloSolverNnme As String = ""
            strEfloSolverNnme = ""

            ' Runs the path typed in the advanced box; an empty box makes Run use the load-case
            ' branches instead.
            Run(txtInputRunLocation.Text, chkRecreateInput.Checked, strEfloSolverNnme, chkRestartFile.Checked, txtRestartFileName.Text)
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkAdvanced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdvanced.CheckedChanged
        Try
            grpAdvanced.Visible = chkAdvanced.Checked
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkDisplayDebug_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisplayDebug.CheckedChanged
        Try
            If chkDisplayDebug.Checked Then
                ' Stored as 1/0 on the model, so the setting is kept in the model's variables.
                CMod.modelVariables.DisplayDebug = 1
            Else
                CMod.modelVariables.DisplayDebug = 0
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub chkRestartFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRestartFile.CheckedChanged
        Try
            pnlRestartLocation.Visible = chkRestartFile.Checked
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnRestartLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartLocation.Click
        Try
            Dim OpenFileDialog1 = formSystemDisplay.OpenFileDialog1

            Util.ChangeOpenFilter(OpenFileDialog1, True, False, False, False, True, False, False, False, "", False, False)
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtRestartFileName.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
