Imports System.Reflection
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports WeifenLuo.WinFormsUI.Docking

Module GlbUndo
    Public undo As New GlbUndo.clsUndo
    Public Class clsUndo
        Public blnUndoing As Boolean = False ' flag used when the undo or redo routine is calling the add ... routines
        Public blnRedoing As Boolean = False
        Public RedoStack As New Generic.Stack(Of String)
        Public UndoStack As New Generic.Stack(Of String)
        Public savedSinceLastCmd As Boolean = True 'keep track of whether or not we have modified the model since the last command

        Public Sub Reset()
            UndoStack.Clear()
            RedoStack.Clear()
            If Not CurrDCT Is Nothing AndAlso CurrDCT.IsModel Then
                DeleteUndoFiles()
                DeleteRedoFiles()
            End If
            savedSinceLastCmd = True
        End Sub
        Public Sub DeleteRedoFiles()
            Dim strFileStub As String = GlbUtility.Util.getFileNameWOextFromFileName(GlbMain.CMod.fileName)

            File.Delete(strFileStub + ".redo1")
            File.Delete(strFileStub + ".redo2")
            File.Delete(strFileStub + ".redo3")
            File.Delete(strFileStub + ".redo4")
            File.Delete(strFileStub + ".redo5")
        End Sub
        Public Sub DeleteUndoFiles()

            Dim strFileStub As String = GlbUtility.Util.getFileNameWOextFromFileName(GlbMain.CMod.fileName)

            File.Delete(strFileStub + ".undo1")
            File.Delete(strFileStub + ".undo2")
            File.Delete(strFileStub + ".undo3")
            File.Delete(strFileStub + ".undo4")
            File.Delete(strFileStub + ".undo5")

        End Sub


        Public Sub SaveUndoFiles()

            ' It is easier to save all five sets of files then trying to pick and choose which got changed.
            Dim strFileStub As String = GlbUtility.Util.getFileNameWOextFromFileName(GlbMain.CMod.fileName)

            Dim fs As FileStream = Nothing
            Dim bf As BinaryFormatter


            Try
                File.Copy(strFileStub + ".undo4", strFileStub + ".undo5", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo3", strFileStub + ".undo4", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo2", strFileStub + ".undo3", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo1", strFileStub + ".undo2", True)
            Catch ex As Exception
                ' do nothing
            End Try

            ' Save current model
            Try
                File.Copy(strFileStub + ".cmod", strFileStub + ".undo1", True)
            Catch ex As Exception
                ' do nothing
            End Try

            ' Save current model
            Try

                fs = File.Open(strFileStub + ".cmod", FileMode.Create, FileAccess.Write)
                bf = New BinaryFormatter
                bf.Serialize(fs, CMod)
                fs.Close()
            Catch ex As Exception
                If fs IsNot Nothing Then fs.Close()
                Call GlbUtility.Util.DoCmd("Unable to save undo file: " + ex.Message, False)
            End Try

        End Sub


        Public Sub SaveUndo(ByVal strCommand As String)
            ' Ok, this routine saves the command used to modify the current model (Cmod)
            ' in the undo stack, then saves copies of the model files in case we need to undo
            ' or redo.

            If appInfo.isUndoSaved = False Then Exit Sub ' just return if we're not saving anything

            If Not CMod Is Nothing Then
                If CMod.fileName <> "" Then
                    ' First, unless we are in the process of undoing or redoing, delete the redo files
                    ' and clear the redo command stack

                    If Not blnUndoing AndAlso Not blnRedoing Then
                        RedoStack.Clear()
                        DeleteRedoFiles()
                    End If
                    UndoStack.Push(strCommand)
                    SaveUndoFiles()

                End If
            End If
        End Sub


        Public Sub UndoWithSerial(Optional ByVal numUndos As Integer = 1)

            ' Make sure we have somehting to undo...
            If CMod.fileName Is Nothing Then Exit Sub

            Dim formatterCMod As BinaryFormatter
            Dim cFileUndo As FileStream

            ' for now just undo the last command
            Dim strFileStub As String = GlbUtility.Util.getFileNameWOextFromFileName(CMod.fileName)
            Dim NewCmod As GlbModel.Model

            Dim strLastCommand As String = ""

            If UndoStack.Count = 0 Then Exit Sub

            ' ok, verify we have file to undo with
            If Not File.Exists(strFileStub + ".undo" + numUndos.ToString) Then
                UndoStack.Clear()
                Exit Sub ' no sense trying to recover from having an empty command undo stack
            End If

            formatterCMod = New BinaryFormatter
            cFileUndo = New FileStream(strFileStub + ".undo" + numUndos.ToString, FileMode.Open)
            Try
                NewCmod = CType(formatterCMod.Deserialize(cFileUndo), GlbModel.Model)
            Finally
                cFileUndo.Close()
            End Try

            Dim theDockCont As DockContent

            theDockCont = formSystemDisplay.DockPanel1.ActiveDocument

            Dim strPrtKey As String = drawWindows.getPrtKeyOfDockCont(theDockCont)

            Try
                formSystemDisplay.DockPanel1.Hide()
                'update docks window parameters in loadsave
                'if have saved loadsave information
                'close all docks

                drawWindows.SetPartsOpen(strPrtKey)
                drawWindows.CloseDocks()

                CMod = NewCmod
                FullModelDraw = New ADSimDraw(GlbMain.CMod, Nothing)

                'reopen docks
                drawWindows.LoadDocksFromPartsOpen()
                drawWindows.ClearPartsOpen()

            Catch ex As Exception
                Throw ex
            Finally
                formSystemDisplay.DockPanel1.Show()
            End Try


            CMod.PostLoadFromBinary()


            DealWithUndoFiles(strFileStub, numUndos)


            Try
                ' Start by unloading the last command in the undo stack
                strLastCommand = ""
                For i As Integer = 1 To numUndos
                    strLastCommand = UndoStack.Pop
                    RedoStack.Push(strLastCommand)
                Next
            Catch ex As Exception
                GlbUtility.Util.PrintErr(ex)
            End Try


            If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.thermal_btn.IsChecked = currDraw.blnThermalMode
                If currDraw.blnMovePipesMode Then
                    formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.move_btn.IsChecked = True
                Else
                    formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.connect_btn.IsChecked = True
                End If
            End If

            GlbUtility.Util.DoCmd("Undo - " + numUndos.ToString + " commands undone, starting with ( " + strLastCommand + " )", False)
        End Sub

        Private Sub AddFileIfExists(fileName As String, ByRef lstFileNames As List(Of String), ByRef numFileUndos As Integer)
            If File.Exists(fileName) Then
                lstFileNames.Add(fileName)
                numFileUndos += 1
            End If
        End Sub

        Private Sub AddFileAddIfExists(fileName As String, ByRef lstFileNames As List(Of String), ByRef numFileUndos As Integer)
            lstFileNames.Add(fileName)
            If File.Exists(fileName) Then
                numFileUndos += 1
            End If
        End Sub


        Public Sub DealWithUndoFiles(fileName As String, numUndos As Integer)
            Dim lstFileNames As New List(Of String)

            ' build list of file names for the undo files

            Dim numStartUndos As Integer = 0

            AddFileIfExists(fileName + ".undo5", lstFileNames, numStartUndos)
            AddFileIfExists(fileName + ".undo4", lstFileNames, numStartUndos)
            AddFileIfExists(fileName + ".undo3", lstFileNames, numStartUndos)
            AddFileIfExists(fileName + ".undo2", lstFileNames, numStartUndos)
            AddFileIfExists(fileName + ".undo1", lstFileNames, numStartUndos)

            Dim numCmodFiles As Integer = 0
            AddFileIfExists(fileName + ".cmod", lstFileNames, numCmodFiles)

            Dim numEndUndos As Integer = 0

            AddFileAddIfExists(fileName + ".redo1", lstFileNames, numEndUndos)
            AddFileAddIfExists(fileName + ".redo2", lstFileNames, numEndUndos)
            AddFileAddIfExists(fileName + ".redo3", lstFileNames, numEndUndos)
            AddFileAddIfExists(fileName + ".redo4", lstFileNames, numEndUndos)
            AddFileAddIfExists(fileName + ".redo5", lstFileNames, numEndUndos)

            Dim numTotalUndo As Integer = numEndUndos + numStartUndos


            For i As Integer = numTotalUndo To 0 Step -1
                If i + numUndos < lstFileNames.Count Then
                    File.Copy(lstFileNames(i), lstFileNames(i + numUndos), True)
                End If
            Next

            For i As Integer = 1 To numUndos
                File.Delete(lstFileNames(i - 1))
            Next


        End Sub


        Public Sub RedoWithSerial()
            ' Redo the last undone command.

            ' Like undo we first need to see if serialization is working for this system.

            ' if we aer using binary serialization, it is possible to have a model that
            ' actually serializes, but is always listed as not the proper instance after the loadmodel as complete
            ' this can result in not having an undo isntance when there really is. Therefore, this tag gets reset
            ' even of $ didn't modify the model.

            If RedoStack.Count = 0 Then
                GlbUtility.Util.DoCmd("No commands to redo", False)
                Exit Sub
            End If

            ' Make sure we have somehting to undo...
            If CMod.fileName Is Nothing Then Exit Sub


            Dim formatterCMod As BinaryFormatter
            Dim cFileUndo As FileStream

            ' for now just undo the last command
            Dim strFileStub As String = GlbUtility.Util.getFileNameWOextFromFileName(CMod.fileName)
            Dim strFileName As String = strFileStub + ".redo1"
            Dim NewCmod As GlbModel.Model

            ' ok, verify we have file to redo with
            If Not File.Exists(strFileName) Then
                RedoStack.Clear()
                GlbUtility.Util.DoCmd("Redo state not available", False)
                Exit Sub   ' no sense trying to recover from having an empty command redo stack
            End If

            formatterCMod = New BinaryFormatter
            cFileUndo = New FileStream(strFileName, FileMode.Open)
            Try
                NewCmod = DirectCast(formatterCMod.Deserialize(cFileUndo), GlbModel.Model)
            Finally
                cFileUndo.Close()
            End Try

            loadmodel(NewCmod)

            ' it is easier to move all the sets of files then figureing out how to only move what changed.
            ' move the last modification files

            Try
                File.Copy(strFileStub + ".undo4", strFileStub + ".undo5", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo3", strFileStub + ".undo4", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo2", strFileStub + ".undo3", True)
            Catch ex As Exception
                ' do nothing
            End Try

            Try
                File.Copy(strFileStub + ".undo1", strFileStub + ".undo2", True)
            Catch ex As Exception
                ' do nothing
            End Try


            Try
                File.Copy(strFileStub + ".cmod", strFileStub + ".undo1", True)
            Catch ex As Exception
                ' do nothing
            End Try


            Try
                File.Copy(strFileStub + ".redo1", strFileStub + ".cmod", True)
            Catch ex As Exception
                ' do nothing
            End Try


            Try
                File.Copy(strFileStub + ".redo2", strFileStub + ".redo1", True)
            Catch ex As Exception
                File.Delete(strFileStub + ".redo1")
            End Try

            Try
                File.Copy(strFileStub + ".redo3", strFileStub + ".redo2", True)
            Catch ex As Exception
                File.Delete(strFileStub + ".redo2")
            End Try

            Try
                File.Copy(strFileStub + ".redo4", strFileStub + ".redo3", True)
            Catch ex As Exception
                File.Delete(strFileStub + ".redo3")
            End Try

            Try
                File.Copy(strFileStub + ".redo5", strFileStub + ".redo4", True)
            Catch ex As Exception
                File.Delete(strFileStub + ".redo4")
            End Try

            File.Delete(strFileStub + ".redo5")

            Try
                ' Start by unloading the last command in the undo stack
                If RedoStack.Count > 0 Then
                    Dim strLastCommand As String = RedoStack.Pop
                    UndoStack.Push(strLastCommand)
                    GlbUtility.Util.DoCmd("Redo - " + strLastCommand, False)
                Else
                    GlbUtility.Util.DoCmd("No commands to redo", False)
                End If

            Catch ex As Exception
                GlbUtility.Util.PrintErr(ex)
            End Try

        End Sub
        Public Sub DisableUndo()
            If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.RibbonSplitButton1.IsEnabled = False
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.RibbonSplitButton2.IsEnabled = False
            End If
            Reset()
        End Sub
        Public Sub EnableUndo()
            If formSystemDisplay.CtlRibbon1.AdFloTestRibbon1 IsNot Nothing Then
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.RibbonSplitButton1.IsEnabled = True
                formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.RibbonSplitButton2.IsEnabled = True
            End If
            SaveUndoFiles()
        End Sub
    End Class
End Module
