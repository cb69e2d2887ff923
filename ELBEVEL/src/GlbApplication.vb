' Keeps application-wide preferences in one ApplicationInfo instance held in the module field
' _appInfo and stored as XML in appInfo.xml under the documents path. These cover recent models,
' drawing toggles, result units, value ranges, graph settings and default folders. The appInfo
' property loads lazily: LoadAppInfo reads the file, copies it over from the app-data path if only
' that copy exists, or builds and writes defaults. The folder helpers read and write the module
' field, and AddOpenedModel saves through SaveAppInfo, so _appInfo must be assigned before either
' runs.
Imports System.Xml.Serialization
Imports System.IO

Public Module GlbApplication
    'Version Number
    Public Const VERSION_MAJOR As Int16 = 2
    Public Const VERSION_MINOR As Int16 = 0
    Public Const VERSION_PATCH As Int16 = 10

    Public Const APPLICATION_NAME = "ELBEVEL ThermoFlo"

    ''' <summary>
    ''' Stays Nothing until LoadAppInfo or CreateNewAppInfo sets it; read it through appInfo so it
    ''' is loaded on first use.
    ''' </summary>
    Public _appInfo As ApplicationInfo

    ''' <summary>
    ''' Builds default settings, points modelsLocation at the documents models folder and writes the
    ''' result to appInfoLoc, replacing any file there. _appInfo is assigned first because
    ''' CreateModelFolderIfNeeded and AddOpenedModel act on the module field, not on the new object
    ''' directly.
    ''' </summary>
    Public Function CreateNewAppInfo(ByVal appInfoLoc As String) As ApplicationInfo
        _appInfo = New ApplicationInfo()
        _appInfo.CreateModelFolderIfNeeded()

        ' A TestModel.adfl found in the models folder is seeded as the first recent model;
        ' AddOpenedModel already saves to the documents appInfo.xml, and the write below stores
        ' the same state at appInfoLoc.
        Dim testModel As String = _appInfo.modelsLocation & "\" & "TestModel.adfl"
        If File.Exists(testModel) Then
            _appInfo.AddOpenedModel(testModel)
        End If

        Dim writer As System.IO.StreamWriter
        Dim serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(ApplicationInfo))
        writer = New System.IO.StreamWriter(appInfoLoc)

        'overwrite any existing settings
        serializer.Serialize(writer, _appInfo)
        writer.Close()

        Return _appInfo
    End Function

    Public Sub LoadAppInfo()
        Dim settingsLoc As String = GetDocumentsPath() & "appInfo.xml"

        Dim appInfoExists As Boolean = False

        ' When only the app-data copy exists it is copied to documents once, so later runs find it
        ' there; File.Copy needs the target folder to exist, hence the CreateDirectory.
        If Not File.Exists(settingsLoc) Then
            Dim settingsLoc2 As String = GetADFloAppDataPath() & "appInfo.xml"
            If File.Exists(settingsLoc2) Then
                Dim documentsPath As String = GetDocumentsPath()
                If Not Directory.Exists(documentsPath) Then
                    Directory.CreateDirectory(documentsPath)
                End If
                File.Copy(settingsLoc2, settingsLoc)
                appInfoExists = True
            Else
                appInfoExists = False
            End If
        Else
            appInfoExists = True
        End If


        If appInfoExists = False Then 'no app info ... load new one
            _appInfo = CreateNewAppInfo(settingsLoc)
        Else 'app info exists, load it
            Dim reader2 As StreamReader
            Dim serializer2 As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(ApplicationInfo))
            reader2 = New StreamReader(settingsLoc)
            Try
                ' XmlSerializer builds the object through the parameterless constructor, so fields
                ' missing from the XML keep their declared defaults; LoadDefaultUnitsIfNeeded then
                ' fills any unit the file left empty.
                _appInfo = serializer2.Deserialize(reader2)
                _appInfo.LoadDefaultUnitsIfNeeded()
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
                reader2.Close()

                ' Yes rewrites the file from defaults; No keeps defaults only in memory and leaves
                ' the unreadable file on disk until the next SaveAppInfo replaces it.
                If Util.PrintWarn("Application Info File is corrupted. Would you like to create from defaults?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    _appInfo = CreateNewAppInfo(settingsLoc)
                Else
                    _appInfo = New ApplicationInfo()
                End If
            End Try
            reader2.Close()

            'Remove any files that don't exist
            For i As Int32 = _appInfo.openedModels.Count - 1 To 0 Step -1
                ' The loop runs backwards so RemoveAt(i) shifts only entries already checked; with
                ' three paths where index 1 is missing, index 2 was visited before the removal.
                Dim path As String = _appInfo.openedModels(i)
                If Not File.Exists(path) Then
                    _appInfo.openedModels.RemoveAt(i)
                End If
            Next
            ' Needed after loading because a file saved without modelsLocation, or the No branch
            ' above, leaves it empty.
            _appInfo.CreateModelFolderIfNeeded()
        End If

    End Sub

    <System.Serializable()> _
    Public Class ApplicationInfo

        ''' <summary>
        ''' Recent model paths, newest at index 0, kept unique and capped at 20 by AddOpenedModel.
        ''' </summary>
        Public openedModels As New List(Of String)

        ' Drawing Options
        Public isDrawPartKeys As Boolean = True
        Public isDrawResistZigZag As Boolean = True
        Public isDrawPartNames As Boolean = True
        Public isDrawPortArrows As Boolean = True
        Public isUndoSaved As Boolean = True
        Public isDrawSensorTextboxes As Boolean = True
        Public isDrawNonSensorTextboxes As Boolean = True

        ''' <summary>
        ''' Units for showing results; any left Nothing takes the first entry of the matching list
        ''' in iSetup.units.
        ''' </summary>
        Public resTempUnit As Unit
        Public resPresUnit As Unit
        Public resVelUnit As Unit
        Public resFlowRateUnit As Unit
        Public resMassFlowRateUnit As Unit
        Public resEnthalpyFlowRateUnit As Unit
        Public portRadius As Int32 = 6

        Public valueRanges As New ApplicationValueRanges
        Public graphPrefs As New GraphPreferences

        'default locations for creating resistances, import and export, and opening and saving
        Public partsLocation As String
        Public modelsLocation As String
        Public imagesLocation As String
        Public materialsLocation As String

        Public isDrawContour As Boolean = True

        ''' <summary>
        ''' These values stay in effect until SetRibbonValuesFromDPI matches one of its four DPI
        ''' cases.
        ''' </summary>
        Public ribbonMaxSize As Int32 = 137
        Public ribbonMinSize As Int32 = 45
        Public ribbonYoffset As Int32 = -20

        ''' <summary>
        ''' Only 96, 120, 144 and 192 DPI are mapped; any other value leaves all three fields
        ''' unchanged. For example 120 gives 170, 55 and -28.
        ''' </summary>
        Public Sub SetRibbonValuesFromDPI(ByVal dpi As Int32)
            Select Case dpi
                Case 96
                    Me.ribbonMaxSize = 135
                    Me.ribbonMinSize = 45
                    Me.ribbonYoffset = -20
                Case 120
                    Me.ribbonMaxSize = 170
                    Me.ribbonMinSize = 55
                    Me.ribbonYoffset = -28
                Case 144
                    Me.ribbonMaxSize = 200
                    Me.ribbonMinSize = 65
                    Me.ribbonYoffset = -37
                Case 192
                    Me.ribbonMaxSize = 260
                    Me.ribbonMinSize = 90
                    Me.ribbonYoffset = -40
            End Select
        End Sub

        ''' <summary>
        ''' Sets modelsLocation only when it is Nothing or empty, creating the documents models
        ''' folder if absent; a path already set is kept even if that folder is gone. Works on
        ''' GlbApplication._appInfo, not Me.
        ''' </summary>
        Public Sub CreateModelFolderIfNeeded()
            If (GlbApplication._appInfo.modelsLocation Is Nothing OrElse GlbApplication._appInfo.modelsLocation = "") Then
                Dim modelsLocation As String = GetDocumentsPath() & "models"
                If Not Directory.Exists(modelsLocation) Then
                    Directory.CreateDirectory(modelsLocation)
                End If
                GlbApplication._appInfo.modelsLocation = modelsLocation
            End If
        End Sub

        ''' <summary>
        ''' The shipped materials are copied only when this call creates the documents folder, so an
        ''' existing folder is never refilled.
        ''' </summary>
        Public Sub CreateMaterialsFolderIfNeeded()
            If (GlbApplication._appInfo.materialsLocation Is Nothing OrElse GlbApplication._appInfo.materialsLocation = "") Then
                Dim materialsLoc As String = GetDocumentsPath() & "materials"
                If Not Directory.Exists(materialsLoc) Then
                    Directory.CreateDirectory(materialsLoc)
                    ' A new folder starts with the fluids shipped in the program folder.
                    If Directory.Exists(GlbUtility.PthGUI & "materials") Then My.Computer.FileSystem.CopyDirectory(GlbUtility.PthGUI & "materials", materialsLoc)
                End If
                GlbApplication._appInfo.materialsLocation = materialsLoc
            End If
        End Sub

        ''' <summary>
        ''' An images folder under PthGUI takes priority over the documents path.
        ''' </summary>
        Public Sub CreateImagesFolderIfNeeded()
            If (GlbApplication._appInfo.imagesLocation Is Nothing OrElse GlbApplication._appInfo.imagesLocation = "") Then
                'Before R125, there was a problem with cryptic directory names being added to any location you select, so it is changed so that the folder must be contained in GUI.
                'If this is the first time starting the app since then, it will check if GUI\images exists. If so, it will select that directory as the default directory.
                If Directory.Exists(GlbUtility.PthGUI & "images") Then
                    GlbApplication._appInfo.imagesLocation = GlbUtility.PthGUI & "images"
                    If Not Directory.Exists(GlbUtility.PthGUI & "tmpimages") Then
                        Directory.CreateDirectory(GlbUtility.PthGUI & "tmpimages")
                    End If
                    ' These steps nest the old contents one level down: images moves to
                    ' tmpimages\images, an empty images is recreated, the moved folder becomes
                    ' images\images, and the emptied tmpimages is removed. imagesLocation points
                    ' at the outer folder.
                    Directory.Move(GlbUtility.PthGUI & "images", GlbUtility.PthGUI & "tmpimages\images")
                    Directory.CreateDirectory(GlbUtility.PthGUI & "images")
                    Directory.Move(GlbUtility.PthGUI & "tmpimages\images", GlbUtility.PthGUI & "images\images")
                    Directory.Delete(GlbUtility.PthGUI & "tmpimages")
                Else
                    Dim imagesLoc As String = GetDocumentsPath() & "images"
                    If Not Directory.Exists(imagesLoc) Then
                        Directory.CreateDirectory(imagesLoc)
                    End If
                    GlbApplication._appInfo.imagesLocation = imagesLoc
                End If
            End If
        End Sub

        ''' <summary>
        ''' Moves an existing path to the front or inserts a new one, so each path appears once.
        ''' With 20 entries a new path makes 21 and the last one is dropped. Every call saves the
        ''' settings file and refreshes the recent-files menu.
        ''' </summary>
        Public Sub AddOpenedModel(ByVal fileName As String)
            If openedModels.Contains(fileName) Then
                openedModels.Remove(fileName)
            End If
            openedModels.Insert(0, fileName)
            If openedModels.Count > 20 Then openedModels.RemoveAt(openedModels.Count - 1)
            GlbApplication.SaveAppInfo()
            formSystemDisplay.AddRecentToMenu()
        End Sub

        ''' <summary>
        ''' Fills only units that are Nothing, so loaded choices survive; CreateDefaultUnitsIfNeeded
        ''' runs first, and since each list is read at index 0 it must hold at least one unit.
        ''' </summary>
        Public Sub LoadDefaultUnitsIfNeeded()
            CreateDefaultUnitsIfNeeded()

            If resTempUnit Is Nothing Then resTempUnit = GlbInterfaceSetup.iSetup.units.temperatureUnits(0)
            If resPresUnit Is Nothing Then resPresUnit = GlbInterfaceSetup.iSetup.units.pressureUnits(0)
            If resVelUnit Is Nothing Then resVelUnit = GlbInterfaceSetup.iSetup.units.velocityUnits(0)

            If resFlowRateUnit Is Nothing Then resFlowRateUnit = GlbInterfaceSetup.iSetup.units.volumetricFlowRateUnits(0)
            If resMassFlowRateUnit Is Nothing Then resMassFlowRateUnit = GlbInterfaceSetup.iSetup.units.massFlowRateUnits(0)
            If resEnthalpyFlowRateUnit Is Nothing Then resEnthalpyFlowRateUnit = GlbInterfaceSetup.iSetup.units.powerUnits(0)

        End Sub

        ''' <summary>
        ''' Runs for New ApplicationInfo() and during XML deserialization, so every instance starts
        ''' with its units set.
        ''' </summary>
        Public Sub New()
            LoadDefaultUnitsIfNeeded()
        End Sub
    End Class


    ''' <summary>
    ''' Min and max bounds per quantity, saved with the other settings; crossSectionAreaMin is the
    ''' one minimum above zero, and the height and temperature minimums are negative.
    ''' </summary>
    <System.Serializable()> _
    Public Class ApplicationValueRanges

        Public flowRateMin As Single = 0
        Public flowRateMax As Single = 10
        Public heatInFluidMin As Single = 0
        Public heatInFluidMax As Single = 1000000
        Public heatInSolidMin As Single = 0
        Public heatInSolidMax As Single = 1000000
        Public heightMin As Single = -100
        Public heightMax As Single = 100
        Public crossSectionAreaMin As Single = 0.000001F
        Public crossSectionAreaMax As Single = 100
        Public lengthMin As Single = 0
        Public lengthMax As Single = 200
        Public lossCoefficientMin As Single = 0
        Public lossCoefficientMax As Single = 500
        Public massMin As Single = 0
        Public massMax As Single = 1000
        Public nusseltMin As Single = 0
        Public nusseltMax As Single = 2000
        Public perimeterMin As Single = 0
        Public perimeterMax As Single = 31.4
        Public pressureChangeMin As Single = 0
        Public pressureChangeMax As Single = 1000000
        Public roughnessMin As Single = 0
        Public roughnessMax As Single = 0.01
        Public solidAreaMin As Single = 0
        Public solidAreaMax As Single = 100
        Public specificHeatMin As Single = 0
        Public specificHeatMax As Single = 10000
        Public temperatureFluidMin As Single = -200
        Public temperatureFluidMax As Single = 1000
        Public temperatureSolidMin As Single = -200
        Public temperatureSolidMax As Single = 1000
        Public thermalConductivityMin As Single = 0
        Public thermalConductivityMax As Single = 500

    End Class

    ''' <summary>
    ''' Chart text sizes, axis label angle and bar orientation, saved with the other settings.
    ''' </summary>
    <System.Serializable()> _
    Public Class GraphPreferences
        Public ivAxisTextSize As Int32 = 8
        Public ivAxisTextAngle As Int32 = 90
        Public isBarHorizontal As Boolean = False
        Public legendTextSize As Int32 = 8

    End Class

    ''' <summary>
    ''' The first read triggers LoadAppInfo; the setter replaces the instance without saving it.
    ''' </summary>
    Public Property appInfo() As ApplicationInfo
        Get
            If _appInfo Is Nothing Then
                LoadAppInfo()
            End If
            Return _appInfo
        End Get
        Set(ByVal value As ApplicationInfo)
            _appInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the documents appInfo.xml with _appInfo. Failures such as a missing folder or
    ''' locked file are reported through Util.DoCmd instead of thrown, so callers like
    ''' AddOpenedModel carry on.
    ''' </summary>
    Public Sub SaveAppInfo()
        Dim settingsLoc As String = GetDocumentsPath() & "appInfo.xml"

        Dim s As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(ApplicationInfo))

        Try
            Dim w As New System.IO.StreamWriter(settingsLoc)
            s.Serialize(w, _appInfo)
            w.Close()
        Catch ex As System.Exception
            Util.DoCmd("Unable to save preferences file: " & ex.Message, False)
        End Try
    End Sub
End Module
