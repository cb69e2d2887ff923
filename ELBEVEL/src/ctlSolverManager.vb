' Runs the solver on a background worker for one input file or for a queue of jobs run one after
' another, while a timer polls intermediate sensor data to update a graph, an iteration label and
' a progress bar. Load starts the first run. StartRun resets the sensor read position, deletes
' earlier result files and starts the worker. When the worker completes, RunFinished stops the
' timer, does a final sensor read and then either offers the results or starts the next queued
' job. In batch mode only the last job's output reaches ViewResults. The two buttons write a flag
' file in the app data folder that asks the solver to write results, with or without quitting.
Imports System.IO

Public Class ctlSolverManager
    Dim inputFileName As String
    Dim hasEFloModels As Boolean = False
    Dim outputFileName As String
    ''' <summary>
    ''' Sensor data position reached so far; ReadAndPlotSensorData treats a rise in this value after
    ''' a read as new data to plot.
    ''' </summary>
    Dim lastSensorLineRead As Integer = 0
    ''' <summary>
    ''' Simulated time of the latest sensor read, compared with TimeEnd for the label and the
    ''' progress bar.
    ''' </summary>
    Dim lastIterationTime As Single = 0
    Public resInter As GlbResults.Result.ResultsIntermediate
    ''' <summary>
    ''' Job queue consumed from the front; the batch constructor stores the caller's list itself, so
    ''' removing items here also empties that list.
    ''' </summary>
    Dim lstJobs As List(Of GlbRun.Job)
    ''' <summary>
    ''' Chooses the batch path in Load and in RunFinished.
    ''' </summary>
    Dim blnBatch As Boolean = False
    ''' <summary>
    ''' Is "" in batch mode and is passed to Create_FName for every job.
    ''' </summary>
    Dim restartFileName As String

    Public Sub New(ByVal inpFileName_ As String, ByVal outFileName_ As String, ByVal resFileName_ As String, _
                   ByVal hasEFloModels_ As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        inputFileName = inpFileName_
        outputFileName = outFileName_
        restartFileName = resFileName_
        hasEFloModels = hasEFloModels_
    End Sub

    Public Sub New(ByVal jobs_ As List(Of GlbRun.Job))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        lstJobs = jobs_
        blnBatch = True
        restartFileName = ""
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub RunNextInpFile()
        ' With the queue empty, shows the results of the last job that ran, since outputFileName
        ' still holds that job's output file.
        If lstJobs.Count > 0 Then
            Dim job As GlbRun.Job = lstJobs(0)
            inputFileName = job.inpFileName
            outputFileName = job.outFileName
            hasEFloModels = job.hasEFloModels
            lstJobs.RemoveAt(0)

            GlbRun.clsInput.Create_FName(inputFileName, "", restartFileName)

            ' The count is taken after removal, so 0 means the job now starting is the last one;
            ' with 3 queued, the first start shows "Running...2 jobs left".
            Select Case lstJobs.Count
                Case 0
                    Label1.Text = "Running Last Job..."
                Case 1
                    Label1.Text = "Running..." & lstJobs.Count & " job left"
                Case Else
                    Label1.Text = "Running..." & lstJobs.Count & " jobs left"
            End Select
            StartRun()
        Else
            Call ViewResults(outputFileName)
        End If
    End Sub

    ''' <summary>
    ''' Removes the .Sensor.xls, .out and .FNC.xls files from the previous run. Errors are swallowed
    ''' so that a file which cannot be deleted does not stop the new run.
    ''' </summary>
    Private Sub DeleteOldResults(ByVal inpName As String)
        Try
            Dim nmOf As String = GlbUtility.Util.getNameFromFileName(inpName, False)
            Dim sensXls As String = nmOf + ".Sensor.xls"
            Dim outFile As String = nmOf + ".out"
            Dim fncXls As String = nmOf + ".FNC.xls"
            If File.Exists(sensXls) Then
                File.Delete(sensXls)
            End If
            If File.Exists(outFile) Then
                File.Delete(outFile)
            End If
            If File.Exists(fncXls) Then
                File.Delete(fncXls)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ctlSolverManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call GlbUtility.Util.DoEvents()

            ' A batch run pulls its first job from the queue, while a single run uses the file
            ' names given to the constructor.
            If blnBatch Then
                Call RunNextInpFile()
            Else
                Call StartRun()
            End If

        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If (chkUpdateSensors.Checked) Then
                Call ReadAndPlotSensorData()
            End If
        Catch ex As Exception
            ' Errors from a tick are shown through DoCmd; PrintErr is used only if showing the
            ' message also throws.
            Try
                Call GlbUtility.Util.DoCmd(ex.Message, False)
            Catch ex2 As Exception
                Call GlbUtility.Util.PrintErr(ex2, False, "")
            End Try
        End Try
    End Sub

    Sub ReadAndPlotSensorData()
        Dim prevLineNumber As Integer = lastSensorLineRead
        ReadSensorData()
        ' Plotting and progress updates happen only when the read advanced, so ticks with no new
        ' data leave the display unchanged.
        If lastSensorLineRead > prevLineNumber Then
            Call PlotSensorData()

            lblIteration.Text = CStr(lastIterationTime) + " seconds (out of " & GlbMain.CMod.modelVariables.TimeEnd & ")"

            ' For example, 45 seconds reached out of a TimeEnd of 60 gives 75; values past the end
            ' are held at 100 for the bar.
            Dim progressPercent As Integer = CInt((lastIterationTime / GlbMain.CMod.modelVariables.TimeEnd) * 100)
            If progressPercent > 100 Then
                ProgressBar1.Value = 100
            Else
                ProgressBar1.Value = progressPercent
            End If
        End If
    End Sub

    Sub ReadSensorData()
        Call GlbResults.Result.ReadIntermediateSensorData(inputFileName, lastSensorLineRead, lastIterationTime, resInter)
    End Sub

    Sub PlotSensorData()
        CtlGraphSensor1.CreateGraphOfCurrentType(resInter)
    End Sub

    Sub StartRun()
        GlbUtility.Util.DoCmd("Running", False)
        ' Reset because one control runs several jobs in batch mode, and each run must read its
        ' sensor data from the start.
        lastSensorLineRead = 0
        lastIterationTime = 0
        DeleteOldResults(inputFileName)
        ' The solver then runs with the app data folder as its current directory, the same folder
        ' where MakeSolverWriteResults writes DUMPRES.DAT.
        Directory.SetCurrentDirectory(GlbUtility.GetAppDataPath())
        BackgroundWorker1.RunWorkerAsync()
        GlbMain.CMod.ClearSensorResults()
        Timer1.Start()
    End Sub

    Sub RunFinished()
        Timer1.Stop()
        Label1.Text = "Run Finished"
        ' A last read after the timer stops picks up sensor data written since the final tick.
        ReadAndPlotSensorData()
        ProgressBar1.Value = 100
        If Not blnBatch Then
            Call ViewResults(outputFileName)
        Else
            RunNextInpFile()
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Exceptions are reported here, so completion still follows the normal
    ''' path and RunFinished runs either way.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            GlbRun.RunModel(True, inputFileName, hasEFloModels)
        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            GlbUtility.Util.DoCmd("Ready", False)
            Call RunFinished()
        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub ViewResults(ByVal outFileName As String)
        Dim blnViewableResults As Boolean = False
        ' Output counts as viewable only if the file exists and has at least two lines; a one-line
        ' file is treated as a failed run.
        If File.Exists(outFileName) Then
            Dim arrLines As String() = File.ReadAllLines(outFileName)
            If arrLines.Length < 2 Then
                blnViewableResults = False
            Else
                blnViewableResults = True
            End If
        End If

        If blnViewableResults Then
            Try
                ' Reads sensor results into the open project and then clears the project
                ' reference.
                If Not GlbProject.proj Is Nothing Then
                    GlbProject.proj.ReadSensorResults()
                    GlbProject.proj = Nothing
                End If
            Catch ex As Exception
                Call GlbUtility.Util.PrintErr(ex, False, "")
            End Try
            If MsgBox("The solver has finished and created results. Would you " + _
                      "like to view the results?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                ' append input file to result file.
                Dim res = New GlbResults.Result

                ' The input text is appended to the output file before reading, so ReadResults
                ' gets both from one file. In batch mode this is the last job's input.
                Dim strInpFile As String = Me.inputFileName
                Dim strInpContent As String = File.ReadAllText(strInpFile)
                File.AppendAllText(outFileName, strInpContent)
                GlbUtility.Util.DoCmd("Reading Results...", False)
                res.ReadResults(outFileName)
                GlbMain.CMod.results = res
                ' With no result mode chosen and a ribbon present, the mode is set through the
                ' ribbon. Otherwise the mode defaults to temperature, the spectrum is set if
                ' contours are drawn, and the view is redrawn.
                If GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None AndAlso My.Forms.formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                    'this is needed to update caption and buttons
                    My.Forms.formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.radioTemp.IsChecked = True
                    My.Forms.formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.setResultMode(GlbResults.EnumResultMode.Temperature)
                Else
                    If GlbResults.Result.ResultMode = GlbResults.EnumResultMode.None Then GlbResults.Result.ResultMode = GlbResults.EnumResultMode.Temperature 'no ribbon to set it
                    If GlbApplication.appInfo.isDrawContour Then
                        Call GlbResults.SetSpectrum()
                    End If
                    GlbDraw.currDraw.draw_objects()
                End If
                GlbUtility.Util.DoCmd("Ready", False)
            End If
        Else 'output file was not created or has fewer than two lines
            ' Error.log is looked for in the input file's folder, and its text is added to the
            ' failure message.
            Dim errorLog As String = GlbUtility.Util.getFilePathFromFileName(inputFileName) + "\Error.log"
            If File.Exists(errorLog) Then
                Dim errorMessage As String = File.ReadAllText(errorLog)
                MsgBox("Result was not created." + vbCrLf + vbCrLf + errorMessage, MsgBoxStyle.Critical)
            Else
                MsgBox("Result was not created.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    Private Sub chkUpdateSensors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpdateSensors.CheckedChanged
        Try
            If (chkUpdateSensors.Checked) Then
                pnlSensors.Visible = True
            Else
                pnlSensors.Visible = False
            End If
        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    Private Sub btnWriteResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteResults.Click
        Try
            Call MakeSolverWriteResults(False)
        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' The flag file's content tells the two buttons apart: btnQuit writes "1" and btnWriteResults
    ''' writes "0".
    ''' </summary>
    Public Sub MakeSolverWriteResults(ByVal blnAndQuit As Boolean)
        Dim writeFile As String = GlbUtility.GetAppDataPath() + "DUMPRES.DAT"
        If blnAndQuit Then
            File.WriteAllText(writeFile, "1")
        Else
            File.WriteAllText(writeFile, "0")
        End If
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Try
            Call MakeSolverWriteResults(True)
        Catch ex As Exception
            Call GlbUtility.Util.PrintErr(ex, False, "")
        End Try
    End Sub
End Class
