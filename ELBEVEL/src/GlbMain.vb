''' <summary>
''' Holds the application's shared state: the current component type (only a Model counts as CMod),
''' the part being modified, the draw window and some controls that are built once. ModifyingModel
''' falls back to CMod when there is no part, and otherwise reads the part's linked model.
''' ModifyingPart fills itself from DrawWindow, which is itself built from CMod on first access.
''' NewModel swaps in a fresh Model before resetting the window and selection, so those steps see
''' the new model.
''' </summary>
Module GlbMain

   Private _ModifyingModel As GlbModel.Model
   Private _ModifyingPart As GlbParts.Part
   Private _CurrentDCT As GlbParts.DynaComponentType
   Public DrawWindowPicBox As PictureBox
   Public DrawWindow_ As ctlDrawWindow
   Public ErrWarnWindow As ctlErrWarnListview
   Public TaskWindow As ctlTaskListview

   Private _ColorKey As ctlColorKey
   Private _ModelProps As ctlModelProps
   Private _SolverParams As ctlSolverParameters

   ''' <summary>
   ''' Built on first request and then reused, so every caller shares one instance.
   ''' </summary>
   Public Function GetColorKey() As ctlColorKey
      If _ColorKey Is Nothing Then
         _ColorKey = New ctlColorKey
      End If
      Return _ColorKey
   End Function

   Public Function GetModelPropsControl() As ctlModelProps
      If _ModelProps Is Nothing Then
         _ModelProps = New ctlModelProps
      End If
      Return _ModelProps
   End Function

   Public Function GetSolverParamsControl() As ctlSolverParameters
      If _SolverParams Is Nothing Then
         _SolverParams = New ctlSolverParameters
      End If
      Return _SolverParams
   End Function

   Public Sub NewModel()
      _CurrentDCT = New GlbModel.Model
      FullModelDraw = Nothing
      DrawWindow.SetToFullModel()
      Util.SetModifyingObject(Nothing)
      currDraw.Clear_Selected()
      ' The ribbon refresh is wrapped so that any exception it throws is ignored and NewModel
      ' still finishes.
      Try
         formSystemDisplay.CtlRibbon1.AdFloTestRibbon1.loadValuesFromModel()
      Catch ex As Exception
      End Try
   End Sub

   Public ReadOnly Property ModifyingModel As GlbModel.Model
      Get
         If ModifyingPart Is Nothing Then Return CMod  'not modifying a part, modifying model
         ' DirectCast throws if the part's partTypeLink is not a Model.
         Return DirectCast(_ModifyingPart.partTypeLink, GlbModel.Model)
      End Get
   End Property

   Public Property ModifyingPart() As GlbParts.Part
      Get
         ' Once found, the part is cached. Set it to Nothing to read it again from the draw
         ' window.
         If _ModifyingPart Is Nothing Then
            If Not DrawWindow Is Nothing Then
               _ModifyingPart = DrawWindow.windowPart
            End If
         End If
         Return _ModifyingPart
      End Get
      Set(ByVal value As GlbParts.Part)
         _ModifyingPart = value
      End Set
   End Property
   Public ReadOnly Property DrawWindow() As ctlDrawWindow 'data window
      Get
         ' Returns Nothing while there is no current model. The first access with a model builds
         ' the window and FullModelDraw together.
         If DrawWindow_ Is Nothing AndAlso CMod IsNot Nothing Then
            DrawWindow_ = New ctlDrawWindow(CMod, Nothing)
            DrawWindow_.SetToFullModel()
            FullModelDraw = New GlbDraw.ADSimDraw(CMod, Nothing)
         End If
         Return DrawWindow_
      End Get
   End Property

   Public FullModelDraw As GlbDraw.ADSimDraw

   Public Property CMod() As GlbModel.Model
      Get

         If _CurrentDCT Is Nothing Then
            Return Nothing
         Else
            ' When the current component type is not a Model, CMod gives Nothing, but CurrDCT
            ' still returns the object.
            If TypeOf _CurrentDCT Is GlbModel.Model Then
               Return _CurrentDCT
            Else
               Return Nothing
            End If
         End If
      End Get

      Set(ByVal value As GlbModel.Model)
         _CurrentDCT = value ' type model is derived from this. 
      End Set
   End Property

   Public Property CurrDCT() As GlbParts.DynaComponentType 'better name
      Get
         Return _CurrentDCT
      End Get
      Set(ByVal value As GlbParts.DynaComponentType)
         _CurrentDCT = value
      End Set
   End Property

End Module
