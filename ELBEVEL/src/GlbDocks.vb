' Keeps track of the docked windows shown in the main dock panel: a module-level map links each
' DockContent to a DockContentInfo that records its content type, and DockDrawWindows holds the
' draw-window docks and part controls, keyed by part global key. DockManager.ShowDockedCtl wraps a
' control in a dock, registers its info, shows it at the location remembered for its type, and
' attaches handlers for state changes and closing. StateChanged writes a moved dock's new
' DockState back to that type's location field. On closing, preDockCloseEvents drops nested part
' controls and draw-window entries, then the FormClosed handler removes the info entry.
' SetPartsOpen, CloseDocks and LoadDocksFromPartsOpen together rebuild the draw windows.
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Xml.Serialization


Public Module GlbDocks
    ''' <summary>
    ''' Created lazily by AddDockInfo, so lookups return False or Nothing until the first dock is
    ''' shown; entries are removed by the FormClosed handler attached in ShowDockedCtl.
    ''' </summary>
    Private _dockConts As Dictionary(Of DockContent, DockContentInfo)
    Public drawWindows As New DockDrawWindows
    ''' <summary>
    ''' Returns False both before any dock was registered and for a dock that has already closed.
    ''' </summary>
    Public Function DockExists(ByVal dckCont As DockContent) As Boolean
        If (_dockConts Is Nothing) Then
            Return False
        End If
        Return _dockConts.ContainsKey(dckCont)
    End Function

    ''' <summary>
    ''' Dictionary.Add throws ArgumentException if the same DockContent is registered twice, so a
    ''' dock must not pass through ShowDockedCtl again before its FormClosed handler has removed it.
    ''' </summary>
    Public Sub AddDockInfo(ByVal dckCont As DockContent, ByVal dckInfo As DockContentInfo)
        If (_dockConts Is Nothing) Then
            _dockConts = New Dictionary(Of DockContent, DockContentInfo)()
        End If
        _dockConts.Add(dckCont, dckInfo)
    End Sub

    ''' <summary>
    ''' Only the case where nothing was ever registered returns Nothing; an unregistered dock makes
    ''' Item throw KeyNotFoundException, which StateChanged and preDockCloseEvents catch and log.
    ''' </summary>
    Public Function GetDockInfo(ByVal dckCont As DockContent) As DockContentInfo
        If (_dockConts Is Nothing) Then
            Return Nothing
        End If
        Return _dockConts.Item(dckCont)
    End Function

    ''' <summary>
    ''' Info for the user-properties dock that also carries the part being edited and its frames and
    ''' panels; the constructor always sets the type to UserProperties.
    ''' </summary>
    <Serializable()> _
   Public Class DockUPropInfo
        Inherits DockContentInfo
        'Special case because extra attributes for working with a given part
        Public lstFrames As List(Of GlbForms.FormLayout.Frame)
        Public prt As Part
        ''' <summary>
        ''' Excluded from both binary and XML serialization, so a deserialized instance has Nothing
        ''' here.
        ''' </summary>
        <NonSerialized(), XmlIgnore()> _
          Public lstPanels As List(Of Control)
        Public Sub New(ByVal prt_ As Part, ByVal frames As List(Of GlbForms.FormLayout.Frame), ByVal panels As List(Of Control), ByVal dck_ As DockContent)
            prt = prt_
            lstFrames = frames
            lstPanels = panels
            dckType = DockContentType.UserProperties
            dckCont = dck_
        End Sub
    End Class
    Public Class DockDrawWindows
        ''' <summary>
        ''' Key "0" stands for the full model, as LoadDocksFromPartsOpen shows; every other key is
        ''' passed to CMod.getPartWGlobalKey.
        ''' </summary>
        Public docks As Dictionary(Of String, DockContent) '1 dock per part, key: glbKey
        '1 complex part control per part
        Public cmplxPartCtls As Dictionary(Of String, ctlComplexPart)
        '1 regular part control per part
        Public regPartCtls As Dictionary(Of String, ctlRegularPart)
        ''' <summary>
        ''' Filled only by SetPartsOpen and set to Nothing by ClearPartsOpen, so SetPartsOpen must
        ''' run before LoadDocksFromPartsOpen.
        ''' </summary>
        Private partsOpen As List(Of String) 'Not a dictionary, in order to close docks in the exact order
        ''' <summary>
        ''' Key of the dock brought to front after reloading; an empty string skips that step.
        ''' </summary>
        Private partActive As String
        ''' <summary>
        ''' The first dock registered for a key wins; a later dock for the same key is ignored, not
        ''' swapped in.
        ''' </summary>
        Public Sub AddDock(ByVal dckCnt As DockContent, ByVal prtGlbKey As String)
            If Not docks.ContainsKey(prtGlbKey) Then
                docks.Add(prtGlbKey, dckCnt)
            End If
        End Sub
        Public Sub AddCmpxPartControl(ByVal ctlCmpPrt As ctlComplexPart, ByVal prtGlbKey As String)
            If Not cmplxPartCtls.ContainsKey(prtGlbKey) Then
                cmplxPartCtls.Add(prtGlbKey, ctlCmpPrt)
            End If
        End Sub
        Public Sub AddRegPartControl(ByVal ctlRegPrt As ctlRegularPart, ByVal prtGlbKey As String)
            If Not regPartCtls.ContainsKey(prtGlbKey) Then
                regPartCtls.Add(prtGlbKey, ctlRegPrt)
            End If
        End Sub
        ''' <summary>
        ''' Finds the key by reference; an unregistered dock yields "", so nothing is removed unless
        ''' "" itself is a key.
        ''' </summary>
        Public Sub RemoveDock(ByVal dckCnt As DockContent)
            Dim glbKey As String = getPrtKeyOfDockCont(dckCnt)
            If docks.ContainsKey(glbKey) Then
                docks.Remove(glbKey)
            End If
        End Sub
        Public Function GetDock(ByVal prtGlbKey As String) As DockContent
            If docks.ContainsKey(prtGlbKey) Then
                Return docks.Item(prtGlbKey)
            End If
            Return Nothing
        End Function
        Public Function GetCmplxPrt(ByVal prtGlbKey As String) As ctlComplexPart
            If cmplxPartCtls.ContainsKey(prtGlbKey) Then
                Return cmplxPartCtls.Item(prtGlbKey)
            End If
            Return Nothing
        End Function
        Public Function GetRegPrt(ByVal prtGlbKey As String) As ctlRegularPart
            If regPartCtls.ContainsKey(prtGlbKey) Then
                Return regPartCtls.Item(prtGlbKey)
            End If
            Return Nothing
        End Function
        Public Sub RemoveCmplxPrt(ByVal prtGlbKey As String)
            If cmplxPartCtls.ContainsKey(prtGlbKey) Then
                cmplxPartCtls.Remove(prtGlbKey)
            End If
        End Sub
        Public Sub RemoveRegPrt(ByVal prtGlbKey As String)
            If regPartCtls.ContainsKey(prtGlbKey) Then
                regPartCtls.Remove(prtGlbKey)
            End If
        End Sub
        ''' <summary>
        ''' Copies the keys into a separate list so the snapshot survives CloseDocks, which empties
        ''' docks.
        ''' </summary>
        Public Sub SetPartsOpen(ByVal prtActive As String)
            Dim prt As String
            partsOpen = New List(Of String)
            For Each prt In docks.Keys
                partsOpen.Add(prt)
            Next
            partActive = prtActive
        End Sub
        Public Sub ClearPartsOpen()
            partsOpen = Nothing
        End Sub
        ''' <summary>
        ''' Copies the values first because closing a draw window runs PreDockClose, which calls
        ''' RemoveDock and changes docks; enumerating docks directly while closing would fail. Docks
        ''' are closed from last to first, and Clear drops any entry that closing did not remove.
        ''' </summary>
        Public Sub CloseDocks()
            Dim lstDocks As New List(Of DockContent)
            Dim dckCont, dckToClose As DockContent
            For Each dckCont In docks.Values
                lstDocks.Add(dckCont)
            Next
            For i As Integer = lstDocks.Count - 1 To 0 Step -1
                dckToClose = lstDocks(i)
                DockManager.CloseDockCont(dckToClose)
            Next
            docks.Clear()
        End Sub
        ''' <summary>
        ''' Recreates one draw window per saved key. For example, partsOpen ["0", "12"] with
        ''' partActive "12" gives a "Full Model" dock drawn from CMod and a dock titled with part
        ''' 12's type name, and then brings the part-12 dock to front.
        ''' </summary>
        Public Sub LoadDocksFromPartsOpen()
            Dim glbKey As String
            Dim dckType As DynaComponentType
            Dim ctlDrw As ctlDrawWindow
            Dim dckCont, dckActive As DockContent
            Dim nameDock As String
            Dim prt As Part
            For Each glbKey In partsOpen
                ' Reset on each pass so a part from the previous key is not handed to the
                ' full-model window.
                dckType = Nothing
                nameDock = ""
                prt = Nothing
                If glbKey = "0" Then
                    dckType = CMod 'Full model
                    nameDock = "Full Model"
                Else
                    prt = CMod.getPartWGlobalKey(glbKey)
                    dckType = prt.partTypeLink
                    nameDock = dckType.GetDPT.name
                End If
                ' prt stays Nothing for the full model, and the window draws CMod itself.
                ctlDrw = New ctlDrawWindow(dckType, prt)
                dckCont = DockManager.ShowDockedCtl(ctlDrw, nameDock, DockContentType.DrawWindow, Nothing)
                drawWindows.AddDock(dckCont, glbKey)
                ctlDrw.DrawComponent(dckCont) 'includes bond graphs
            Next
            ' Done after the loop, because each ShowDockedCtl call leaves its own newly shown dock
            ' active.
            If Not partActive = "" Then
                'Show most recent used window
                dckActive = GetDock(partActive)
                dckActive.Show()
            End If
        End Sub
        ''' <summary>
        ''' Linear search that compares references; returns "" when the dock is not registered.
        ''' </summary>
        Public Function getPrtKeyOfDockCont(ByVal dck As DockContent) As String
            Dim prtGlbKey As String
            Dim kvp As KeyValuePair(Of String, DockContent)
            For Each kvp In docks
                If (Object.ReferenceEquals(dck, kvp.Value)) Then
                    prtGlbKey = kvp.Key
                    Return prtGlbKey
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Creates all three maps here, so the Add, Get and Remove methods never meet Nothing;
        ''' partsOpen stays Nothing until SetPartsOpen.
        ''' </summary>
        Public Sub New()
            docks = New Dictionary(Of String, DockContent)
            cmplxPartCtls = New Dictionary(Of String, ctlComplexPart)
            regPartCtls = New Dictionary(Of String, ctlRegularPart)
        End Sub
    End Class

    ''' <summary>
    ''' XmlInclude lets XmlSerializer write and read a DockUPropInfo held in a DockContentInfo
    ''' reference. Because dckCont is not serialized, only dckType survives a round trip until
    ''' ShowDockedCtl attaches a dock again.
    ''' </summary>
    <Serializable()>
   <XmlInclude(GetType(DockUPropInfo))> _
   Public Class DockContentInfo
        <NonSerialized(), XmlIgnore()> _
        Public dckCont As DockContent
        Public dckType As DockContentType
        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor.
        ''' </summary>
        Public Sub New()
            'for deserialization
        End Sub

        Public Sub New(ByVal dckCont_ As DockContent, ByVal dckType_ As DockContentType)
            dckCont = dckCont_
            dckType = dckType_
        End Sub
    End Class

    ''' <summary>
    ''' Values are explicit, so a serialized dckType keeps its meaning if members are reordered.
    ''' </summary>
    Public Enum DockContentType
        Other = 0
        UserProperties = 1
        SolverProperties = 2 'Not used in this version
        Calculator = 3
        DrawWindow = 4
        PartResult = 5 'Not used in this version
        Sensors = 6
        ErrsWarns = 7
        LibComps = 8
        Tables = 9
        ModelTree = 10
        Search = 11
        Graph = 12
        ModelListview = 13
        SolverManager = 14
        Main = 15
        Spectrum = 16
    End Enum

    Public Class DockManager
        ''' <summary>
        ''' Default positions per content type; setStateFromType overwrites them when the user moves
        ''' a dock, so the next dock of that type opens where the last one was left.
        ''' </summary>
        Public Shared DrawWindowLocation As DockState = DockState.Document
        Public Shared PropertiesLocation As DockState = DockState.DockLeft
        Public Shared CalculatorLocation As DockState = DockState.DockRight
        Public Shared OtherLocation As DockState = DockState.DockRight
        Public Shared ErrsWarnsLocation As DockState = DockState.DockBottom
        Public Shared GraphLocation As DockState = DockState.Document
        Public Shared LibCompsLocation As DockState = DockState.DockLeft
        Public Shared SolverManagerLocation As DockState = DockState.Document
        Public Shared MainLocation As DockState = DockState.Document
        Public Shared SpectrumLocation As DockState = DockState.Float
        ''' <summary>
        ''' Set by ShowDockedCtl for UserProperties docks and cleared by PreDockClose when that dock
        ''' closes.
        ''' </summary>
        Public Shared UserPropsDockCont As DockContent = Nothing

        ''' <summary>
        ''' Unknown is skipped so it never becomes a stored default. For example, floating a
        ''' calculator sets CalculatorLocation to Float, and the next calculator opens floating.
        ''' Errors, such as a dock without info, are logged instead of leaving the event handler.
        ''' </summary>
        Public Shared Sub StateChanged(ByVal sender As Object, ByVal e As EventArgs)
            Try
                If TypeOf sender Is DockContent Then
                    Dim dckCont As DockContent = CType(sender, DockContent)
                    Dim newState As DockState = dckCont.DockState
                    If newState <> DockState.Unknown Then
                        Dim dckInfo As DockContentInfo = GetDockInfo(dckCont)
                        setStateFromType(dckInfo.dckType, newState)
                    End If
                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub

        ''' <summary>
        ''' Wraps the control in a new DockContent, fills the dock with it and delegates to the
        ''' overload that takes a DockContent.
        ''' </summary>
        Public Shared Function ShowDockedCtl(ByVal ctl As Control, ByVal strTitle As String, _
             ByVal dckType As DockContentType, ByVal dckInfo_ As DockContentInfo) As DockContent
            Dim dockCont As New DockContent
            dockCont.Controls.Add(ctl)
            ctl.Dock = DockStyle.Fill
            ShowDockedCtl(dockCont, strTitle, dckType, dckInfo_)
            Return dockCont
        End Function

        ''' <summary>
        ''' Must group types the same way setStateFromType does: SolverProperties shares
        ''' PropertiesLocation and ModelListview shares GraphLocation. Types with no case, such as
        ''' Sensors, Tables, ModelTree or Search, all share OtherLocation.
        ''' </summary>
        Public Shared Function getStateFromType(ByVal dckType As DockContentType) As DockState
            Dim dckLoc As DockState
            Select Case dckType
                Case DockContentType.Calculator
                    dckLoc = CalculatorLocation
                Case DockContentType.DrawWindow
                    dckLoc = DrawWindowLocation
                Case DockContentType.ErrsWarns
                    dckLoc = ErrsWarnsLocation
                Case DockContentType.UserProperties, DockContentType.SolverProperties
                    dckLoc = PropertiesLocation
                Case DockContentType.Graph
                    dckLoc = GraphLocation
                Case DockContentType.LibComps
                    dckLoc = LibCompsLocation
                Case DockContentType.ModelListview
                    dckLoc = GraphLocation
                Case DockContentType.SolverManager
                    dckLoc = SolverManagerLocation
                Case DockContentType.Main
                    dckLoc = MainLocation
                Case DockContentType.Spectrum
                    dckLoc = SpectrumLocation
                Case Else
                    dckLoc = OtherLocation
            End Select
            Return dckLoc
        End Function

        ''' <summary>
        ''' Mirror of getStateFromType; moving one type's dock changes the default for every type
        ''' grouped with it.
        ''' </summary>
        Public Shared Sub setStateFromType(ByVal dckType As DockContentType, ByVal dckState As DockState)
            Select Case dckType
                Case DockContentType.Calculator
                    CalculatorLocation = dckState
                Case DockContentType.DrawWindow
                    DrawWindowLocation = dckState
                Case DockContentType.ErrsWarns
                    ErrsWarnsLocation = dckState
                Case DockContentType.UserProperties, DockContentType.SolverProperties
                    PropertiesLocation = dckState
                Case DockContentType.Graph, DockContentType.ModelListview
                    GraphLocation = dckState
                Case DockContentType.LibComps
                    LibCompsLocation = dckState
                Case DockContentType.SolverManager
                    SolverManagerLocation = dckState
                Case DockContentType.Main
                    MainLocation = dckState
                Case DockContentType.Spectrum
                    SpectrumLocation = dckState
                Case Else
                    OtherLocation = dckState
            End Select
        End Sub

        ''' <summary>
        ''' ShowHint is set before Show, so the dock opens at the remembered location for its type.
        ''' </summary>
        Public Shared Sub ShowDockedCtl(ByVal dckCont As DockContent, ByVal strTitle As String, _
                ByVal dckType As DockContentType, ByVal dckInfo_ As DockContentInfo)

            dckCont.ShowHint = getStateFromType(dckType)
            dckCont.Text = strTitle
            dckCont.AutoScroll = True

            If dckType = DockContentType.UserProperties Then
                UserPropsDockCont = dckCont
            End If
            Dim dckInfo As DockContentInfo
            ' A supplied info object is reused but rebound to this dock, which is needed after
            ' deserialization left dckCont empty.
            If dckInfo_ Is Nothing Then
                dckInfo = New DockContentInfo(dckCont, dckType)
            Else
                dckInfo = dckInfo_
                dckInfo.dckCont = dckCont
            End If

            ' Registered before the handlers are attached, because StateChanged and PreDockClose
            ' look the info up.
            GlbDocks.AddDockInfo(dckCont, dckInfo)

            dckCont.Show(formSystemDisplay.DockPanel1)
            ' Handlers are attached only after Show, so the initial placement does not raise
            ' StateChanged and overwrite the stored location.
            AddHandler dckCont.DockStateChanged, AddressOf StateChanged
            AddHandler dckCont.FormClosing, AddressOf preDockCloseEvents
            ' Runs after the FormClosing handlers have used the info, then drops the entry so
            ' DockExists returns False for the closed dock.
            AddHandler dckCont.FormClosed, Sub(s As Object, e As FormClosedEventArgs) _dockConts.Remove(dckCont)
        End Sub

        ''' <summary>
        ''' Acts only when the control's direct parent is a DockContent, as it is for controls
        ''' placed by ShowDockedCtl.
        ''' </summary>
        Public Shared Sub CloseDockOfCtl(ByVal ctl As Control)
            Dim ctlParent As Object
            ctlParent = ctl.Parent
            If TypeOf ctlParent Is DockContent Then
                Dim dck As DockContent = CType(ctlParent, DockContent)
                CloseDockCont(dck)
            End If
        End Sub

        Public Shared Sub preDockCloseEvents(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            Try
                'TryCloseSubModels should be effective only if model cannot be unloaded
                'That's why it's called when formClosing
                If Not e.Cancel Then 'May have been canceled by an evendHandler (modified by the user). Then e.Cancel = True
                    If TypeOf sender Is Control Then
                        Dim ctl As Control = CType(sender, Control)
                        ' Sub-models are removed first because PreDockClose clears the dock's
                        ' controls, after which no nested part controls would be left to find.
                        TryCloseSubModels(ctl)
                        PreDockClose(ctl)
                    End If
                End If
            Catch ex As Exception
                Util.PrintErr(ex, False, "")
            End Try
        End Sub


        ''' <summary>
        ''' A draw window is also removed from drawWindows, and the shared user-properties reference
        ''' is reset, so neither keeps pointing at a closed dock.
        ''' </summary>
        Public Shared Sub PreDockClose(ByVal dck As Control)
            'All part's controls will be disposed. Dock structure kept
            dck.Controls.Clear()
            If TypeOf dck Is DockContent Then
                Dim dckInfo As DockContentInfo = GetDockInfo(CType(dck, DockContent))
                If dckInfo.dckType = DockContentType.DrawWindow Then
                    drawWindows.RemoveDock(CType(dck, DockContent))
                End If
                If dckInfo.dckType = DockContentType.UserProperties Then
                    UserPropsDockCont = Nothing
                End If
            End If
        End Sub

        Public Shared Sub CloseDockCont(ByVal dck As DockContent)
            dck.Close()
        End Sub

        ''' <summary>
        ''' Walks the control tree depth-first, descending only into part controls and tab pages,
        ''' and removes each part control's registry entry after its children; part controls inside
        ''' other containers are not reached.
        ''' </summary>
        Public Shared Sub TryCloseSubModels(ByVal ctl As Control)
            'In case of part is a tool with submodels, its submodels must be closed previously
            Dim ctlSub As Control
            Dim tabpge As TabPage
            For Each ctlSub In ctl.Controls
                If TypeOf ctlSub Is ctlComplexPart Then
                    'called recursively
                    TryCloseSubModels(ctlSub)
                    drawWindows.RemoveCmplxPrt(CType(ctlSub, ctlComplexPart).GetPrtGlbKey())
                ElseIf TypeOf ctlSub Is ctlRegularPart Then
                    'called recursively
                    TryCloseSubModels(ctlSub)
                    drawWindows.RemoveRegPrt(CType(ctlSub, ctlRegularPart).GetPrtGlbKey())
                ElseIf TypeOf ctlSub Is TabControl Then
                    For Each tabpge In CType(ctlSub, TabControl).TabPages
                        TryCloseSubModels(tabpge)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Matches docks by title: "Library Components" and "Full Model" stay open unless
        ''' isModelWindowToClose is True, and every other dock is closed.
        ''' </summary>
        Public Shared Sub CloseModelDocks(ByVal isModelWindowToClose As Boolean)
            'All part's controls will be disposed. Dock structure kept
            frmRun.Close()
            ' Docks are collected first because closing one changes pane.Contents while it is
            ' being enumerated.
            Dim lstDocks As New List(Of DockContent)
            Dim dockCont As DockContent
            For Each dockWin As DockWindow In formSystemDisplay.DockPanel1.DockWindows
                For Each ctl As Control In dockWin.Controls
                    If TypeOf ctl Is DockPane Then
                        Dim pane As DockPane = CType(ctl, DockPane)
                        For Each dockCont In pane.Contents
                            Select Case dockCont.Text
                                Case "Library Components"
                                    If isModelWindowToClose Then
                                        lstDocks.Add(dockCont)
                                    End If
                                Case "Full Model"
                                    If isModelWindowToClose Then
                                        lstDocks.Add(dockCont) 'through for loop bottom
                                    End If
                                Case Else
                                    lstDocks.Add(dockCont) 'through for loop bottom
                            End Select
                        Next
                    End If
                Next
            Next
            ' Closed from last to first, in reverse of the order they were collected.
            For i As Integer = lstDocks.Count - 1 To 0 Step -1
                dockCont = lstDocks(i)
                CloseDockCont(dockCont)
            Next
        End Sub
    End Class

End Module
