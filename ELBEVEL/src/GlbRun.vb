' Starts solver runs for a model and reports the problems found while building the input.
' CreateFNameInpAndRun prepares the output folder and removes stale result, sensor and error
' files. It then optionally rebuilds the input, shows errors and warnings, and asks whether to
' continue when there are errors. Next it opens a Solver Manager panel and returns a Job that
' describes the run. RunModel launches a solver executable directly through Shell.
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Windows.Forms

Partial Public Module GlbRun
	Public Const RUN_USER_TERMINATED_MESSAGE As String = "Run terminated by user because of errors encountered."

	Partial Public Class Job
		Public inpFileName As String
		Public outFileName As String
		Public Name As String
		Public hasEFloModels As Boolean
		Public Sub New()

		End Sub
		''' <summary>
		''' Name is derived from the input file name through getNameFromFileName.
		''' </summary>
		Public Sub New(ByVal inpFileName_ As String, ByVal outFileName_ As String, ByVal hasEFloModels_ As Boolean)

			inpFileName = inpFileName_
			outFileName = outFileName_
			hasEFloModels = hasEFloModels_

			Name = GlbUtility.Util.getNameFromFileName(inpFileName, False)

		End Sub
	End Class

	''' <summary>
	''' The argument string is the solver name (which depends on hasEFloModels), followed by the
	''' quoted base name, the quoted folder and the quoted ElectroFlo folder with its trailing
	''' backslash removed. That last part is left empty if the folder lookup throws. Only the thermo
	''' branch passes these arguments. The Wait flag of Shell comes from isGoingToWaitInFunction.
	''' </summary>
	Public Sub RunModel(ByVal isGoingToWaitInFunction As Boolean, ByVal inpFileName As String, ByVal hasEFloModels As Boolean)
		Dim sFileNoExt As String = GlbUtility.Util.getNameFromFileName(inpFileName, False)
		Dim sPath As String = GlbUtility.Util.getFilePathFromFileName(inpFileName)
		Dim sExe As String = "elbeVel82slvA"
		If hasEFloModels Then
			sExe = "elbeVel3DsLvAe"
		End If
		Dim arg As String
		Dim strElectroFloPath As String = ""
		Try
            strElectroFloPath = GlbUtility.Util.GetElectroFloFolder.TrimEnd("\"c)
		Catch ex As Exception

		End Try
		arg = sExe & " " & """" & sFileNoExt & """ """ & sPath & """ """ & strElectroFloPath & """"

		If GlbMain.CMod.IsModelThermo Then
			Dim sExeName As String = "TESolver.exe"
			Dim s As String = """" & GlbUtility.PthGUI & sExeName & """ " & arg
			Shell(s, AppWinStyle.NormalFocus, isGoingToWaitInFunction)
		Else
			Dim sExe_ As String = """" & GlbUtility.PthGUI & "fns3.exe" & """"
			Shell(sExe_, AppWinStyle.MinimizedNoFocus, isGoingToWaitInFunction)
		End If
	End Sub
	Public Function CreateFNameInpAndRun(ByVal inpFileName As String, ByVal loadCase As GlbVariation.LoadCase, ByVal blnRecreateInput As Boolean, ByVal EFloDir As String, _
	 ByVal blnJustCreateInputFiles As Boolean, ByVal restart As Boolean, Optional ByVal resFileName_ As String = "") As GlbRun.Job
		Dim inpRun As New clsInput
		' A trailing backslash is added so that Create_FName and other callers can concatenate
		' file names onto the folder.
		If Not EFloDir.EndsWith("\") Then
			EFloDir = EFloDir & "\"
		End If
		If Not System.IO.Directory.Exists(EFloDir) Then
			System.IO.Directory.CreateDirectory(EFloDir)
		End If
		Dim resFileName As String = clsInput.Create_FName(inpFileName, EFloDir, resFileName_)
		If System.IO.File.Exists(resFileName) Then
			System.IO.File.Delete(resFileName)
		End If
		Dim inpSpecSensorExists As String = GlbUtility.Util.getFileNameWOextFromFileName(inpFileName) & ".sensor.xls"
		If System.IO.File.Exists(inpSpecSensorExists) Then
			System.IO.File.Delete(inpSpecSensorExists)
		End If
		Try
            Dim fNameError As String = GlbUtility.Util.getFilePathFromFileName(inpFileName) & "\Error.log"
			If System.IO.File.Exists(fNameError) Then
				System.IO.File.Delete(fNameError)
			End If
		Catch ex As Exception

		End Try

		' The Finally block shows errors and warnings even when building the input throws, and the
		' exception is then rethrown to the caller.
		Try
			If blnRecreateInput Then
                GlbUtility.Util.DoCmd("Creating Input File...")
				inpRun.Create_Input_File(inpFileName, loadCase, restart)
				GlbUtility.Util.DoCmd("Ready")

			End If
		Catch ex As Exception
			Throw ex
		Finally
			DisplayWarnErrs(inpRun)
		End Try
		' If the user answers No, the exception message is prefixed with "Suppress: ".
		If inpRun.lstErrors.Count > 0 Then
			If GlbUtility.Util.PrintWarn("There were errors encountered (see errors and warnings box). Would you still like to run?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
				Throw New Exception("Suppress: " & RUN_USER_TERMINATED_MESSAGE & vbCrLf)
			End If
		End If
		Dim hasEFloModels As Boolean = False
		If inpRun.lstEFloMods.Count > 0 Then
			hasEFloModels = True
		End If
		If Not blnJustCreateInputFiles Then

			Dim isRunningModelViaSolverMgr As Boolean = True
			If isRunningModelViaSolverMgr Then
				Dim ctlSm As New ctlSolverManager(inpFileName, resFileName, resFileName_, hasEFloModels)
				GlbDocks.DockManager.ShowDockedCtl(ctlSm, "Solver Manager", GlbDocks.DockContentType.SolverManager, Nothing)
			Else

                GlbUtility.Util.DoCmd("Running")

                System.IO.Directory.SetCurrentDirectory(GlbUtility.GetAppDataPath)

				Call RunModel(True, inpFileName, hasEFloModels)
                GlbUtility.Util.DoCmd("Ready")
            End If
        End If
		' A Job is returned even when only the input files were created, using the resolved result
		' file name.
		Dim job As GlbRun.Job = New Job(inpFileName, resFileName, hasEFloModels)
		CreateFNameInpAndRun = job
	End Function
	''' <summary>
	''' With any warnings or errors, the window is recreated if it is missing or its dock was
	''' disposed, or shown again if hidden, before receiving both lists. Otherwise the items of an
	''' existing window are cleared.
	''' </summary>
	Private Sub DisplayWarnErrs(ByVal run As clsInput)
		If run.lstWarns.Count + run.lstErrors.Count > 0 Then
			If GlbMain.ErrWarnWindow Is Nothing OrElse GlbMain.ErrWarnWindow.dck Is Nothing OrElse GlbMain.ErrWarnWindow.dck.IsDisposed Then
				GlbMain.ErrWarnWindow = New ctlErrWarnListview
				Dim dck As DockContent = GlbDocks.DockManager.ShowDockedCtl(GlbMain.ErrWarnWindow, "Errors and Warnings", GlbDocks.DockContentType.ErrsWarns, Nothing)
				GlbMain.ErrWarnWindow.dck = dck
			Else
				If Not GlbMain.ErrWarnWindow.dck.Visible Then
                    GlbMain.ErrWarnWindow.dck.Show(formSystemDisplay.DockPanel1)
				End If
			End If
			GlbMain.ErrWarnWindow.setWarnsErrors(run.lstErrors, run.lstWarns)
		Else
			If Not GlbMain.ErrWarnWindow Is Nothing Then
				If Not GlbMain.ErrWarnWindow.IsDisposed Then
					GlbMain.ErrWarnWindow.ListView1.Items.Clear()
				End If
			End If
		End If
	End Sub

End Module
