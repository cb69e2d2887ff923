Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking
Imports ELBEVEL
Imports ELBEVEL.GlbParts
Imports ELBEVEL.GlbUtility
Imports System.Drawing

''' <summary>
''' File and model management from the File menu of the never-shown main form. Its dock panel sits in a
''' shown form of the test, so closed docks close as in the running program; file dialogs get the path
''' typed in (Mono's dialogs return '/' paths) and message boxes are answered with Return.
''' </summary>
Public Class JobsFileTests
    Implements IDisposable
    Private ReadOnly frm As formSystemDisplay = StartProgram()
    Private ReadOnly host As New Form With {.Text = "JobsFile host"}
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "jobsfile" & Guid.NewGuid.ToString("N"))).FullName

    Public Sub New()
        host.Controls.Add(frm.DockPanel1)
        host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If GlbMain.CurrDCT IsNot Nothing Then GlbUndo.undo.savedSinceLastCmd = True : frm.CloseCurrent(False)
        frm.Controls.Add(frm.DockPanel1)
        host.Dispose()
    End Sub

    Private Shared Function VisibleWindows() As String()
        Return Xdo("search --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Answers the next window that opens: types the text (a dialog's file name), then the key.</summary>
    Private Sub AnswerNextWindow(Optional ByVal text As String = Nothing, Optional ByVal key As String = "Return", Optional ByVal thenKey As String = Nothing)
        ' A dialog shown again keeps its windows: the windows answered before must unmap first.
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Loop While VisibleWindows().Intersect(answeredWindows).Any() AndAlso sw.ElapsedMilliseconds < 10000
        Dim before As String() = VisibleWindows()
        Dim t As New Threading.Thread(
            Sub()
                For Each k As String In If(thenKey Is Nothing, {key}, {key, thenKey})
                    For i = 1 To 100
                        Threading.Thread.Sleep(200)
                        Dim w As String = VisibleWindows().Except(before).FirstOrDefault()
                        If w Is Nothing Then Continue For
                        Xdo("windowfocus " & w)
                        If text IsNot Nothing Then Xdo("type --delay 10 '" & text & "'") : text = Nothing
                        answered = Xdo("getwindowname " & w)
                        answeredWindows.Add(w)
                        before = VisibleWindows()   ' taken before the key: a box the key brings up is new
                        Xdo("key " & k)
                        Exit For
                    Next
                Next
            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Private answered As String
    Private ReadOnly answeredWindows As New Concurrent.ConcurrentBag(Of String)

    Private Function DockTitles() As String()
        Return frm.DockPanel1.Contents.Select(Function(c) CType(c, DockContent).Text).ToArray()
    End Function

    ''' <summary>Closes a model just saved: Close asks nothing then (else its prompt would block).</summary>
    Private Sub CloseSaved()
        Assert.True(GlbUndo.undo.savedSinceLastCmd)
        frm.CloseCurrent(False)
    End Sub

    Private Function NewModelFromMenu(ByVal name As String) As String
        Dim file As String = dir & "/" & name
        AnswerNextWindow(file)
        frm.NewToolStripMenuItem.PerformClick()
        Return file
    End Function

    ''' <summary>A new model is written at once; a part added and Save writes it; Close shows the start page.</summary>
    <Fact>
    Public Sub NewModelSaveAndClose()
        Dim file As String = NewModelFromMenu("new.adfl")
        Assert.Equal(GlbLoadSave.EnumSerialFileType.Model_Regular, GlbLoadSave.getSerialFileType(file))
        Assert.Equal(file, GlbMain.CMod.fileName)
        Assert.EndsWith(file, frm.Text)
        Assert.Contains("Full Model", DockTitles())
        Assert.Equal(file, GlbApplication.appInfo.openedModels(0))

        Util.AddPart(New Part("SetTemperature"))
        frm.SaveToolStripMenuItem.PerformClick()
        Assert.Single(GlbLoadSave.DeserializeModel(file).parts)
        Assert.True(GlbUndo.undo.savedSinceLastCmd)
        Assert.Equal(MsgBoxResult.No, frm.PromptSaveCmod())   ' just saved, so no prompt

        frm.CloseToolStripMenuItem.PerformClick()
        Assert.Null(GlbMain.CurrDCT)
        Assert.Equal({"Start Page"}, DockTitles().Distinct())
        Assert.Equal(MsgBoxResult.No, frm.PromptSaveCmod())   ' no model
    End Sub

    ''' <summary>Save over the model's own file: a model saved, made smaller and saved again reopens with the parts it kept.</summary>
    <Fact>
    Public Sub SaveAfterDeletingPartsReopens()
        Dim file As String = NewModelFromMenu("shrink.adfl")
        For i = 1 To 12 : Util.AddPart(New Part("SetTemperature")) : Next
        frm.SaveToolStripMenuItem.PerformClick()
        GlbDraw.currDraw.lstPartsSelected.AddRange(GlbMain.CMod.parts.Skip(2))
        Answering(Sub() frm.DeleteSelectedToolStripMenuItem.PerformClick())
        frm.SaveToolStripMenuItem.PerformClick()
        CloseSaved()
        Answering(Sub() frm.OpenFile(file, False))   ' a file it cannot read gives a box
        Assert.Equal(2, GlbMain.CMod?.parts.Count)
    End Sub

    ''' <summary>A new complex part is a component model in an .adpt; the model-only menus hide.</summary>
    <Fact>
    Public Sub NewComplexPart()
        Dim file As String = dir & "/cpx.adpt"
        AnswerNextWindow(file)
        frm.NewComplexToolStripMenuItem.PerformClick()
        Assert.Equal(GlbLoadSave.EnumSerialFileType.Complex, GlbLoadSave.getSerialFileType(file))
        Assert.Equal("cpx", GlbMain.CMod.complexDefinition.Name)
        Assert.False(frm.RunToolStripMenuItem.Visible)
        Assert.IsType(Of ctlComplexPart)(frm.DockPanel1.Contents.Cast(Of DockContent).First(Function(d) d.Text = "Full Model").Controls(0))
        Util.SwitchComponentMode(False)
    End Sub

    ''' <summary>Open reads the model back and lists it first; a recent item opens it again.</summary>
    <Fact>
    Public Sub OpenModelAndRecentFile()
        Dim file As String = NewModelFromMenu("open.adfl")
        Util.AddPart(New Part("SetTemperature"))
        frm.SaveToolStripMenuItem.PerformClick()
        CloseSaved()
        GlbApplication.appInfo.AddOpenedModel(dir & "/other.adfl")

        AnswerNextWindow(file)
        frm.OpenToolStripMenuItem.PerformClick()
        Assert.Single(GlbMain.CMod.parts)
        Assert.True(IO.File.Exists(dir & "/open.cmod"))
        Assert.Equal(file, GlbApplication.appInfo.openedModels(0))
        Assert.Contains("Full Model", DockTitles())

        CloseSaved()
        frm.RecentFilesToolStripMenuItem.DropDownItems(0).PerformClick()
        Assert.Equal(file, GlbMain.CMod.fileName)
    End Sub

    ''' <summary>Open on a legacy model file (.aflo, or .xml as the dialog offers): it is read, zipped beside it as .adfl, and renamed .old.</summary>
    <Theory>
    <InlineData("aflo")>
    <InlineData("xml")>
    Public Sub LegacyModelFileIsZippedAndRenamed(ByVal ext As String)
        Dim file As String = NewModelFromMenu("leg.adfl")
        Util.AddPart(New Part("SetTemperature"))
        frm.SaveToolStripMenuItem.PerformClick()
        CloseSaved()
        Using z = IO.Packaging.Package.Open(file, FileMode.Open, FileAccess.Read), s = z.GetPart(New Uri("/model.aflo", UriKind.Relative)).GetStream(), d = IO.File.Create(dir & "/old." & ext)
            s.CopyTo(d)
        End Using
        frm.OpenFile(dir & "/old." & ext, False)
        Assert.Single(GlbMain.CMod.parts)
        Assert.Equal(dir & "/old.adfl", GlbMain.CMod.fileName)
        Assert.True(IO.File.Exists(dir & "/old.old"))
        Assert.False(IO.File.Exists(dir & "/old." & ext))
    End Sub

    ''' <summary>A part file opens in the part editor (OpenFile as for a file named on the command line).</summary>
    <Fact>
    Public Sub OpenPartFile()
        Dim file As String = dir & "/ep.adpt"
        PartTypes.BaseTypeCreator.Create_Endpoint(file)
        frm.OpenFile(file, False)
        Assert.IsType(Of DynaPartType)(GlbMain.CurrDCT)
        Assert.IsType(Of ctlRegularPart)(frm.DockPanel1.Contents.Cast(Of DockContent).First(Function(d) d.Text = "Full Model").Controls(0))
    End Sub

    ''' <summary>Save As writes the model under the new name; Save Image writes the canvas.</summary>
    <Fact>
    Public Sub SaveAsAndSaveImage()
        NewModelFromMenu("first.adfl")
        Dim file As String = dir & "/second.adfl"
        AnswerNextWindow(file)
        frm.SaveAsToolStripMenuItem.PerformClick()
        Assert.Equal(file, GlbMain.CMod.fileName)
        Assert.Equal(GlbLoadSave.EnumSerialFileType.Model_Regular, GlbLoadSave.getSerialFileType(file))
        Assert.EndsWith(file, frm.Text)

        AnswerNextWindow(dir & "/canvas.bmp")
        frm.SaveImageToolStripMenuItem.PerformClick()
        Using img As Image = Image.FromFile(dir & "/canvas.bmp")
            Assert.Equal(GlbMain.DrawWindowPicBox.BackgroundImage.Size, img.Size)
        End Using
    End Sub

    ''' <summary>A recovery file is loaded and written back as the model.</summary>
    <Fact>
    Public Sub OpenRecoveryResavesTheModel()
        Dim file As String = NewModelFromMenu("rec.adfl")
        Util.AddPart(New Part("SetTemperature"))
        GlbUndo.undo.SaveUndoFiles()
        frm.SaveToolStripMenuItem.PerformClick()
        CloseSaved()
        IO.File.Delete(file)

        AnswerNextWindow(dir & "/rec.cmod")
        frm.OpenRecoveryToolStripMenuItem.PerformClick()
        Assert.Single(GlbMain.CMod.parts)
        Assert.Single(GlbLoadSave.DeserializeModel(file).parts)

        ' A file holding another object than a model is refused before that object is made.
        Dim other As String = dir & "/other.cmod"
        Using s As IO.FileStream = IO.File.Create(other)
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(s, New Version(1, 2))
        End Using
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Sub() GlbLoadSave.OpenRecovery(other))
    End Sub

    ''' <summary>Save Setup writes the setup to Globals.xml.</summary>
    <Fact>
    Public Sub SaveSetupWritesGlobals()
        Dim old As String = GlbInterfaceSetup.iSetup.defaultPipe
        GlbInterfaceSetup.iSetup.defaultPipe = "pipe" & Guid.NewGuid.ToString("N")
        frm.SaveSetupToolStripMenuItem.PerformClick()
        Assert.Contains(GlbInterfaceSetup.iSetup.defaultPipe, IO.File.ReadAllText(GetDocumentsPath() & "Globals.xml"))
        GlbInterfaceSetup.iSetup.defaultPipe = old
        frm.SaveSetupToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Library Locations stores a new models folder and points the model dialogs at it, keeps the parts folder
    ''' unless another is typed, and takes a typed one.</summary>
    <Fact>
    Public Sub LibraryLocationsSetsModelsFolder()
        Dim models As String = Directory.CreateDirectory(dir & "/models").FullName
        Dim parts As String = GlbUtility.PART_PATH
        Using lib_ As New frmLibraryLocations
            lib_.Show()
            lib_.txtModelsLocation.Text = models
            lib_.btnApply.PerformClick()
        End Using
        Assert.Equal(models, GlbApplication.appInfo.modelsLocation)
        Assert.Equal(models & "\", frm.OpenFileDialogModel.InitialDirectory)
        Assert.Contains(models, IO.File.ReadAllText(GetDocumentsPath() & "appInfo.xml"))
        Assert.Equal(parts, GlbUtility.PART_PATH)
        For Each folder As String In {Directory.CreateDirectory(dir & "/parts").FullName, parts}
            Using lib_ As New frmLibraryLocations
                lib_.Show()
                lib_.txtPartsLibLocation.Text = folder
                lib_.btnApply.PerformClick()
            End Using
            Assert.Equal(folder, GlbApplication.appInfo.partsLocation)
        Next
    End Sub

    Private Shared Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>With unsaved work Close, Exit and closing the window ask; Cancel keeps the model, Yes saves it.</summary>
    <Fact>
    Public Sub ExitAndCloseAskToSaveUnsavedWork()
        Dim file As String = NewModelFromMenu("exit.adfl")
        Util.AddPart(New Part("SetTemperature"))
        Util.DoCmd("add")
        AnswerNextWindow(key:="Escape")
        frm.CloseToolStripMenuItem.PerformClick()
        AnswerNextWindow(key:="Escape")
        frm.ExitToolStripMenuItem.PerformClick()
        Assert.Equal(file, GlbMain.CMod.fileName)
        Assert.Contains("Full Model", DockTitles())

        Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
        AnswerNextWindow(key:="Escape")
        Raise(frm, "OnFormClosing", e)
        Assert.True(e.Cancel)
        AnswerNextWindow()
        Raise(frm, "OnFormClosing", New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Single(GlbLoadSave.DeserializeModel(file).parts)
        Assert.True(GlbUndo.undo.savedSinceLastCmd)
        Assert.Empty(GlbUndo.undo.UndoStack)
    End Sub

    ''' <summary>The Start Page lists the recent models and opens one; Create Part makes a type file and opens it, a cancelled dialog makes none.</summary>
    <Fact>
    Public Sub StartPageOpensRecentAndCreatesPart()
        Dim files As String() = {NewModelFromMenu("sp1.adfl"), dir & "/sp2.adfl"}
        frm.SaveToolStripMenuItem.PerformClick()
        CloseSaved()
        IO.File.Copy(files(0), files(1))
        GlbApplication.appInfo.AddOpenedModel(files(1))
        frm.ShowStartPageToolStripMenuItem.PerformClick()
        Dim page As ctlStartPage = frm.DockPanel1.Contents.Cast(Of DockContent).Last(Function(d) d.Text = "Start Page").Controls(0)
        Assert.Equal("sp2 - (" & files(1) & ")", page.lstRecentFiles.Items(0).Text)
        page.lstRecentFiles.Items(1).Selected = True
        Raise(page.lstRecentFiles, "OnItemActivate", EventArgs.Empty)
        Assert.Equal(files(0), GlbMain.CMod.fileName)

        page.cboCreatePartType.SelectedIndex = 2
        Dim link As New LinkLabelLinkClickedEventArgs(page.lblCreatePart.Links(0))
        AnswerNextWindow(key:="Escape")
        Raise(page.lblCreatePart, "OnLinkClicked", link)
        Assert.Equal(files(0), GlbMain.CMod.fileName)
        AnswerNextWindow(dir & "/res.adpt", thenKey:="Return")   ' writing the type file counts as a change: Yes saves the model
        Raise(page.lblCreatePart, "OnLinkClicked", link)
        Assert.Equal(PartTypeEnum.Resistance, CType(GlbMain.CurrDCT, DynaPartType).prtType)
        Assert.Equal(dir & "/res.adpt", GlbApplication.appInfo.openedModels(0))
    End Sub

    ''' <summary>Print answers with its own box.</summary>
    <Fact>
    Public Sub PrintShowsItsBox()
        AnswerNextWindow()
        frm.PrintToolStripMenuItem.PerformClick()
        Assert.Equal("ELBEVEL", answered)
    End Sub
End Class
