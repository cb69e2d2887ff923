' Defines part types, lightweight bin prototypes and the Part instances placed on a flow and
' thermal drawing, together with their graphics, connection points and properties. A Part is built
' from a part-type key or from another part. It resolves its type from one of three places: the
' current model's registered types, the hard-coded built-in types, or the bin prototype's file. It
' then deep-copies the type's user properties and graphic, so each instance edits its own copy.
' Files are written and read with XmlSerializer inside zip packages; colors and cross-object links
' are flattened to names and keys before saving (PreSave) and rebuilt after loading (PostLoad,
' LoadComplex). Complex parts keep copies of an inner model's parts and nodes in integer-keyed
' dictionaries, so dotted global keys can be walked down the nesting. Much of the work runs
' through shared state outside these classes: CMod, GlbMain.ModifyingModel and ModifyingPart, and
' the expression tables on Util.Inst.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports TES.PartTypes.BaseTypeCreator
Imports System.Math
Imports TES.GlbUtility
Imports TES.GlbPartProperties
Imports System.IO

''' <summary>
''' With Option Strict Off, the code throughout this module assigns base types to derived ones
''' without explicit casts, for example a DynaComponentType to a GlbModel.Model or a Cnx to a
''' FlowCnxPt. It also passes string keys to Integer-keyed dictionaries the same way. A wrong actual
''' type then fails at run time with InvalidCastException instead of at compile time.
''' </summary>
Public Module GlbParts

    ''' <summary>
    ''' XmlSerializer writes these members by name, and the prototype reader parses the prtType text
    ''' with Enum.Parse, so renaming a member stops older files from loading. FlowBar is the first
    ''' member, so it is the value any unset PartTypeEnum variable or field holds.
    ''' </summary>
    Public Enum PartTypeEnum
        FlowBar
        EndPoint
        Resistance
        Capacitance
        Complex
        Fluid
        FlowPort
        ThermalPort
        MidPoint
        SetPressureRef
        LinkToExternalNode
        InletOutletThermo
        Compressor
        Condenser
        Evaporator
        Valve
        Turbine
        Pump
        Pipe
        Boiler
        SetTemperature
        SetInteralEnergy
        SetEnthalpy
        SetEntropy
        SetQuality
        SetMassFlowRate
        HeatExchanger
        MixingChamber
        Divider
        SetDensity
    End Enum

    ''' <summary>
    ''' Built by streaming a part file and picking out only the type's name, id, type, image and
    ''' description, without deserializing the whole DynaPartType. Its FileName is later handed to
    ''' Part.SetPartTypeLink when a part has to load its type from the bin's file.
    ''' </summary>
    Public Class DynaComponentTypeProtoType 'used for the parts bin only no linkage to the model really other than prttype
        Public Name As String
        Public id As String
        Public dateModified As DateTime
        Public FileName As String
        Public prtType As PartTypeEnum
        Public imgLocation As String
        ''' <summary>
        ''' Set from the file's graphicRep element only when its xsi:type is one of the three known
        ''' graphic classes; otherwise it stays Nothing.
        ''' </summary>
        Public grep As Part.GraphicalRepresentation 'Deprecate
        Public description As String
        Public lviewItem As ListViewItem 'used in explorer only...

        ''' <summary>
        ''' Returning Name lets list and combo controls show the part name directly.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function


        <Xml.Serialization.XmlIgnore()> _
        Public ReadOnly Property ImageLocation() As String
            Get
                ' imgLocation holds a path relative to the images folder, and GetImagesPath
                ' supplies the folder prefix.
                Return GetImagesPath() & imgLocation
            End Get
        End Property

        ''' <summary>
        ''' Loads the stored image when imgLocation is set and the file exists. Otherwise it falls
        ''' back to the built-in image for prtType, so a deleted or moved image file still gives the
        ''' bin an icon.
        ''' </summary>
        Public ReadOnly Property img() As Image
            Get
                Dim retImg As Image = Nothing

                If imgLocation <> "" AndAlso _
                    (System.IO.File.Exists(ImageLocation)) Then
                    retImg = GlbUtility.Util.getImageFromFile(ImageLocation)
                Else
                    retImg = GlbUtility.Util.GetDefaultImage(prtType)
                End If

                Return retImg
            End Get
        End Property

        ''' <summary>
        ''' Parameterless constructor, kept so the type can be created empty.
        ''' </summary>
        Public Sub New()

        End Sub

        'we just need a few key differentiating points for the part types
        Public Sub New(ByVal filePath As String, _
                       ByVal serialType As GlbLoadSave.EnumSerialFileType) 'this is a dct Prototype

            ' The values found in the file are collected in these locals and copied to the fields
            ' together after the file has been closed.
            Dim myPrtTypeID As String = Nothing

            FileName = filePath 'pptfilePath

            ' Stays at its default value, FlowBar, when the file has no prtType element.
            Dim myPrtType As PartTypeEnum

            Dim lastDateModified As Date

            Dim fileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filePath)
            ' The date shown for a prototype comes from the file's last write time, not from any
            ' date stored inside the file.
            lastDateModified = fileInfo.LastWriteTime

            Dim xmlStream As Stream
            xmlStream = Nothing
            Dim myPrtTypeString As String
            myPrtTypeString = Nothing 'just to check for warning
            Dim myImgLocationStr As String = ""
            Dim myLongName As String
            myLongName = Nothing  'just to check for warning
            Dim myDescriptionStr As String = ""

            Dim settings As New System.Xml.XmlReaderSettings()
            ' With comments skipped, the element scans below only see element, text and whitespace
            ' nodes.
            settings.IgnoreComments = True

            Dim zip As System.IO.Packaging.Package = Nothing

            ' Opens the file and returns a stream to its XML content, handing back the still-open
            ' package through zip. Both are closed in the Finally block below, including when
            ' parsing throws.
            xmlStream = GlbLoadSave.getStreamFromFile_ZipUnclosed(filePath, zip)

            Try
            ' The two layouts differ. A complex part file is a whole model, with the type data in
            ' a complexDefinition element under Model. A component file has a DynaPartType element
            ' with the data directly inside it. For any other serialType nothing is read: only the
            ' file date is set, and the id and name warnings fire.
            Select Case serialType
                Case GlbLoadSave.EnumSerialFileType.Complex
                    Using reader As XmlReader = XmlReader.Create(xmlStream, settings)

                        Do While reader.Read()

                            If reader.NodeType = XmlNodeType.Element Then
                                ' Reads forward to the first Model element. Once it has been
                                ' handled, the outer loop exits, so content after it is never
                                ' parsed.
                                If reader.LocalName = "Model" Then

                                    Dim blnComplexSectionFound As Boolean = False 'this is a hack, better to find a way to skip to ending tag of complex section at this point...

                                    Do While reader.Read()
                                        If reader.NodeType = XmlNodeType.Element Then
                                            ' Inside Model, every element other than
                                            ' complexDefinition is skipped together with its
                                            ' subtree, so the model's own part and node lists are
                                            ' not walked element by element.
                                            If reader.LocalName = "complexDefinition" Then

                                                'Read this section
                                                myLongName = reader("name") 'v.0.0.9.97 and greater
                                                ' The definition's name and id come from attributes
                                                ' of complexDefinition; its image, description, type
                                                ' and graphic come from child elements.
                                                myPrtTypeID = reader("id") '== Nothing OrElse OK as this is a dpt in a cmod file and ID is assigned at the Dynaparttype level

                                                ' Each flag makes only the first occurrence of its
                                                ' element name count, and the scan stops as soon as
                                                ' all four have been seen.
                                                Dim blnFoundImageLoc As Boolean = False
                                                Dim blnFoundDescription As Boolean = False
                                                Dim blnFoundGraphicRep As Boolean = False
                                                Dim blnFoundPrtTypeStr As Boolean = False

                                                Do While reader.Read() 'we want to read everything until the end tag for complexDefinition it as this is a dct file
                                                    If reader.NodeType = XmlNodeType.Element Then
                                                        If reader.LocalName = "imgLocation" Then
                                                            If Not blnFoundImageLoc Then
                                                                ' ReadElementString returns the element's text and
                                                                ' moves the reader past its end tag, so the next
                                                                ' Read continues after it.
                                                                myImgLocationStr = reader.ReadElementString
                                                                blnFoundImageLoc = True
                                                            End If
                                                        ElseIf reader.LocalName = "description" Then
                                                            If Not blnFoundDescription Then
                                                                myDescriptionStr = reader.ReadElementString
                                                                blnFoundDescription = True
                                                            End If
                                                        ElseIf reader.LocalName = "prtType" Then
                                                            If Not blnFoundPrtTypeStr Then
                                                                myPrtTypeString = reader.ReadElementString
                                                                ' Enum.Parse throws ArgumentException for a name
                                                                ' that is not a PartTypeEnum member. The exception
                                                                ' leaves the constructor after the Finally block has
                                                                ' closed the stream and the package.
                                                                myPrtType = System.Enum.Parse(GetType(PartTypeEnum), myPrtTypeString)
                                                                blnFoundPrtTypeStr = True
                                                            End If

                                                        ElseIf reader.LocalName = "graphicRep" Then 'assumes it comes after
                                                            If Not blnFoundGraphicRep Then
                                                                ' The xsi:type attribute names the concrete graphic
                                                                ' class. It is read before ReadInnerXml moves the
                                                                ' reader past the element.
                                                                Dim strImgType As String = reader("xsi:type")
                                                                Dim graphicRepStr As String = reader.ReadInnerXml()
                                                                Dim strQuote As String = """"
                                                                ' An XmlSerializer for a concrete class expects a
                                                                ' root element named after that class, so the inner
                                                                ' XML is rewrapped in one. For example, xsi:type
                                                                ' GraphicalFlow gives "<GraphicalFlow> ...
                                                                ' </GraphicalFlow>", which the GraphicalFlow
                                                                ' serializer can read.
                                                                Dim grepFullStr As String = "<" & strImgType & "> " & graphicRepStr & "</" & strImgType & ">"

                                                                Dim strStreamReader As New System.IO.StringReader(grepFullStr)
                                                                Dim strXmlTextReader As New System.Xml.XmlTextReader(strStreamReader)

                                                                Dim serializerPartGrep As System.Xml.Serialization.XmlSerializer = Nothing
                                                                ' The type name is matched without regard to case
                                                                ' against the three serializable graphic classes.
                                                                Select Case strImgType.ToLower
                                                                    Case "graphicalicon"
                                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalIcon))
                                                                    Case "graphicalresist"
                                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalResist))
                                                                    Case "graphicalflow"
                                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalFlow))
                                                                End Select

                                                                ' An unknown graphic type only produces a warning:
                                                                ' grep keeps its previous value, and the element is
                                                                ' still counted as found so the scan can finish.
                                                                If serializerPartGrep Is Nothing Then
                                                                    Util.PrintWarn(strImgType & " graphical representation type not recognized for part type", MsgBoxStyle.Exclamation)
                                                                Else
                                                                    grep = serializerPartGrep.Deserialize(strXmlTextReader)

                                                                End If
                                                                strXmlTextReader.Close()
                                                                strStreamReader.Close()
                                                                blnFoundGraphicRep = True
                                                            End If
                                                        End If
                                                        ' Stops reading as soon as all four child elements
                                                        ' have been seen, instead of walking the rest of the
                                                        ' definition.
                                                        If blnFoundImageLoc AndAlso blnFoundDescription AndAlso blnFoundGraphicRep AndAlso blnFoundPrtTypeStr Then Exit Do
                                                    End If
                                                Loop
                                                ' Leaves the Model scan after the first
                                                ' complexDefinition, whether or not all four
                                                ' elements were found.
                                                Exit Do
                                            Else
                                                reader.Skip()
                                            End If
                                        End If

                                    Loop
                                    ' Only the first Model element in the file is examined.
                                    Exit Do
                                End If
                            End If
                        Loop
                    End Using
                ' A component file holds a single serialized DynaPartType.
                Case GlbLoadSave.EnumSerialFileType.Component

                    Using reader As XmlReader = XmlReader.Create(xmlStream, settings)

                        Do While reader.Read()
                            If reader.NodeType = XmlNodeType.Element Then
                                ' The type's name and id are attributes of the DynaPartType
                                ' element, read before its children.
                                If reader.LocalName = "DynaPartType" Then
                                    myLongName = reader("name")
                                    myPrtTypeID = reader("id")

                                    Dim blnFoundImageLoc As Boolean = False
                                    Dim blnFoundDescription As Boolean = False
                                    Dim blnFoundGraphicRep As Boolean = False
                                    Dim blnFoundPrtTypeStr As Boolean = False

                                    Do While reader.Read() 'we will continue reading until the last element is found
                                        If reader.NodeType = XmlNodeType.Element Then
                                            If reader.LocalName = "imgLocation" Then
                                                ' Unlike the complex branch, a later imgLocation,
                                                ' prtType or graphicRep element overwrites an
                                                ' earlier one until all four flags are set. Only
                                                ' description keeps its first value.
                                                myImgLocationStr = reader.ReadElementString
                                                blnFoundImageLoc = True
                                            ElseIf reader.LocalName = "description" Then
                                                If Not blnFoundDescription Then
                                                    myDescriptionStr = reader.ReadElementString
                                                    blnFoundDescription = True
                                                End If
                                            ElseIf reader.LocalName = "prtType" Then
                                                myPrtTypeString = reader.ReadElementString
                                                myPrtType = System.Enum.Parse(GetType(PartTypeEnum), myPrtTypeString)
                                                blnFoundPrtTypeStr = True
                                            ElseIf reader.LocalName = "graphicRep" Then 'assumes it comes after
                                                Dim strImgType As String = reader("xsi:type")
                                                Dim graphicRepStr As String = reader.ReadInnerXml()
                                                Dim strQuote As String = """"
                                                ' The same rewrap as in the complex branch: the
                                                ' inner XML is wrapped in an element named by the
                                                ' xsi:type value so the concrete class's serializer
                                                ' accepts it as its root.
                                                Dim grepFullStr As String = "<" & strImgType & "> " & graphicRepStr & "</" & strImgType & ">"

                                                Dim strStreamReader As New System.IO.StringReader(grepFullStr)
                                                Dim strXmlTextReader As New System.Xml.XmlTextReader(strStreamReader)

                                                Dim serializerPartGrep As System.Xml.Serialization.XmlSerializer = Nothing
                                                Select Case strImgType.ToLower
                                                    Case "graphicalicon"
                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalIcon))
                                                    Case "graphicalresist"
                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalResist))
                                                    Case "graphicalflow"
                                                        serializerPartGrep = New System.Xml.Serialization.XmlSerializer(GetType(Part.GraphicalFlow))
                                                End Select

                                                If serializerPartGrep Is Nothing Then
                                                    Util.PrintWarn(strImgType & " graphical representation type not recognized for part type", MsgBoxStyle.Exclamation)
                                                Else
                                                    grep = serializerPartGrep.Deserialize(strXmlTextReader)

                                                End If
                                                strXmlTextReader.Close()
                                                strStreamReader.Close()
                                                blnFoundGraphicRep = True

                                            End If
                                            ' Reading ends once all four values have been seen,
                                            ' even if the DynaPartType element has more content.
                                            If blnFoundImageLoc AndAlso blnFoundDescription AndAlso blnFoundGraphicRep AndAlso blnFoundPrtTypeStr Then Exit Do

                                        End If

                                    Loop
                                    Exit Do 'we have found a DynaPartType and we don't support having 2 on one page
                                End If
                            End If
                        Loop
                    End Using
            End Select
            Finally
                ' The stream is closed first, then the package that owns it.
                xmlStream.Close()

                ModZip.CloseZip(zip)
            End Try

            If myPrtTypeID Is Nothing Then
                ' A missing id or name only produces a warning. The prototype is still built, with
                ' Nothing in that field.
                Util.PrintWarn(filePath & " has no ID", MsgBoxStyle.Exclamation)
            End If

            If myLongName Is Nothing Then
                Util.PrintWarn(filePath & " has no name", MsgBoxStyle.Exclamation)
            End If

            ' Each field is assigned here, after the file and package are closed, from the values
            ' collected above.
            id = myPrtTypeID
            imgLocation = myImgLocationStr
            Name = myLongName
            description = myDescriptionStr
            prtType = myPrtType
            dateModified = lastDateModified

        End Sub
    End Class


    'There is no need to include the base class nodes in the serialized file as the inheriting node denotes that the node is a base
    <Serializable()> _
    <XmlInclude(GetType(PartTypes.ComplexPart))> _
    <XmlInclude(GetType(PartTypes.SetFluidPart))> _
    <XmlInclude(GetType(PartTypes.FlowBarPart))> _
    <XmlInclude(GetType(PartTypes.EndPointPart))> _
    <XmlInclude(GetType(PartTypes.FlowPortPart))> _
    <XmlInclude(GetType(PartTypes.ThermalPortPart))> _
    <XmlInclude(GetType(PartTypes.ResistancePart))> _
    <XmlInclude(GetType(PartTypes.CapacitancePart))> _
    <XmlInclude(GetType(PartTypes.MidPointPart))> _
    <XmlInclude(GetType(PartTypes.SetPressureRefPart))> _
    <XmlInclude(GetType(PartTypes.LinkToExternalNodePart))> _
    <XmlInclude(GetType(PartTypes.InletOutletThermoPart))> _
    <XmlInclude(GetType(PartTypes.CompressorPart))> _
    <XmlInclude(GetType(PartTypes.CondenserPart))> _
    <XmlInclude(GetType(PartTypes.EvaporatorPart))> _
    <XmlInclude(GetType(PartTypes.ValvePart))> _
    <XmlInclude(GetType(PartTypes.TurbinePart))> _
    <XmlInclude(GetType(PartTypes.PumpPart))> _
    <XmlInclude(GetType(PartTypes.PipeTCPart))> _
    <XmlInclude(GetType(PartTypes.FlowbarTCPart))> _
    <XmlInclude(GetType(PartTypes.BoilerPart))> _
    <XmlInclude(GetType(PartTypes.SetTemperaturePart))> _
    <XmlInclude(GetType(PartTypes.SetInternalEnergyPart))> _
    <XmlInclude(GetType(PartTypes.SetEnthalpyPart))> _
    <XmlInclude(GetType(PartTypes.SetEntropyPart))> _
    <XmlInclude(GetType(PartTypes.SetQualityPart))> _
    <XmlInclude(GetType(PartTypes.SetMassFlowRatePart))> _
    <XmlInclude(GetType(PartTypes.HeatExchangerPart))> _
    <XmlInclude(GetType(PartTypes.MixingChamberPart))> _
    <XmlInclude(GetType(PartTypes.DividerPart))> _
    Public MustInherit Class PartType
        ''' <summary>
        ''' The XmlInclude list on PartType lets XmlSerializer write and read Part.prtType as any
        ''' listed subclass. A new PartTypes class must be added to that list, or serializing a Part
        ''' that holds it fails.
        ''' </summary>
        Public name As String

        ''' <summary>
        ''' Returns member names that ShowDetailedProperties reads by name through CallByName, so
        ''' each name must match a readable property or function of the subclass.
        ''' </summary>
        Public MustOverride Function Properties() As String()

        Public Sub New()
        End Sub

        Public Sub New(ByVal Name_ As String)
            name = Name_
        End Sub

    End Class

    ''' <summary>
    ''' Common base for anything a Part can link to: a single DynaPartType, or a whole
    ''' GlbModel.Model used as a complex part type. The XmlInclude attributes let a field typed as
    ''' this base be serialized as either one.
    ''' </summary>
    <Serializable()> _
    <XmlInclude(GetType(DynaPartType)), _
    XmlInclude(GetType(GlbModel.Model))> _
    Public MustInherit Class DynaComponentType

#Region "Properties and Functions"

        Public ReadOnly Property Name() As String
            Get
                ' For a model this is the name of its complexDefinition, so a model must have one
                ' before Name is read. DeserializeDynaComponentType creates a definition when a
                ' file lacks it.
                Return GetDPT.name
            End Get
        End Property

        ''' <summary>
        ''' Gives the DynaPartType that describes this component: the object itself for a plain part
        ''' type, or the model's complexDefinition for a complex part. Code that only needs type
        ''' data (id, ports, properties) goes through here and does not care which kind it holds.
        ''' </summary>
        Public ReadOnly Property GetDPT() As DynaPartType
            Get
                If TypeOf Me Is DynaPartType Then
                    Return Me
                Else
                    Dim mdl As GlbModel.Model = Me
                    Return mdl.complexDefinition 'ParentDCT used to contain antecedent id for model prior to 0.8.11, in which case ComplexDefinition should be used
                End If
            End Get
        End Property

        Public Function IsModel() As Boolean
            ' Distinguishes a complex part type (a whole model) from a single DynaPartType. Part
            ' uses this to decide whether subparts and nodes must be built.
            If TypeOf Me Is GlbModel.Model Then
                Return True
            Else
                Return False
            End If
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Definition of one part type. userProps are default per-part values, and solverProps are
    ''' expressions that getEvaluatedValue evaluates for a given part. The type also carries the
    ''' form layout, graphic, ports and image. It is persisted alone as a component file or embedded
    ''' as a model's complexDefinition. Each placed Part normally gets its own instance (see
    ''' Part.LoadUniqueDynaPart) and adds itself to parts.
    ''' </summary>
    <Serializable()> _
    Public Class DynaPartType 'v0.0.9.97
        Inherits DynaComponentType

#Region "Class Level Attributes"
        'one difference here from the original dynapartype is that this does not inherit from dynacomponenttype
        'because we no longer need antecedent_id for the parttype...again as of v.0.0.9.50 Rev 10 30 2011.

        <XmlAttribute()> Public name As String  '\
        ''' <summary>
        ''' id is what parts store as prtTypeKey and what Key returns; it and name are written as
        ''' XML attributes.
        ''' </summary>
        <XmlAttribute()> Public id As String '----> these 2 subsume partype!!! (name is also there) - because prttype is not in this class
        ''' <summary>
        ''' Overwritten with the file's last write time whenever the type is loaded from a file.
        ''' Parts keep it as prtTypeDate, and SetPartTypeLink looks a type up by key and date
        ''' together.
        ''' </summary>
        Public dateModified As DateTime 'this item is used to track when it is modified
        Public description As String
        Public imgLocation As String
        Public adsimForm As GlbForms.ADSimFormProps
        Public prtType As PartTypeEnum
        ''' <summary>
        ''' Not serialized: DeserializeDynaComponentType sets it to the path the type was read from,
        ''' or to "CMod" for the current model's own definition.
        ''' </summary>
        <XmlIgnore()> Public filePath As String 'added 0.0.9.24 SR can only drop this object from diagram and create parts from it if file exists...' v.0.0.9.50
        ''' <summary>
        ''' PostLoad compares this against version thresholds to decide which upgrades to run, then
        ''' sets it to the running version, as SaveToFile does too.
        ''' </summary>
        Public partVersion As String 'used to hold the version when file was last saved...
        ''' <summary>
        ''' Each new Part deep-copies these into its own userProps list, so editing a part never
        ''' changes the type's defaults.
        ''' </summary>
        Public userProps As New List(Of UserProp)   'again as of v.0.0.8.63 Rev.1 11/23/2011 a DynaPartType used to contain a list of userprops and solverprops, this has gone away instead the DynaPartType itself is used as the prototype. as of Rev. 1 11/23/2011
        <NonSerialized()> <XmlIgnore()> Private _userPropsDict As Dictionary(Of String, UserProp)
        ''' <summary>
        ''' Each solver prop's expression is evaluated against the primitives table that
        ''' setPrimitives builds from a part's user props and the model's globals.
        ''' </summary>
        Public solverProps As New List(Of SolverProp)
        ''' <summary>
        ''' New parts receive a Copy of this, never the instance itself.
        ''' </summary>
        Public graphicRep As Part.GraphicalRepresentation 'each part has a potentially unique graphical representation but this instance can be used to make all other parts created from it do that graphical representation's changes for now
        Public tables As New List(Of GlbVariation.Table) 'as of rev 1 12-2011 tables added to hold all of the tables involved
        ''' <summary>
        ''' Accessed through lstPorts, which creates the list on first use.
        ''' </summary>
        Private ports As List(Of GlbConnections.Port)
        ''' <summary>
        ''' Public, so it is serialized and port keys continue from where they stopped after a
        ''' reload.
        ''' </summary>
        Public _nextPortKey As Integer = 0
        Public electrofloInfo As ElectroFloInformation
        ''' <summary>
        ''' Not serialized. It is rebuilt as parts link to this instance (LoadUniqueDynaPart adds
        ''' them), and isUnique reads its count.
        ''' </summary>
        <XmlIgnore()> Public parts As New List(Of Part) ' As of 0.0.9.97 -> has to be here for this to work ... not sure if it impacts old serialization

        Public Sub ClearDicUserProps()
            _userPropsDict = Nothing
        End Sub

        ''' <summary>
        ''' True when at most one part is linked to this instance. For example, a count of 1 means
        ''' the part being dropped back to the bin is its only user.
        ''' </summary>
        Public Function isUnique() As Boolean
            If parts.Count > 1 Then 'new as of 0.0.9.97 to check that a dynopart is Unique before it can be removed from the diagram (dropped to the bin)
                Return False
            End If
            Return True
        End Function

        <XmlIgnore()> _
        Public ReadOnly Property ImageLocation() As String
            Get
                Return GetImagesPath() & imgLocation
            End Get
        End Property


        ''' <summary>
        ''' Reading the getter hands out the current key and advances the counter. For example, with
        ''' _nextPortKey at 3 the read returns 3 and leaves 4. Each read therefore uses up a key,
        ''' which is why it is marked XmlIgnore and the raw field is what gets saved.
        ''' </summary>
        <XmlIgnore()> Public Property NextPortKey() As Integer
            Get
                ' Note that after the first getkey ,_nextObjectKey indicates the next index available to be assigned!
                Dim retVal As Integer = _nextPortKey
                _nextPortKey = _nextPortKey + 1
                Return retVal
            End Get
            Set(ByVal NextKey_ As Integer)
                _nextPortKey = NextKey_
            End Set
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property Key() As String
            Get
                Return id
            End Get
        End Property

        Public ReadOnly Property img() As Image
            Get
                Dim retImg As Image = Nothing

                ' Same fallback as the prototype: the file image when it is set and exists,
                ' otherwise the built-in image for prtType.
                If imgLocation <> "" AndAlso _
                    (System.IO.File.Exists(ImageLocation)) Then
                    retImg = GlbUtility.Util.getImageFromFile(ImageLocation)
                Else
                    retImg = GlbUtility.Util.GetDefaultImage(prtType)
                End If

                Return retImg
            End Get
        End Property

        ''' <summary>
        ''' Linear search by port key; returns Nothing when no port has that key.
        ''' </summary>
        Public Function getPort(ByVal ky As Integer) As GlbConnections.Port
            For Each port As GlbConnections.Port In ports
                If port.key = ky Then
                    Return port
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' A port added from a flow or thermal port part stores that part's Key as its solverID
        ''' (see AddFlowPortForHigherLevelDPT). That makes this the lookup a port part uses to find
        ''' its own port on the enclosing type.
        ''' </summary>
        Public Function getPortBySlvID(ByVal slvID As Integer) As GlbConnections.Port
            For Each port As GlbConnections.Port In ports
                If port.solverID = slvID Then
                    Return port
                End If
            Next
            Return Nothing
        End Function

        Public ReadOnly Property lstPorts() As List(Of GlbConnections.Port)
            Get
                If ports Is Nothing Then
                    ports = New List(Of GlbConnections.Port)
                End If
                Return ports
            End Get
        End Property

        ''' <summary>
        ''' Shared across all instances, so two IDs made within the same second in one session still
        ''' differ.
        ''' </summary>
        Public Shared keyNum As Integer = 0

        Public Function getNewID() As String
            keyNum = keyNum + 1
            ' The id is built as a two-digit year, month, day, hour, minute and second joined by
            ' dashes, then the session counter, then the machine name.
            Return Now.ToString("yy-MM-dd-HH-mm-ss") & "-" & keyNum & "-" & My.Computer.Name
        End Function

#End Region

#Region "DynaPart Initialization stuff"

        ''' <summary>
        ''' Parameterless constructor, so XmlSerializer can create instances when reading part
        ''' files.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Makes a deep copy by serializing to a temporary file and reading it back. Only
        ''' serialized members survive, so XmlIgnore fields such as filePath and parts are empty on
        ''' the copy. PostLoad(Nothing) then rebuilds the colors from their stored names and stamps
        ''' the current version.
        ''' </summary>
        Public Function Copy() As DynaPartType
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(DynaPartType))
            Dim tempFile As String = My.Computer.FileSystem.GetTempFileName
            Try
                Using writer As New StreamWriter(tempFile)
                    serializer.Serialize(writer, Me)
                End Using

                Using reader As New StreamReader(tempFile)
                    Dim Deserializer As New Xml.Serialization.XmlSerializer(GetType(DynaPartType))
                    Dim retDPT As DynaPartType = CType(Deserializer.Deserialize(reader),  _
                                        DynaPartType)
                    retDPT.PostLoad(Nothing)
                    Return retDPT
                End Using
            Finally
                ' The temporary file is removed even when serialization or reading throws.
                System.IO.File.Delete(tempFile)
            End Try
        End Function

        Public Sub New(ByVal Name_ As String, ByVal Image_location_ As String, ByVal frmName_ As String, ByVal prtTypeName_ As PartTypeEnum)
            ' name, image and type are set; everything else stays empty until properties, ports
            ' and graphic are added.
            name = Name_
            imgLocation = Image_location_
            prtType = prtTypeName_
        End Sub

        ''' <summary>
        ''' Opens the property editor for one part of this type. Flow port, thermal port and fluid
        ''' types get dedicated controls in the dock; all other types use the form described by
        ''' adsimForm.
        ''' </summary>
        Public Sub ShowForm(ByVal prt_ As Part)
            If GlbDocks.DockManager.UserPropsDockCont IsNot Nothing Then

                ' Only one user-properties dock is kept open at a time, so any existing one is
                ' asked to close first.
                GlbDocks.DockManager.CloseDockCont(GlbDocks.DockManager.UserPropsDockCont)
                GlbUtility.Util.DoEvents()
                ' DoEvents lets the close request be processed. If the dock is still there
                ' afterwards, no new editor is opened.
                If GlbDocks.DockManager.UserPropsDockCont IsNot Nothing Then
                    Exit Sub
                End If
            End If

            Select Case prtType
                Case PartTypeEnum.FlowPort
                    GlbDocks.DockManager.ShowDockedCtl(New ctlFlowPort(Me, prt_), "Flow Port", GlbDocks.DockContentType.UserProperties, Nothing)
                Case PartTypeEnum.ThermalPort
                    GlbDocks.DockManager.ShowDockedCtl(New ctlThermalPort(Me, prt_), "Thermal Port", GlbDocks.DockContentType.UserProperties, Nothing)
                Case PartTypeEnum.Fluid
                    GlbDocks.DockManager.ShowDockedCtl(New ctlFluidSelect(Me, prt_), "Set Fluid", GlbDocks.DockContentType.UserProperties, Nothing)
                Case Else
                    ' adsimForm is shared by every part of this type, so it is first told which
                    ' part to edit through the part's dotted global key.
                    adsimForm.setCPart(prt_.GlobalKey)
                    GlbForms.showForm(adsimForm)
            End Select
        End Sub

#End Region

#Region "Previous DCT 1.0 code"

        ''' <summary>
        ''' Fills the shared tables on Util.Inst that expression evaluation reads. m_UProps becomes
        ''' the part's user props, or an empty list when prt is Nothing. m_Primitives becomes a
        ''' name-to-value table: "pi", then the part's user props, then, when requested, the model's
        ''' global expressions and Ambient, Gravity and PressureRef.
        ''' </summary>
        Public Sub setPrimitives(ByVal blnIncludeGlobalExpressions As Boolean, ByVal prt As Part)
            If prt IsNot Nothing Then
                Util.Inst.m_UProps = prt.userProps
            Else
                Util.Inst.m_UProps = New List(Of UserProp) 'empty
            End If

            If Util.Inst.m_Primitives Is Nothing Then
                Util.Inst.m_Primitives = New Hashtable
            End If
            With Util.Inst.m_Primitives
                ' The table is cleared every time, so values from the previously evaluated part
                ' never remain.
                .Clear()
                .Add("pi", Math.PI)
                If prt IsNot Nothing Then
                    For Each myUProp As UserProp In prt.userProps
                        ' With duplicate user-prop names, the first one wins and later ones are
                        ' ignored.
                        If Not .ContainsKey(myUProp.name) Then
                            Dim valEval As String = ""
                            ' A prop with a unit-aware prtProp contributes its SI value, so
                            ' formulas always see SI numbers. A prop without one contributes its
                            ' raw text.
                            If myUProp.prtProp IsNot Nothing Then
                                valEval = myUProp.prtProp.si_value
                            Else
                                valEval = myUProp.value
                            End If
                            .Add(myUProp.name, valEval)
                        End If
                    Next
                End If

                If blnIncludeGlobalExpressions Then 'typically true except when used by solverpropsform (which is a UserProperty holder
                    If CMod IsNot Nothing AndAlso CMod.loadCases.Count > 0 Then
                        ' Global expression values come from the current load case, or from the
                        ' first load case when none is current.
                        Dim lcase As GlbVariation.LoadCase = CMod.loadCases(0)
                        If CMod.currentLoadCase IsNot Nothing Then
                            lcase = CMod.currentLoadCase
                        End If
                        Dim cnt As Integer = 0
                        ' expressionInfos and the load case's values are paired by position: the
                        ' second expression gets values(1). Hashtable.Add throws on a duplicate
                        ' key, so an expression must not share a name with one of the part's user
                        ' props.
                        For Each expr As GlbVariation.ExpressionInfo In CMod.expressionInfos
                            .Add(expr.name, lcase.values(cnt))
                            cnt = cnt + 1
                        Next
                    End If

                    ' Ambient, Gravity and PressureRef are added only if no user prop already took
                    ' the name, so a part can shadow them. Without a model the defaults apply:
                    ' Ambient 20, Gravity 9.81, PressureRef 0.
                    If Not .ContainsKey("Ambient") Then
                        Dim ambientTempSI As Double = 20
                        If CMod IsNot Nothing Then
                            ambientTempSI = CMod.modelVariables.getAmbientSI()
                        End If
                        .Add("Ambient", ambientTempSI)
                    End If

                    If Not .ContainsKey("Gravity") Then
                        Dim gravity As Double = 9.81
                        If CMod IsNot Nothing Then
                            gravity = CMod.modelVariables.Gravity
                        End If
                        .Add("Gravity", gravity)
                    End If

                    If Not .ContainsKey("PressureRef") Then
                        Dim pressureRef As Double = 0
                        If CMod IsNot Nothing Then
                            pressureRef = CMod.modelVariables.PressureRef
                        End If
                        .Add("PressureRef", pressureRef)
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Builds the evaluation tables with global expressions for the given part and clears the
        ''' current solver prop, ahead of one or more calls to getEvaluatedValue.
        ''' </summary>
        Public Sub PreGetEvaluatedValue(ByVal blnIncludeGlobalExpressions As Boolean, ByVal prt As Part)
            setPrimitives(blnIncludeGlobalExpressions, prt)
            Util.Inst.m_Sprop = Nothing
        End Sub

        ''' <summary>
        ''' Evaluates one solver-prop expression for a part. Passing blnPreGetEval True rebuilds the
        ''' tables first. Passing False reuses whatever the last setPrimitives call left, which is
        ''' cheaper when several props of the same part are evaluated in a row.
        ''' </summary>
        Public Function getEvaluatedValue(ByVal strSolverProp As String, ByVal blnPreGetEval As Boolean,
                                          ByVal prt As Part, ByVal sprop As SolverProp) As String
            If blnPreGetEval Then
                PreGetEvaluatedValue(True, prt)
            End If

            ' Records which solver prop is being evaluated, for the evaluator to read during this
            ' call.
            Util.Inst.m_Sprop = sprop

            Return Util.EvaluateExpression(strSolverProp, prt, True, New List(Of String)) 'evaluate the solver prop of the draw prt...
        End Function

#End Region
#Region "read in older formats and adjust to 0.8.9"

        ''' <summary>
        ''' Upgrades a type read from an older file to the current layout, then stamps partVersion
        ''' so later calls skip the upgrades. prt, when given, is the part linked to this type; some
        ''' steps also rename or add that part's own user props. Colors are always rebuilt from
        ''' their stored names, because Color fields are not serialized.
        ''' </summary>
        Public Sub PostLoad(ByVal prt As Part)
            ' Only the color names are persisted, so the runtime pen and border colors are
            ' recreated from them here.
            If TypeOf graphicRep Is GlbParts.Part.GraphicalFlow Then
                Dim grepf As GlbParts.Part.GraphicalFlow = graphicRep
                If grepf.borderColorName <> "" Then
                    grepf.borderColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.borderColorName)
                End If
                If grepf.penColorName <> "" Then
                    grepf.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.penColorName)
                End If
            ElseIf TypeOf graphicRep Is GlbParts.Part.GraphicalResist Then
                Dim grepr As GlbParts.Part.GraphicalResist = graphicRep
                If grepr.penColorName <> "" Then
                    grepr.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepr.penColorName)
                End If
            End If
            ' The version checks are nested, so a file older than a given threshold also runs
            ' every upgrade for the later thresholds. For example, a type saved at 0.7.5 runs the
            ' 0.7.6 and 0.7.9 renames, the 0.7.12 and 0.7.34 pressure changes, the 0.8.1 and
            ' 0.8.14 port rebuilds, and the 1.1.2 step, in that order.
            If Not Util.isReadInAtLeastVersion(partVersion, "1.1.2") Then


                If Not Util.isReadInAtLeastVersion(partVersion, "0.8.14") Then
                    If Not Util.isReadInAtLeastVersion(partVersion, "0.8.1") Then
                        If Not Util.isReadInAtLeastVersion(partVersion, "0.7.34") Then
                            If Not Util.isReadInAtLeastVersion(partVersion, "0.7.12") Then
                                If Not Util.isReadInAtLeastVersion(partVersion, "0.7.9") Then
                                    If prtType = PartTypeEnum.FlowBar Then
                                        ' In types saved before 0.7.9, a flow bar's Perimeter
                                        ' becomes Wetted_Perimeter in solver props, user props,
                                        ' form controls and the layout tree.
                                        ChangePropName("Perimeter", "Wetted_Perimeter", "Wetted Perimeter")
                                    End If

                                    If Not Util.isReadInAtLeastVersion(partVersion, "0.7.6") Then
                                        'edits to endpoints... part type and prts code
                                        If prtType = PartTypeEnum.EndPoint Then
                                            ' End points saved before 0.7.6 renamed their
                                            ' flow-rate props to velocity. A solver prop whose
                                            ' expression was just its own old name follows the
                                            ' rename, so it keeps pointing at the renamed user
                                            ' prop.
                                            For Each sp As SolverProp In solverProps
                                                If sp.name.ToLower = "is_flow_rate_fixed" Then
                                                    sp.name = "is_Velocity_Fixed"
                                                    If sp.expression.ToLower = "is_flow_rate_fixed" Then
                                                        sp.expression = "is_Velocity_Fixed"
                                                    End If
                                                ElseIf sp.name.ToLower = "flow_rate" Then
                                                    sp.name = "Velocity"
                                                    If sp.expression.ToLower = "flow_rate" Then
                                                        sp.expression = "Velocity"
                                                    End If
                                                End If
                                            Next
                                            For Each uprop As UserProp In userProps
                                                If uprop.name.ToLower = "is_flow_rate_fixed" Then
                                                    uprop.name = "is_Velocity_Fixed"
                                                ElseIf uprop.name.ToLower = "flow_rate" Then
                                                    uprop.name = "Velocity"
                                                End If
                                            Next
                                            ' The linked part's own copies of the user props are
                                            ' renamed too; otherwise they would no longer match
                                            ' the type.
                                            If prt IsNot Nothing Then
                                                For Each uprop As UserProp In prt.userProps
                                                    If uprop.name.ToLower = "is_flow_rate_fixed" Then
                                                        uprop.name = "is_Velocity_Fixed"
                                                    ElseIf uprop.name.ToLower = "flow_rate" Then
                                                        uprop.name = "Velocity"
                                                    End If
                                                Next
                                            End If
                                            ' Form controls are renamed and relabelled so the
                                            ' editor still binds to the renamed user props; this
                                            ' requires adsimForm to be set.
                                            For Each pc As GlbForms.PartControl In adsimForm.partControls
                                                If pc.partAttribute.ToLower = "is_flow_rate_fixed" Then
                                                    pc.partAttribute = "is_Velocity_Fixed"
                                                    pc.label = "is Velocity Fixed"
                                                ElseIf pc.partAttribute.ToLower = "flow_rate" Then
                                                    pc.partAttribute = "Velocity"
                                                    pc.label = "Velocity"
                                                End If
                                            Next
                                            'does name need to be added? - yes to support complex parts
                                            If Util.ObjectExistsInList("Name", solverProps) = False Then
                                                ' End-point types from this era get a Name solver
                                                ' prop whose expression is Name.
                                                Dim newNameProp As New SolverProp("Name", "Name", "")
                                                solverProps.Add(newNameProp)
                                            End If
                                        End If
                                    End If
                                End If

                                If prtType = PartTypeEnum.FlowBar Then
                                    ' Flow bars saved before 0.7.12 rename Pump_Power to
                                    ' Pump_Fan_Power and gain Pressure_Change and
                                    ' is_Pressure_Change_Fixed solver props, both with expression
                                    ' "0", when they are missing.
                                    ChangePropName("Pump_Power", "Pump_Fan_Power", "Pump/Fan Power")

                                    If Util.ObjectExistsInList("Pressure_Change", solverProps) = False Then
                                        Dim newSProp As New SolverProp("Pressure_Change", "0", "atm")
                                        solverProps.Add(newSProp)
                                    End If
                                    If Util.ObjectExistsInList("is_Pressure_Change_Fixed", solverProps) = False Then
                                        Dim newSProp As New SolverProp("is_Pressure_Change_Fixed", "0", "")
                                        solverProps.Add(newSProp)
                                    End If
                                End If
                            End If

                            ' Before 0.7.34 a flow bar's driving input was Pump_Fan_Power; it is
                            ' turned into a fixed pressure change. For example, a Pump_Fan_Power
                            ' value of "250" produces a Pressure_Change user prop of "250" (in Pa)
                            ' and is_Pressure_Change_Fixed set to "1". A value of "0" skips the
                            ' conversion. In both cases the old prop and its control are removed.
                            If Util.ObjectExistsInList("Pump_Fan_Power", userProps) Then
                                Dim puppow As UserProp = Util.getUPropFromList("Pump_Fan_Power", userProps)
                                If puppow.value <> "0" Then
                                    If Util.ObjectExistsInList("Pressure_Change", userProps) = False Then
                                        ' A new prop is registered through addUProp, so the form
                                        ' layout tree gains a node for it, and a matching form
                                        ' control is added.
                                        Dim uprop As New UserProp("Pressure_Change", "Pressure", "Pa", puppow.value)
                                        Me.addUProp(uprop)
                                        uprop.setProp()
                                        Dim pctl As New GlbForms.PartControl(PartTypes.FlowBarPart.getDefaultPCtlType("Pressure_Change"), "Pressure_Change", "Pressure Change", False, "")
                                        adsimForm.partControls.Add(pctl)
                                    Else
                                        Dim uprop As UserProp = Util.getUPropFromList("Pressure_Change", userProps)
                                        uprop.value = puppow.value
                                    End If

                                    If Util.ObjectExistsInList("Pressure_Change", solverProps) Then
                                        Dim sprop As SolverProp = Util.getSPropFromList("Pressure_Change", solverProps)
                                        ' The solver prop now reads its value from the user prop
                                        ' of the same name instead of the constant it was created
                                        ' with.
                                        sprop.expression = "Pressure_Change"
                                    End If

                                    If Util.ObjectExistsInList("is_Pressure_Change_Fixed", userProps) = False Then
                                        Dim uprop As New UserProp("is_Pressure_Change_Fixed", "", "", "1")
                                        uprop.setProp()
                                        Me.addUProp(uprop)
                                        Dim pctl As New GlbForms.PartControl(PartTypes.FlowBarPart.getDefaultPCtlType("is_Pressure_Change_Fixed"), "is_Pressure_Change_Fixed", "is Pressure Change Fixed", False, "")
                                        adsimForm.partControls.Add(pctl)
                                    Else
                                        Dim uprop As UserProp = Util.getUPropFromList("is_Pressure_Change_Fixed", userProps)
                                        uprop.value = "1"
                                    End If

                                    If Util.ObjectExistsInList("is_Pressure_Change_Fixed", solverProps) Then
                                        Dim sprop As SolverProp = Util.getSPropFromList("is_Pressure_Change_Fixed", solverProps)
                                        sprop.expression = "is_Pressure_Change_Fixed"
                                    End If

                                End If
                                ' Removed whether or not its value was converted, so no
                                ' Pump_Fan_Power user prop or control remains.
                                Util.TryRemoveUPropPCtl("Pump_Fan_Power", Me)
                            End If

                            If Util.ObjectExistsInList("Pump_Fan_Power", solverProps) Then
                                Dim sprop As SolverProp = Util.getSPropFromList("Pump_Fan_Power", solverProps)
                                ' The matching solver prop is removed as well.
                                solverProps.Remove(sprop)
                            End If
                        End If

                        'if this is a flow port part for a previous cmod add the x and y locations to the flow port part, the flow port part must be deleted and then added again in 0.8.11
                        If prtType = PartTypeEnum.FlowPort Then
                            ' Flow port types older than 0.8.1 get their display props rebuilt. X
                            ' and Y default to 50 unless a port on the enclosing type has the
                            ' solverID named by this type's SolverID user prop, in which case that
                            ' port's relative position is used.
                            Dim xLocRel, yLocRel As Integer
                            Dim solverid As Integer = 1
                            xLocRel = 50
                            yLocRel = 50
                            Dim uprop As UserProp = Util.getUPropFromList("SolverID", userProps)
                            If uprop.value <> "" Then
                                solverid = CInt(uprop.value)
                                If prt IsNot Nothing Then
                                    ' The port is searched for on the type of the model that owns
                                    ' the linked part, which only exists when that model has a
                                    ' complexDefinition.
                                    If prt.ParentModel().complexDefinition IsNot Nothing Then
                                        Dim mdlPrt As DynaPartType = prt.ParentModel().GetDPT
                                        For Each port As GlbConnections.Port In mdlPrt.lstPorts
                                            If port.solverID = solverid Then
                                                xLocRel = port.xLocRel
                                                yLocRel = port.yLocRel
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                            ' Any existing copies of the six props are removed first, so the
                            ' additions below never produce duplicates. Walking backwards keeps
                            ' the remaining indices valid while items are removed.
                            For slvPropNameIndex As Integer = solverProps.Count - 1 To 0 Step -1
                                Dim sprop As SolverProp = solverProps(slvPropNameIndex)
                                Select Case sprop.name
                                    Case "Color", "Description", "Inlet_Outlet", "Shape", "X_Location", "Y_Location"
                                        solverProps.RemoveAt(slvPropNameIndex)
                                End Select
                            Next

                            For uPropIndex As Integer = userProps.Count - 1 To 0 Step -1
                                Dim uprop_ As UserProp = userProps(uPropIndex)
                                Select Case uprop_.name
                                    Case "Color", "Description", "Inlet_Outlet", "Shape", "X_Location", "Y_Location"
                                        userProps.RemoveAt(uPropIndex)
                                End Select
                            Next

                            ' Re-added in a fixed order with defaults: an empty color and
                            ' description, "0" for inlet/outlet and shape, and the X and Y found
                            ' above.
                            solverProps.Add(New SolverProp("Color", "Color", ""))
                            solverProps.Add(New SolverProp("Description", "Description", ""))
                            solverProps.Add(New SolverProp("Inlet_Outlet", "Inlet_Outlet", ""))
                            solverProps.Add(New SolverProp("Shape", "Shape", ""))
                            solverProps.Add(New SolverProp("X_Location", "X_Location", ""))
                            solverProps.Add(New SolverProp("Y_Location", "Y_Location", ""))

                            userProps.Add(New UserProp("Color", "", "", ""))
                            userProps.Add(New UserProp("Description", "", "", ""))
                            userProps.Add(New UserProp("Inlet_Outlet", "", "", "0"))
                            userProps.Add(New UserProp("Shape", "", "", "0"))
                            userProps.Add(New UserProp("X_Location", "", "", xLocRel))
                            userProps.Add(New UserProp("Y_Location", "", "", yLocRel))

                            If prt IsNot Nothing Then
                                ' The linked part gets the same six user props, so its list
                                ' matches the type.
                                prt.userProps.Add(New UserProp("Color", "", "", ""))
                                prt.userProps.Add(New UserProp("Description", "", "", ""))
                                prt.userProps.Add(New UserProp("Inlet_Outlet", "", "", "0"))
                                prt.userProps.Add(New UserProp("Shape", "", "", "0"))
                                prt.userProps.Add(New UserProp("X_Location", "", "", xLocRel))
                                prt.userProps.Add(New UserProp("Y_Location", "", "", yLocRel))
                            End If
                        End If
                    End If

                    If prtType = PartTypeEnum.ThermalPort Then
                        ' Thermal port types older than 0.8.14 get the same rebuild with five
                        ' props (no inlet/outlet). Here the linked part's old copies are removed
                        ' before the new ones are added.
                        Dim xLocRel, yLocRel As Integer
                        Dim solverid As Integer = 1
                        xLocRel = 50
                        yLocRel = 50
                        Dim uprop As UserProp = Util.getUPropFromList("SolverID", userProps)
                        If uprop.value <> "" Then
                            solverid = CInt(uprop.value)
                            If prt IsNot Nothing Then
                                If prt.ParentModel().complexDefinition IsNot Nothing Then
                                    Dim mdlPrt As DynaPartType = prt.ParentModel().GetDPT
                                    For Each port As GlbConnections.Port In mdlPrt.lstPorts
                                        If port.solverID = solverid Then
                                            xLocRel = port.xLocRel
                                            yLocRel = port.yLocRel
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If

                        For slvPropNameIndex As Integer = solverProps.Count - 1 To 0 Step -1
                            Dim sprop As SolverProp = solverProps(slvPropNameIndex)
                            Select Case sprop.name
                                Case "Color", "Description", "Shape", "X_Location", "Y_Location"
                                    solverProps.RemoveAt(slvPropNameIndex)
                            End Select
                        Next

                        For uPropIndex As Integer = userProps.Count - 1 To 0 Step -1
                            Dim uprop_ As UserProp = userProps(uPropIndex)
                            Select Case uprop_.name
                                Case "Color", "Description", "Shape", "X_Location", "Y_Location"
                                    userProps.RemoveAt(uPropIndex)
                            End Select
                        Next

                        If prt IsNot Nothing Then
                            For uPropIndex As Integer = prt.userProps.Count - 1 To 0 Step -1
                                Dim uprop_ As UserProp = prt.userProps(uPropIndex)
                                Select Case uprop_.name
                                    Case "Color", "Description", "Shape", "X_Location", "Y_Location"
                                        prt.userProps.RemoveAt(uPropIndex)
                                End Select
                            Next
                        End If

                        solverProps.Add(New SolverProp("Color", "Color", ""))
                        solverProps.Add(New SolverProp("Description", "Description", ""))
                        solverProps.Add(New SolverProp("Shape", "Shape", ""))
                        solverProps.Add(New SolverProp("X_Location", "X_Location", ""))
                        solverProps.Add(New SolverProp("Y_Location", "Y_Location", ""))

                        userProps.Add(New UserProp("Color", "", "", ""))
                        userProps.Add(New UserProp("Description", "", "", ""))
                        userProps.Add(New UserProp("Shape", "", "", "0"))
                        userProps.Add(New UserProp("X_Location", "", "", xLocRel))
                        userProps.Add(New UserProp("Y_Location", "", "", yLocRel))

                        If prt IsNot Nothing Then
                            prt.userProps.Add(New UserProp("Color", "", "", ""))
                            prt.userProps.Add(New UserProp("Description", "", "", ""))
                            prt.userProps.Add(New UserProp("Shape", "", "", "0"))
                            prt.userProps.Add(New UserProp("X_Location", "", "", xLocRel))
                            prt.userProps.Add(New UserProp("Y_Location", "", "", yLocRel))
                        End If
                    End If
                End If

                If prtType = PartTypeEnum.FlowBar Then
                    ' The 1.1.2 step: flow bars replace Hydraulic_Diameter with
                    ' Cross_Section_Area, and fluid types gain a Type prop.
                    ChangeHydDiamToAreaIfNeeded()
                ElseIf prtType = PartTypeEnum.Fluid Then
                    ' Only fluid types without a Type solver prop are changed. They get a Type
                    ' solver prop and a Type user prop of "1".
                    If Util.ObjectExistsInList("Type", solverProps) = False Then
                        solverProps.Add(New SolverProp("Type", "Type", ""))
                        Dim uprop As New UserProp("Type", "", "", "1")
                        userProps.Add(uprop)
                        If prt IsNot Nothing Then
                            If prt.IsUserPropInPart("Fluid") Then
                                Dim uprop_ As UserProp = prt.GetUserProp("Fluid")
                                Dim value As String = uprop_.value
                                ' Known fluid names on the linked part are rewritten in upper
                                ' case, for example "water" becomes "WATER". A Case with no body
                                ' does nothing in VB, so "engine_oil" and "ethylene_glycol" keep
                                ' their value. Only "ethylene_glycol_50" sets the new Type user
                                ' prop to "2".
                                Select Case value.ToLower
                                    Case "air"
                                        value = "AIR"
                                    Case "ammonia"
                                        value = "AMMONIA"
                                    Case "co"
                                        value = "CO"
                                    Case "co2"
                                        value = "CO2"
                                    Case "engine_oil"
                                    Case "ethylene_glycol"
                                    Case "ethylene_glycol_50"
                                        uprop.value = "2" '2 means solution or mix
                                    Case "helium"
                                        value = "HELIUM"
                                    Case "hydrogen"
                                        value = "HYDROGEN"
                                    Case "nitrogen"
                                        value = "NITROGEN"
                                    Case "oxygen"
                                        value = "OXYGEN"
                                    Case "water"
                                        value = "WATER"
                                End Select
                                uprop_.value = value
                            End If
                        End If
                    End If
                End If
            End If
            ' Stamping the running version makes any later PostLoad on this instance skip every
            ' version-gated step and only rebuild colors.
            partVersion = Util.GetVersion()
        End Sub

        ''' <summary>
        ''' Turns a Hydraulic_Diameter solver prop into Cross_Section_Area using A = D × P / 4,
        ''' which follows from the hydraulic diameter definition D = 4A / P. For example, diameter
        ''' "0.1" and wetted perimeter "0.4" give "(0.1) * 0.25 * (0.4)", which is 0.01. The two
        ''' props' unit conversion multipliers are multiplied together and appended as an extra
        ''' factor when the product is not 1. A type with neither prop just gets a
        ''' Cross_Section_Area of "0" in m2.
        ''' </summary>
        Public Sub ChangeHydDiamToAreaIfNeeded()
            If Util.ObjectExistsInList("Hydraulic_Diameter", solverProps) Then
                Dim multp As Single = 1
                Dim hydDiamSP As SolverProp = Util.getSPropFromList("Hydraulic_Diameter", solverProps)
                multp = hydDiamSP.unitUsed.conversionMult
                ' Without a Wetted_Perimeter prop, the perimeter term is "0", so the resulting
                ' area expression evaluates to zero.
                Dim wetPerExpr As String = "0"
                If Util.ObjectExistsInList("Wetted_Perimeter", solverProps) Then
                    Dim wetPerSP As SolverProp = Util.getSPropFromList("Wetted_Perimeter", solverProps)
                    multp = multp * wetPerSP.unitUsed.conversionMult
                    wetPerExpr = wetPerSP.expression
                    If wetPerExpr = "Wetted_Perimeter" Then
                        ' An expression that is just the prop's own name gets "[Meter]" appended,
                        ' as the other unit-tagged references in these expressions do.
                        wetPerExpr = wetPerExpr & "[Meter]"
                    End If
                End If
                With hydDiamSP
                    ' The solver prop object is renamed and switched to the area unit, so it keeps
                    ' its position in the list.
                    .name = "Cross_Section_Area"
                    .unitUsed = GlbUnit.Unit.getUnit("m2", "Area")
                    .unit = "m2"
                    ' An expression of "0" is left as it is; only the name and unit change.
                    If .expression <> "0" Then
                        Dim hydDiamExpr As String = .expression
                        If hydDiamExpr = "Hydraulic_Diameter" Then
                            hydDiamExpr = hydDiamExpr & "[Meter]"
                        End If
                        ' A perimeter expression that refers to Hydraulic_Diameter without a unit
                        ' tag gets the same "[Meter]" tag.
                        If wetPerExpr.Contains("Hydraulic_Diameter") AndAlso Not wetPerExpr.Contains("[") Then
                            wetPerExpr = wetPerExpr.Replace("Hydraulic_Diameter", "Hydraulic_Diameter" & "[Meter]")
                        End If

                        .expression = "(" & hydDiamExpr & ") * 0.25 * (" & wetPerExpr & ")"
                        If multp <> 1 Then
                            'need to modify the multiplier
                            .expression = .expression & " * " & multp
                        End If

                    End If
                End With
            Else
                If Util.ObjectExistsInList("Cross_Section_Area", solverProps) = False Then
                    ' The else branch covers flow bars that never had a hydraulic diameter; they
                    ' still end up with a Cross_Section_Area prop.
                    Dim sprop As New SolverProp("Cross_Section_Area", "0", "m2")
                    solverProps.Add(sprop)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Renames a property everywhere this type refers to it: solver props, user props, form
        ''' controls (with a new label) and the layout tree node. Names are compared without regard
        ''' to case. A solver prop's expression is renamed only when it is exactly the old name, for
        ''' example expression "Perimeter" becomes "Wetted_Perimeter", while "2*Perimeter" is left
        ''' as it is.
        ''' </summary>
        Public Sub ChangePropName(ByVal oldName As String, ByVal newName As String, ByVal newNameLabel As String)
            Dim oldValueLc As String = oldName.ToLower
            For Each sprop As SolverProp In solverProps
                If sprop.name.ToLower = oldValueLc Then
                    sprop.name = newName
                    If sprop.expression.ToLower = oldValueLc Then
                        sprop.expression = newName
                    End If

                End If
            Next
            For Each uprop As UserProp In userProps
                If uprop.name.ToLower = oldValueLc Then
                    uprop.name = newName
                End If
            Next
            For Each pctrl As GlbForms.PartControl In adsimForm.partControls
                If pctrl.partAttribute.ToLower = oldValueLc Then
                    pctrl.partAttribute = newName
                    pctrl.label = newNameLabel
                End If
            Next
            If adsimForm.frmLayout IsNot Nothing Then
                ' The layout tree stores property names as node strings, so the node found for the
                ' old name is given the new name.
                Dim sNd As GlbForms.FormLayout.Tree = adsimForm.frmLayout.getSNd(oldName)
                If sNd IsNot Nothing Then
                    sNd.str = newName
                End If
            End If
        End Sub

#End Region

#Region "DynaPartType and DCT model stuff"

        ''' <summary>
        ''' Saves the type under the running version. A complex type is saved by writing its whole
        ''' owning model to the model's file name; any other type is written to its own filePath
        ''' through SaveToFile.
        ''' </summary>
        Public Sub SaveSetup(ByVal mdl As GlbModel.Model)
            partVersion = Util.GetVersion()
            If prtType = PartTypeEnum.Complex Then 'removed these pieces because they can not change anymore and are not mutable for a particular model...
                If filePath = "" Then
                    GlbLoadSave.SaveModel(mdl.fileName, mdl) 'assumes model has a filename ...
                Else
                    GlbLoadSave.SaveModel(mdl.fileName, mdl)
                End If
            Else
                SaveToFile(filePath)
            End If

        End Sub

        ''' <summary>
        ''' Saves this type as a zip package at filename. The XML is first written to a ".backup"
        ''' file in the same folder. Only after that succeeds is the existing file deleted and the
        ''' zip rebuilt from the backup, which is then removed. A failed serialization therefore
        ''' leaves the existing file untouched.
        ''' </summary>
        Public Sub SaveToFile(ByVal filename As String)
            Util.DoCmd("Saving...", False)
            partVersion = Util.GetVersion()
            ' Color names must be set from the runtime colors before serializing, because only the
            ' names are written.
            PreSave()
            Dim filename_backup As String
            Dim name As String = Util.getNameFromFileName(filename, False)

            filename_backup = name & ".backup"

            Dim fullName As String = Util.getNameFromFileName(filename, True)
            Dim fpath As String = Util.getFilePathFromFileName(filename)
            ' The backup file is named after the target file's name, with ".backup" added, and
            ' sits next to the target.
            Dim path As String = fpath & "\" & filename_backup
            Dim saved As Boolean = False

            If Not System.IO.Directory.Exists(fpath) Then
                ' The target folder is created when missing, so saving to a new folder works.
                System.IO.Directory.CreateDirectory(fpath)
            End If

            Try
                Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(DynaPartType))
                Using fs As New System.IO.StreamWriter(path)
                    serializer.Serialize(fs, Me)
                End Using
                saved = True
            Catch ex As Exception
                ' Any serialization failure is reported and leaves saved False, which skips the
                ' replace below.
                saved = False
                MsgBox("We are very sorry, the part was unable to save. Please make sure you have permission to save to the location you have chosen and make sure that the file is not opened by another application (or hanging thread). If this is not the case, please make a backup of the '.cmod' file and re-open the application and try using the 'Open Recovery' function in the top left application menu and select the '.cmod' file with the same name as your model. Feel free to send us the '.cmod' file and we can help you if need.",
                       MsgBoxStyle.Critical)
            End Try

            If saved = True Then
                If System.IO.File.Exists(filename) Then
                    System.IO.File.Delete(filename)
                End If

                Dim zip As System.IO.Packaging.Package = ModZip.CreateZip(filename) 'Assumes .cmod file extension
                Dim zipPartType As ModZip.ZipPartEnum = ModZip.ZipPartEnum.Part
                If IsModel() Then
                    zipPartType = ModZip.ZipPartEnum.Model
                End If
                ' The backup file becomes the package's single entry, as a Part entry or a Model
                ' entry.
                ModZip.Add_ModFiletoZip(zip, path, zipPartType)
                ModZip.CloseZip(zip)

                'get rid of zip time file
                System.IO.File.Delete(path)

                Util.DoCmd("Saved", False)
            Else
                Util.DoCmd("Saving Failed. Make sure file is not open in another application, backup your '.cmod' file", True)
            End If
        End Sub

        Public Sub PreSave()
            ' Only color names are serialized, so they are refreshed from the current runtime
            ' colors before writing.
            If TypeOf graphicRep Is GlbParts.Part.GraphicalFlow Then
                Dim grepf As GlbParts.Part.GraphicalFlow = graphicRep
                grepf.penColorName = GlbUtility.Util.getColorName(grepf.penColor)
                grepf.borderColorName = GlbUtility.Util.getColorName(grepf.borderColor)
            ElseIf TypeOf graphicRep Is GlbParts.Part.GraphicalResist Then
                Dim grepf As GlbParts.Part.GraphicalResist = graphicRep
                grepf.penColorName = GlbUtility.Util.getColorName(grepf.penColor)
            End If
        End Sub

        Public Sub setProperties()
            ' Rebuilds every user prop's unit-aware prtProp from its unitType, unit and value.
            For Each prop As UserProp In userProps
                prop.setProp()
            Next
        End Sub

        Public Sub setSolverPropVal(ByVal name_ As String, ByVal val_ As String)
            ' The name must exist: if no solver prop has it, the lookup yields Nothing and setting
            ' the expression throws.
            Dim sprop As SolverProp = Util.getSPropFromList(name_, solverProps)
            sprop.expression = val_
        End Sub

        Public Sub removeUProp(ByVal uprop As UserProp)
            ' The layout tree is updated together with the list, so the form never shows a node
            ' for a removed prop.
            userProps.Remove(uprop)
            If adsimForm.frmLayout IsNot Nothing Then
                adsimForm.frmLayout.removeProp(uprop.name)
            End If
        End Sub

        Public Sub addUProp(ByVal uprop As UserProp)
            ' Adds a layout-tree node for the new prop when a layout exists, so it appears on the
            ' form.
            userProps.Add(uprop)
            If adsimForm.frmLayout IsNot Nothing Then
                adsimForm.frmLayout.treeNd.nodes.Add(New GlbForms.FormLayout.Tree(uprop.name))
            End If
        End Sub

        ''' <summary>
        ''' Records an image for this type relative to the images folder and returns the stored
        ''' value. A file already under the folder keeps its relative path; for example,
        ''' &lt;images&gt;\pumps\a.png is stored as pumps\a.png. Any other file is copied into the
        ''' folder root, replacing a file of the same name, and only its file name is stored.
        ''' </summary>
        Public Function SetLocalImage(ByVal filePath As String) As String
            'created as of 0.0.9.90
            Dim myImagePath As String = GlbUtility.GetImagesPath()
            If filePath.Contains(myImagePath) Then
                Dim file As String = filePath.Substring(myImagePath.Length)
                imgLocation = file
            Else
                'copy to local folder and if that works then change the name...
                Dim newFileName As String = Util.getNameFromFileName(filePath, True)
                IO.File.Copy(filePath, myImagePath & newFileName, True)
                imgLocation = newFileName
            End If
            Return imgLocation
        End Function

        ''' <summary>
        ''' Returning name lets list controls show the type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return name
        End Function


#End Region

        ''' <summary>
        ''' Holds the name of the eflo file tied to this type. AddEFloFileFromPartIfPartHasEFlo
        ''' copies that file into the model package only when this object and its file name are set.
        ''' </summary>
        <Serializable()> _
        Public Class ElectroFloInformation
            Public electrofloFileName As String

            Public Sub New(ByVal efloFileName_ As String)
                electrofloFileName = efloFileName_
            End Sub

            ''' <summary>
            ''' Parameterless constructor for XmlSerializer.
            ''' </summary>
            Public Sub New()

            End Sub
        End Class

    End Class

    ''' <summary>
    ''' One placed instance on a drawing, or inside a complex part. It links to its type through
    ''' partTypeLink, which is not serialized and is rebuilt from prtTypeKey and prtTypeDate. It
    ''' holds its own user-prop values, graphic, rotation and connection points. For a complex part
    ''' it also holds copies of the inner model's parts and nodes.
    ''' </summary>
    <Serializable()> _
    Public Class Part

        ''' <summary>
        ''' Exposed as Key. It only needs to be unique among the parts that share a parent model or
        ''' parent part.
        ''' </summary>
        Private _id As Integer

        ''' <summary>
        ''' Empty means the part uses its type's image. Otherwise it is a path relative to the
        ''' images folder.
        ''' </summary>
        Public imgLocation As String = "" 'each part can have it's own image
        'so different instances of a given part have different images this is optional field at the UX level...
        'The Image that was taken from a bin item originally is the default image here for the part

#Region "Image related stuff"

        ''' <summary>
        ''' Caches the loaded and rotated image; it is not serialized, so it is rebuilt on first use
        ''' after loading.
        ''' </summary>
        <NonSerialized()> <XmlIgnore()> Private _img As Image
        <XmlIgnore()> Public parentModel_ As GlbModel.Model
        ''' <summary>
        ''' The complex part this part sits in, or Nothing at the top level. GlobalKey, ParentModel
        ''' and getParentDPT all walk it.
        ''' </summary>
        <XmlIgnore()> Public parentPart As Part
        ''' <summary>
        ''' Not serialized. After loading, SetPartTypeLink relinks it from prtTypeKey and
        ''' prtTypeDate.
        ''' </summary>
        <NonSerialized()> <XmlIgnore()> Public partTypeLink As DynaComponentType

        ''' <summary>
        ''' A top-level part belongs to the current model. A part inside a complex part belongs to
        ''' that part's model type. Anything else falls back to the current model.
        ''' </summary>
        Public Function ParentModel() As GlbModel.Model
            If parentPart Is Nothing Then
                Return CMod
            ElseIf parentPart.partTypeLink.IsModel Then
                Return parentPart.partTypeLink
            Else
                Return CMod 'not sure which is better, if a parentPart is set, maybe the PartType Modmod should be set.
            End If
        End Function

        Public Property dynaCmpType() As DynaComponentType
            Get
                Return Nothing
            End Get
            Set(ByVal value As DynaComponentType)
                Me.partTypeLink = value
            End Set
        End Property

        ''' <summary>
        ''' subParts is the serialized list. _subParts indexes the same parts by Key for getPart; it
        ''' is private, not serialized, rebuilt by LoadComplex, and kept in step by AddPart and
        ''' RemovePart.
        ''' </summary>
        Public subParts As New List(Of Part)
        Private _subParts As New Dictionary(Of Integer, Part)
        ''' <summary>
        ''' Same pairing for nodes: the serialized list plus a Key-indexed dictionary that getNode
        ''' reads.
        ''' </summary>
        Public subNodes As New List(Of GlbConnections.FlowCnxNode) 'created for complex part subnodes flow related connection points only
        Private _subNodes As New Dictionary(Of Integer, GlbConnections.FlowCnxNode)
        ''' <summary>
        ''' This part's own values, deep-copied from the type's userProps and edited independently.
        ''' </summary>
        Public userProps As New List(Of UserProp)
        ''' <summary>
        ''' Built on demand from userProps, keyed by upper-case name. It must be rebuilt with
        ''' SetDicUserProps after userProps changes, or lookups miss the change.
        ''' </summary>
        <NonSerialized()> <XmlIgnore()> Private _userPropsDict As Dictionary(Of String, UserProp)
        <XmlIgnore()> Public draw As GlbDraw.ADSimDraw
        <NonSerialized()> <XmlIgnore()> Public inpEFloMod As GlbRun.clsInput.inpEFloModel

        Public Overrides Function ToString() As String
            Try
                ' If the name lookup throws, the dotted global key is shown instead.
                Return Util.getPartNameWKey(Me)
            Catch ex As Exception
                Return GlobalKey
            End Try

        End Function

#End Region

#Region "R5ID - key (used to be globalkey)"

        ''' <summary>
        ''' Post-increment counter that hands out keys for parts created inside this complex part.
        ''' For example, with the counter at 5 a read returns 5 and leaves 6. SetNextIDsFromModel
        ''' seeds it from the inner model.
        ''' </summary>
        Public Property nextPartID() As Integer
            Get
                ' Note that after the first getkey ,_nextObjectKey indicates the next index available to be assigned!
                Dim retVal As Integer = _nextPartID
                _nextPartID = _nextPartID + 1
                Return retVal
            End Get
            Set(ByVal NextKey_ As Integer)
                _nextPartID = NextKey_
            End Set
        End Property
        ''' <summary>
        ''' Same post-increment scheme for node keys inside this complex part.
        ''' </summary>
        Public Property nextNodeID() As Integer
            Get
                ' Note that after the first getkey ,_nextObjectKey indicates the next index available to be assigned!
                Dim retVal As Integer = _nextNodeID
                _nextNodeID = _nextNodeID + 1
                Return retVal
            End Get
            Set(ByVal NextKey_ As Integer)
                _nextNodeID = NextKey_
            End Set
        End Property

        '_id should be unique to a part within a parent model /or apart within a complex part
        <XmlIgnore()> _
        Public ReadOnly Property ImageLocation() As String
            Get
                ' Only meaningful when imgLocation is set; it prefixes the images folder to the
                ' relative path.
                Return GetImagesPath() & imgLocation
            End Get
        End Property

        ''' <summary>
        ''' Written as an XML attribute, so a serialized copy keeps the same key until a new one is
        ''' assigned.
        ''' </summary>
        <XmlAttribute()> Public Property Key() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property GlobalKey() As String
            Get
                ' The parent keys joined by dots, followed by this part's key. For example, part 7
                ' inside part 3 inside top-level part 12 gives "12.3.7", and a top-level part
                ' gives just its key. getPartWGlobalKey walks such strings back down.
                Dim retStr As String = ""
                retStr = getParentPartKey(Me)
                If retStr <> "" Then
                    Return retStr & "." & Key
                Else
                    Return Key
                End If
            End Get
        End Property

        ''' <summary>
        ''' prtTypeKey is the DynaPartType id. prtTypeDate is that type's dateModified at the time
        ''' of linking, which lets SetPartTypeLink pick the matching registered version.
        ''' </summary>
        Public prtTypeKey As String
        Public prtTypeDate As DateTime 'new as of 0.0.9.90 need to set the partTypeDate when the partTypeLink is set...also.

        ''' <summary>
        ''' Relinks partTypeLink after loading by trying three sources in order. First the current
        ''' model's registered type with this key and date, then the hard-coded built-ins, then the
        ''' bin prototype's file. Built-in types keyed Fluid, SetPressureRef and LinkToExternalNode
        ''' are never loaded from a file.
        ''' </summary>
        Public Sub SetPartTypeLink()
            partTypeLink = CMod.GetDCTFromModelPartTypes(prtTypeKey, prtTypeDate)

            If partTypeLink Is Nothing Then
                SetSpecialHardCodedDPT(prtTypeKey)
            End If

            If partTypeLink Is Nothing Then
                Dim prtTypeProto As DynaComponentTypeProtoType = GlbInterfaceSetup.iSetup.getPartTypeProto(prtTypeKey)
                Dim blnComplex As Boolean = False
                If prtTypeProto.prtType = GlbParts.PartTypeEnum.Complex Then
                    blnComplex = True
                End If

                Select Case prtTypeProto.prtType
                    Case GlbParts.PartTypeEnum.Fluid, GlbParts.PartTypeEnum.SetPressureRef, GlbParts.PartTypeEnum.LinkToExternalNode
                        'do nothing...
                    Case Else
                        ' The shared _postLoadPart passes this part into
                        ' DeserializeDynaComponentType's PostLoad call. The Finally block clears
                        ' it even when loading throws, so a later load never upgrades against this
                        ' part by mistake.
                        _postLoadPart = Me
                        Try
                            partTypeLink = DeserializeDynaComponentType(prtTypeProto.FileName, blnComplex)
                        Finally
                            _postLoadPart = Nothing
                        End Try
                        ' Runs PostLoad against this part. A complex file's definition is only
                        ' upgraded here. A component file was already upgraded during
                        ' deserialization, so this second call only rebuilds its colors.
                        Dim uniqueDpt As DynaPartType = partTypeLink.GetDPT
                        uniqueDpt.PostLoad(Me)
                End Select
            End If


            ' Fluid parts saved before fluids carried a File_Name prop are upgraded here.
            If partTypeLink.Name = "Fluid" AndAlso IsUserPropInPart("File_Name") = False Then
                UpdateOldFluid()
            End If

        End Sub

        ''' <summary>
        ''' Adds the Type and File_Name props that older fluid parts lack. Type and File_Name solver
        ''' props are added to the type; the part gets a Type user prop (the fluid name normalised
        ''' to upper case) and a File_Name user prop holding a quoted file path derived from the
        ''' fluid.
        ''' </summary>
        Public Sub UpdateOldFluid()
            If Util.ObjectExistsInList("Type", DP_Type.solverProps) = False Then
                DP_Type.solverProps.Add(New SolverProp("Type", "Type", ""))
            End If
            If Util.ObjectExistsInList("File_Name", DP_Type.solverProps) = False Then
                DP_Type.solverProps.Add(New SolverProp("File_Name", "File_Name", ""))
            End If

            If IsUserPropInPart("Type") = False Then
                ' Defaults to "1". The dictionary is rebuilt right away, so the IsUserPropInPart
                ' and GetUserProp calls below see the new prop.
                Dim utype As New UserProp("Type", "", "", "1")
                userProps.Add(utype)
                SetDicUserProps()
                If IsUserPropInPart("Fluid") Then
                    Dim ufluid As UserProp = GetUserProp("Fluid")
                    Dim value As String = ufluid.value
                    ' Known fluid names are rewritten in upper case. "air" also sets Type to "2",
                    ' but the File_Name step below sets it back to "1". "engine_oil" and
                    ' "ethylene_glycol" have no body and change nothing.
                    Select Case value.ToLower
                        Case "air"
                            value = "AIR"
                            utype.value = "2"
                        Case "ammonia"
                            value = "AMMONIA"
                        Case "co"
                            value = "CO"
                        Case "co2"
                            value = "CO2"
                        Case "engine_oil"
                        Case "ethylene_glycol"
                        Case "ethylene_glycol_50"
                            utype.value = "2" '2 means solution or mix
                        Case "helium"
                            value = "HELIUM"
                        Case "hydrogen"
                            value = "HYDROGEN"
                        Case "nitrogen"
                            value = "NITROGEN"
                        Case "oxygen"
                            value = "OXYGEN"
                        Case "water"
                            value = "WATER"
                    End Select
                    ufluid.value = value
                End If
            End If

            If IsUserPropInPart("File_Name") = False Then
                Dim fluid_uprop As UserProp = GetUserProp("Fluid")
                Dim type_uprop As UserProp = GetUserProp("Type")
                Dim fluid_prop As String = fluid_uprop.value
                Dim value As String = ""
                ' The file path depends on the fluid name. For example, "water" gives
                ' nist\all\WATER.FLD with Type "1", "air" gives nist\all\AIR.PPF with Type "1",
                ' and ethylene_glycol_50 gives a user\ path with Type "2". GetUserProp throws when
                ' the part has no Fluid prop.
                If fluid_prop.ToLower = "ethylene_glycol_50" Then
                    value = "user\Ethylene_Glycol_50" & ".prp"
                    type_uprop.value = "2"
                ElseIf fluid_prop.ToLower = "air" Then
                    value = "nist\all\" & fluid_prop.ToUpper & ".PPF"
                    type_uprop.value = "1"
                Else
                    value = "nist\all\" & fluid_prop.ToUpper & ".FLD"
                    type_uprop.value = "1"
                End If
                ' Chr(34) wraps the path in double quotes.
                Dim uprop As New UserProp("File_Name", "", "", Chr(34) & value & Chr(34))
                userProps.Add(uprop)
                SetDicUserProps()
            End If
        End Sub

        <XmlIgnore()> _
        Public ReadOnly Property DP_Type() As DynaPartType
            Get
                ' Links the type lazily, so the first read of DP_Type on a freshly loaded part
                ' performs SetPartTypeLink.
                If partTypeLink Is Nothing Then
                    SetPartTypeLink()
                End If
                If TypeOf partTypeLink Is DynaPartType Then
                    Return partTypeLink
                Else
                    ' A complex part's type is a model; its DynaPartType is the model's
                    ' complexDefinition.
                    Dim complexPart As GlbModel.Model = partTypeLink
                    Return complexPart.complexDefinition
                End If
            End Get
        End Property

        <XmlIgnore()> _
        Public Property img() As Image
            Get
                If _img Is Nothing Then
                    If imgLocation = "" Then
                        ' With no image of its own, the part clones its type's image, so rotating
                        ' it never changes the type's image.
                        _img = DP_Type.img.Clone
                    Else
                        If System.IO.File.Exists(ImageLocation) Then
                            _img = GlbUtility.Util.getImageFromFile(ImageLocation)
                        Else
                            ' Falls back to the built-in image for the part's type when its own
                            ' image file is missing.
                            _img = GlbUtility.Util.GetDefaultImage(DP_Type.prtType)
                        End If
                    End If

                    Try
                        ' Copies the image into a new Bitmap and applies the saved rotateFlip, so
                        ' a reloaded part shows the same orientation. Any failure here is ignored
                        ' and leaves the image as loaded.
                        _img = New Bitmap(_img)
                        _img.RotateFlip(rotateFlip)
                    Catch ex As Exception

                    End Try

                End If
                Return _img
            End Get
            Set(ByVal value As Image)
                _img = value
            End Set
        End Property

#End Region

#Region "Part Connection Point Related Functions"

        'This holds all of the connection points of this part
        <XmlIgnore()> Public ReadOnly Property lstFlowCnxPts() As List(Of GlbConnections.FlowCnxPt)
            Get
                ' Created on first access because the serialized field stays Nothing when a file
                ' had no such list. The XmlIgnore wrapper keeps the list from being written a
                ' second time next to the field.
                If flowCnxPts Is Nothing Then flowCnxPts = New List(Of GlbConnections.FlowCnxPt)
                Return flowCnxPts
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property lstThermPartPts() As List(Of GlbConnections.ThermalCnxPartPt)
            Get
                If thermCnxPartPts Is Nothing Then thermCnxPartPts = New List(Of GlbConnections.ThermalCnxPartPt)
                Return thermCnxPartPts
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property lstThermPipePts() As List(Of GlbConnections.ThermalPipePt)
            Get
                If thermCnxPipePts Is Nothing Then thermCnxPipePts = New List(Of GlbConnections.ThermalPipePt)
                Return thermCnxPipePts
            End Get
        End Property
        <XmlIgnore()> Public ReadOnly Property lstThermResPts() As List(Of GlbConnections.ThermalCnxResPt)
            Get
                If thermCnxResPts Is Nothing Then thermCnxResPts = New List(Of GlbConnections.ThermalCnxResPt)
                Return thermCnxResPts
            End Get
        End Property
        ''' <summary>
        ''' These public fields are what XmlSerializer writes; other code uses the lst wrappers.
        ''' </summary>
        Public flowCnxPts As List(Of GlbConnections.FlowCnxPt)
        Public thermCnxPartPts As List(Of GlbConnections.ThermalCnxPartPt)
        Public thermCnxPipePts As List(Of GlbConnections.ThermalPipePt)
        Public thermCnxResPts As List(Of GlbConnections.ThermalCnxResPt)
        ''' <summary>
        ''' A boundary-condition part has a single point rather than a list, and adding another
        ''' replaces it.
        ''' </summary>
        Public bcPt As GlbConnections.BCCnxPt
        ''' <summary>
        ''' Plain Dim in a class makes these Private, so they are not serialized. They start at 1
        ''' and are reseeded from an inner model by SetNextIDsFromModel.
        ''' </summary>
        Dim _nextPartID As Integer = 1
        Dim _nextNodeID As Integer = 1
        ''' <summary>
        ''' Set to True at the end of LoadComplex. DeepCopy and setDC_Type read it to decide whether
        ''' a complex part's links must be flattened with PreSave before copying.
        ''' </summary>
        <NonSerialized()> <XmlIgnore()> Private isPartLoadedFromSerial As Boolean = False
        ''' <summary>
        ''' The part a component file is being loaded for, passed to PostLoad on load.
        ''' </summary>
        Private Shared _postLoadPart As Part

#End Region

#Region "Constructors and copies"

        ''' <summary>
        ''' Parameterless constructor for XmlSerializer.
        ''' </summary>
        Public Sub New()

        End Sub

        Private Sub New(ByVal id_ As Integer)
            ' -1 means allocate the next key: from the part being edited when the new part goes
            ' inside a complex part, otherwise from the model being edited. The new part's parent
            ' is likewise the part being edited, or Nothing.
            If id_ = -1 Then
                If GlbMain.ModifyingPart Is Nothing Then
                    _id = GlbMain.ModifyingModel.nextPartID
                Else
                    _id = GlbMain.ModifyingPart.nextPartID
                End If
            Else
                _id = id_
            End If
            parentPart = GlbMain.ModifyingPart
        End Sub

        ''' <summary>
        ''' Creates a part from a type key, in this order: assign a key and parent, link the
        ''' built-in type if the key names one, load a unique type copy and its properties, set the
        ''' PartType helper, and create connection points for the type's ports. A flow or thermal
        ''' port part also adds a port to the enclosing type, and the type is registered with the
        ''' current model.
        ''' </summary>
        Public Sub New(ByVal prtTypeKey_ As String, Optional ByVal id_ As Integer = -1)
            Me.New(id_)
            prtTypeKey = prtTypeKey_
            SetSpecialHardCodedDPT(prtTypeKey_)
            LoadUniqueDynaPart()
            SetprtTypeFromDPType()
            CreatePartPortConnections()
            If pType = PartTypeEnum.FlowPort Then
                AddFlowPortForHigherLevelDPT()
            ElseIf pType = PartTypeEnum.ThermalPort Then
                AddThermalPortForHigherLevelDPT()
            End If
            GlbMain.CMod.TryAddModelComponentType(partTypeLink, False)
        End Sub

        ''' <summary>
        ''' Links a fresh built-in type for the nine fixed keys; any other key leaves partTypeLink
        ''' unchanged. Each built-in comes from a GlbLoadSave factory rather than a file.
        ''' </summary>
        Public Sub SetSpecialHardCodedDPT(ByVal prtTypeKey_ As String)
            Select Case prtTypeKey_
                Case "Fluid"
                    setDC_Type(GlbLoadSave.getFluidDPT())
                Case "SetPressureRef"
                    setDC_Type(GlbLoadSave.getPressureDPT())
                Case "LinkToExternalNode"
                    setDC_Type(GlbLoadSave.getLinkToExtNodeDPT())
                Case "SetTemperature"
                    setDC_Type(GlbLoadSave.getTemperatureDPT())
                Case "SetInternalEnergy"
                    setDC_Type(GlbLoadSave.getInternalEnergyDPT())
                Case "SetEnthalpy"
                    setDC_Type(GlbLoadSave.getEnthalpyDPT())
                Case "SetEntropy"
                    setDC_Type(GlbLoadSave.getEntropyDPT())
                Case "SetQuality"
                    setDC_Type(GlbLoadSave.getQualityDPT())
                Case "SetMassFlowRate"
                    setDC_Type(GlbLoadSave.getMassFlowRateDPT())
            End Select
        End Sub

        ''' <summary>
        ''' Creates a part directly from a given type object, skipping the key lookup. No
        ''' enclosing-type port is added here, even for port types.
        ''' </summary>
        Public Sub New(ByVal dct As DynaComponentType)
            If GlbMain.ModifyingPart Is Nothing Then
                _id = GlbMain.ModifyingModel.nextPartID
            Else
                _id = GlbMain.ModifyingPart.nextPartID
            End If
            parentPart = GlbMain.ModifyingPart
            prtTypeKey = dct.GetDPT.Key
            setDC_Type(dct)
            LoadUniqueDynaPart()
            SetprtTypeFromDPType()
            CreatePartPortConnections()
        End Sub

        ''' <summary>
        ''' Creates a new part that duplicates originalPart: same type key and image, an independent
        ''' copy of its type, its graphic and its user-prop values. It gets a new key unless one is
        ''' given. The new part starts with no connections and gets fresh connection points from the
        ''' copied type's ports.
        ''' </summary>
        Public Sub New(ByVal originalPart As Part, Optional ByVal key As Integer = -1)
            Me.New(key)
            prtTypeKey = originalPart.prtTypeKey
            Select Case originalPart.DP_Type.prtType
                Case PartTypeEnum.Fluid
                    setDC_Type(GlbLoadSave.getFluidDPT())
                Case PartTypeEnum.SetPressureRef
                    setDC_Type(GlbLoadSave.getPressureDPT())
                Case PartTypeEnum.LinkToExternalNode
                    setDC_Type(GlbLoadSave.getLinkToExtNodeDPT())
                Case PartTypeEnum.SetTemperature
                    setDC_Type(GlbLoadSave.getTemperatureDPT())
                Case PartTypeEnum.SetInteralEnergy
                    setDC_Type(GlbLoadSave.getInternalEnergyDPT())
                Case PartTypeEnum.SetEnthalpy
                    setDC_Type(GlbLoadSave.getEnthalpyDPT())
                Case PartTypeEnum.SetEntropy
                    setDC_Type(GlbLoadSave.getEntropyDPT())
                Case PartTypeEnum.SetQuality
                    setDC_Type(GlbLoadSave.getQualityDPT())
                Case PartTypeEnum.SetMassFlowRate
                    setDC_Type(GlbLoadSave.getMassFlowRateDPT())
            End Select
            imgLocation = originalPart.imgLocation
            If TypeOf originalPart.partTypeLink Is DynaPartType Then
                ' The type is copied rather than shared, so edits to the new part's type never
                ' reach the original.
                partTypeLink = originalPart.DP_Type.Copy()
            Else
                partTypeLink = CType(originalPart.partTypeLink, GlbModel.Model).Copy()
            End If
            SetprtTypeFromDPType()
            ' CallOldFormatFunction is True, so the pre-1.0.23 fix-up can run here as well.
            SetPartPropertiesFromDPType(False, True, True)
            ' The type must have a graphic. The part's own graphic is then copied from the
            ' original, so position and colors carry over.
            If DP_Type.graphicRep Is Nothing Then
                Throw New Exception("Part < " & DP_Type.name & " > does not have a graphical representation.")
            End If
            graphicRep = originalPart.graphicRep.Copy
            ' Values are copied by position only when both lists have the same length. For
            ' example, two parts with five props each copy values and units index by index. With
            ' different counts, the type's defaults stay.
            If userProps.Count = originalPart.userProps.Count Then
                For indx As Integer = 0 To userProps.Count - 1
                    userProps(indx).value = originalPart.userProps(indx).value
                    userProps(indx).unitUsed = originalPart.userProps(indx).unitUsed
                Next
            End If
            CreatePartPortConnections()
            If pType = PartTypeEnum.FlowPort Then
                AddFlowPortForHigherLevelDPT()
            ElseIf pType = PartTypeEnum.ThermalPort Then
                AddThermalPortForHigherLevelDPT()
            End If
        End Sub

        ''' <summary>
        ''' Copies a part by serializing it to a temporary file and reading it back, then gives the
        ''' copy a fresh key (or prtKey) and the original's parent. Every connection point on the
        ''' copy is rebound to the copy with its cross-links cleared, so the copy starts
        ''' disconnected. The type is relinked, a complex copy gets its inner links rebuilt, and the
        ''' graphic is replaced with Copy so runtime colors carry over.
        ''' </summary>
        Public Function Copy(Optional ByVal prtKey As Integer = -1) As Part
            If pType = PartTypeEnum.Complex Then
                With CType(partTypeLink, GlbModel.Model)
                    ' Flattens a complex part's inner links to serializable keys before writing;
                    ' PostSave undoes this right after.
                    .PreSave()
                End With
            End If
            Dim serializer As New XmlSerializer(GetType(Part))
            Dim tempFile As String = My.Computer.FileSystem.GetTempFileName
            Dim retPart As Part
            Try
                Using writer As New StreamWriter(tempFile)
                    serializer.Serialize(writer, Me)
                End Using
                If pType = PartTypeEnum.Complex Then
                    With CType(partTypeLink, GlbModel.Model)
                        .PostSave()
                    End With
                End If

                ' The modifying part is captured before deserializing and restored afterwards, so
                ' the caller's editing context is the same after the copy as before.
                Dim origModifyingPart As Part = GlbMain.ModifyingPart
                Using reader As New StreamReader(tempFile)
                    Dim deserializer As New XmlSerializer(GetType(Part))
                    retPart = CType(deserializer.Deserialize(reader), Part)
                End Using
                Util.SetModifyingObject(origModifyingPart)
            Finally
                System.IO.File.Delete(tempFile)
            End Try

            If prtKey = -1 Then
                If GlbMain.ModifyingPart Is Nothing Then
                    retPart._id = GlbMain.ModifyingModel.nextPartID
                Else
                    retPart._id = GlbMain.ModifyingPart.nextPartID
                End If
            Else
                retPart._id = prtKey
            End If

            ' Serialized cross-links would point at the original's neighbours, so they are all
            ' cleared and each point is bound to the copy.
            For Each fcpt As GlbConnections.FlowCnxPt In retPart.lstFlowCnxPts
                fcpt.part = retPart
                fcpt.cnxFlowNode = Nothing
                fcpt.cnxFlowPt = Nothing
            Next
            For Each tnode As GlbConnections.ThermalCnxPartPt In retPart.lstThermPartPts
                tnode.part = retPart
                tnode.thermalCnxResPts.Clear()
                tnode.serialThermResPts.Clear()
            Next
            For Each tpipe As GlbConnections.ThermalPipePt In retPart.lstThermPipePts
                tpipe.part = retPart
                tpipe.thermalCnxResPts.Clear()
                tpipe.serialThermCnxResPts.Clear()
            Next
            For Each tres As GlbConnections.ThermalCnxResPt In retPart.lstThermResPts
                tres.part = retPart
                tres.serialTCP = Nothing
                tres.serialTPN = Nothing
                tres.thermCnxPartPt = Nothing
                tres.thermPipeNode = Nothing
            Next

            ' partTypeLink is not serialized, so the copy relinks its type by key and date.
            If retPart.partTypeLink Is Nothing Then
                retPart.SetPartTypeLink()
            End If
            If retPart.pType = PartTypeEnum.Complex Then
                retPart.LoadComplex()
            End If
            retPart.parentPart = parentPart
            retPart.setProperties()
            retPart.LoadCombos()
            If graphicRep Is Nothing Then
                Throw New Exception("Part < " & retPart.DP_Type.name & " > does not have a graphical representation.")
            End If
            ' Color fields are not serialized, so the deserialized graphic would only hold color
            ' names. Copy carries over the runtime colors.
            retPart.graphicRep = graphicRep.Copy
            retPart.SetprtTypeFromDPType()
            Return retPart
        End Function

        ''' <summary>
        ''' Like Copy, but the round trip happens in memory and the copy keeps the serialized Key
        ''' unless prtKey is given. Pass PreSavedAlready True when the caller has already flattened
        ''' this complex part's links. Both this part's type and the copy's type are registered with
        ''' the current model.
        ''' </summary>
        Public Function DeepCopy(Optional ByVal prtKey As Integer = -1, Optional ByVal PreSavedAlready As Boolean = False) As Part
            ' PreSave is only needed for a complex part that was loaded (isPartLoadedFromSerial),
            ' because its inner links exist as objects that must be turned into keys before
            ' writing.
            If Not PreSavedAlready AndAlso pType = PartTypeEnum.Complex AndAlso isPartLoadedFromSerial Then
                With CType(partTypeLink, GlbModel.Model)
                    .PreSave()
                End With
            End If
            Dim origModifyingPart As Part = GlbMain.ModifyingPart
            Dim retPart As Part = DeepCopy_Helper()
            Util.SetModifyingObject(origModifyingPart)
            If prtKey <> -1 Then
                retPart._id = prtKey
            End If
            If partTypeLink IsNot Nothing Then
                GlbMain.CMod.TryAddModelComponentType(partTypeLink, False)
            End If
            If retPart.partTypeLink Is Nothing Then
                retPart.SetPartTypeLink()
            End If
            GlbMain.CMod.TryAddModelComponentType(retPart.partTypeLink, False)
            If retPart.pType = PartTypeEnum.Complex Then
                retPart.LoadComplex()
            End If
            retPart.parentPart = parentPart
            retPart.setProperties()
            retPart.LoadCombos()
            If graphicRep Is Nothing Then
                Throw New Exception("Part < " & GlobalKey & " > does not have a graphical representation.")
            End If
            retPart.graphicRep = graphicRep.Copy
            If TypeOf retPart.graphicRep Is GraphicalResist Then
                Dim grepr As GraphicalResist = retPart.graphicRep
                ' The resistance graphic's midpoint must refer to its own part, not to the
                ' original.
                grepr.midPt.parentPart = retPart
            End If
            retPart.SetprtTypeFromDPType()
            Return retPart
        End Function

        ''' <summary>
        ''' Serializes into a MemoryStream and reads it back. The Seek to the start is needed
        ''' because writing leaves the position at the end, where Deserialize would find nothing.
        ''' </summary>
        Private Function DeepCopy_Helper() As Part
            Dim serializer As New XmlSerializer(GetType(Part))
            Dim memStream As New MemoryStream()
            serializer.Serialize(memStream, Me)
            memStream.Seek(0, SeekOrigin.Begin)
            Dim deserializer As New XmlSerializer(GetType(Part))
            Dim retPart As Part = CType(deserializer.Deserialize(memStream), Part)
            Return retPart
        End Function

        ''' <summary>
        ''' Sets pType from the type and builds the matching PartTypes helper named after the type.
        ''' Any PartTypeEnum member without a case here throws an exception that includes its
        ''' integer value.
        ''' </summary>
        Protected Sub SetprtTypeFromDPType()
            pType = DP_Type.prtType
            Dim dptName As String = DP_Type.name
            Select Case DP_Type.prtType
                Case PartTypeEnum.FlowBar
                    prtType = New PartTypes.FlowBarPart(dptName)
                Case PartTypeEnum.EndPoint
                    prtType = New PartTypes.EndPointPart(dptName)
                Case PartTypeEnum.Fluid
                    prtType = New PartTypes.SetFluidPart(dptName)
                Case PartTypeEnum.Complex
                    prtType = New PartTypes.ComplexPart(dptName)
                Case PartTypeEnum.ThermalPort
                    prtType = New PartTypes.ThermalPortPart(dptName)
                Case PartTypeEnum.FlowPort
                    prtType = New PartTypes.FlowPortPart(dptName)
                Case PartTypeEnum.Resistance
                    prtType = New PartTypes.ResistancePart(dptName)
                Case PartTypeEnum.Capacitance
                    prtType = New PartTypes.CapacitancePart(dptName)
                Case PartTypeEnum.MidPoint
                    prtType = New PartTypes.MidPointPart(dptName)
                Case PartTypeEnum.SetPressureRef
                    prtType = New PartTypes.SetPressureRefPart(dptName)
                Case PartTypeEnum.LinkToExternalNode
                    prtType = New PartTypes.LinkToExternalNodePart(dptName)
                Case PartTypeEnum.InletOutletThermo
                    prtType = New PartTypes.InletOutletThermoPart(dptName)
                Case PartTypeEnum.Compressor
                    prtType = New PartTypes.CompressorPart(dptName)
                Case PartTypeEnum.Condenser
                    prtType = New PartTypes.CondenserPart(dptName)
                Case PartTypeEnum.Evaporator
                    prtType = New PartTypes.EvaporatorPart(dptName)
                Case PartTypeEnum.Valve
                    prtType = New PartTypes.ValvePart(dptName)
                Case PartTypeEnum.Turbine
                    prtType = New PartTypes.TurbinePart(dptName)
                Case PartTypeEnum.Pump
                    prtType = New PartTypes.PumpPart(dptName)
                Case PartTypeEnum.Pipe
                    prtType = New PartTypes.PipeTCPart(dptName)
                Case PartTypeEnum.Boiler
                    prtType = New PartTypes.BoilerPart(dptName)
                Case PartTypeEnum.MixingChamber
                    prtType = New PartTypes.MixingChamberPart(dptName)
                Case PartTypeEnum.Divider
                    prtType = New PartTypes.DividerPart(dptName)
                Case PartTypeEnum.SetTemperature
                    prtType = New PartTypes.SetTemperaturePart(dptName)
                Case PartTypeEnum.SetInteralEnergy
                    prtType = New PartTypes.SetInternalEnergyPart(dptName)
                Case PartTypeEnum.SetEnthalpy
                    prtType = New PartTypes.SetEnthalpyPart(dptName)
                Case PartTypeEnum.SetEntropy
                    prtType = New PartTypes.SetEntropyPart(dptName)
                Case PartTypeEnum.SetQuality
                    prtType = New PartTypes.SetQualityPart(dptName)
                Case PartTypeEnum.SetMassFlowRate
                    prtType = New PartTypes.SetMassFlowRatePart(dptName)
                Case PartTypeEnum.HeatExchanger
                    prtType = New PartTypes.HeatExchangerPart(dptName)
                Case Else
                    Throw New Exception("DynaPartType constructor does not allow for type < " & CInt(DP_Type.prtType) & " >")
            End Select
        End Sub

        ''' <summary>
        ''' Creates one connection point for each port on the type, then makes a resistance
        ''' graphic's midpoint refer to this part.
        ''' </summary>
        Protected Sub CreatePartPortConnections()
            For Each port As GlbConnections.Port In DP_Type.lstPorts
                CreatePartPortConnection(port)
            Next
            If TypeOf graphicRep Is GraphicalResist Then
                Dim grepr As GraphicalResist = graphicRep
                grepr.midPt.parentPart = Me
            End If
        End Sub

        ''' <summary>
        ''' Picks the connection-point class for a port. A boundary-condition port comes first, then
        ''' a non-thermal (flow) port. A thermal port depends on the graphic: a resistance line, a
        ''' flow line (pipe) or anything else (icon). graphicRep must be set before thermal ports
        ''' are created, or they all fall to the icon branch.
        ''' </summary>
        Protected Sub CreatePartPortConnection(ByVal port_ As GlbConnections.Port)
            If port_.isBC Then
                Dim bcCnxPt As New GlbConnections.BCCnxPt(port_, Me)
                AddConnection(bcCnxPt)
            ElseIf Not port_.isThermal Then
                Dim fcpt As New GlbConnections.FlowCnxPt(port_, Me)
                AddConnection(fcpt)
            ElseIf TypeOf graphicRep Is GraphicalResist Then
                Dim tres As New GlbConnections.ThermalCnxResPt(port_, Me)
                AddConnection(tres)
            ElseIf TypeOf graphicRep Is GraphicalFlow Then
                Dim tpipe As New GlbConnections.ThermalPipePt(port_, Me)
                AddConnection(tpipe)
            Else
                Dim tnode As New GlbConnections.ThermalCnxPartPt(port_, Me)
                AddConnection(tnode)
            End If
        End Sub

        ''' <summary>
        ''' Mirror of CreatePartPortConnection: finds the point by port key, detaches it with
        ''' Delete, then removes it from this part. It uses the same branch order, so the graphic
        ''' must not have changed kind since the point was created.
        ''' </summary>
        Protected Sub DeletePartPortConnection(ByVal port_ As GlbConnections.Port)
            If port_.isBC Then
                Dim bcCnxPt As GlbConnections.BCCnxPt = getConnection(port_.key)
                bcCnxPt.Delete()
                RemoveConnection(bcCnxPt)
            ElseIf Not port_.isThermal Then
                Dim fcpt As GlbConnections.FlowCnxPt = getConnection(port_.key)
                fcpt.Delete()
                RemoveConnection(fcpt)
            ElseIf TypeOf graphicRep Is GraphicalResist Then
                Dim tres As GlbConnections.ThermalCnxResPt = getConnection(port_.key)
                tres.Delete()
                RemoveConnection(tres)
            ElseIf TypeOf graphicRep Is GraphicalFlow Then
                Dim tpipe As GlbConnections.ThermalPipePt = getConnection(port_.key)
                tpipe.Delete()
                RemoveConnection(tpipe)
            Else
                Dim tnode As GlbConnections.ThermalCnxPartPt = getConnection(port_.key)
                tnode.Delete()
                RemoveConnection(tnode)
            End If
        End Sub

#End Region

#Region "Graphical Properties"

        ''' <summary>
        ''' graphicRep and rotateFlip are both serialized. rotateFlip is applied to the image by img
        ''' and advanced by RotateImage and the mirror methods.
        ''' </summary>
        Public graphicRep As GraphicalRepresentation
        Public rotateFlip As System.Drawing.RotateFlipType

#Region "Graphical Representation Classes"

        ''' <summary>
        ''' Base of the three serializable graphic shapes. The XmlInclude attributes let a field of
        ''' this type round-trip as icon, resistance line or flow line.
        ''' </summary>
        <Serializable()> _
        <XmlInclude(GetType(GraphicalIcon)), _
         XmlInclude(GetType(GraphicalResist)), _
         XmlInclude(GetType(GraphicalFlow))> _
        Public MustInherit Class GraphicalRepresentation

            ''' <summary>
            ''' Each override must return a new, independent object, because parts and types copy
            ''' graphics through this.
            ''' </summary>
            Public MustOverride Function Copy() As GraphicalRepresentation

        End Class

        ''' <summary>
        ''' Icon drawn as a rectangle at xLoc, yLoc; its width and height are swapped by
        ''' RotateImage.
        ''' </summary>
        <Serializable()> _
        Public Class GraphicalIcon
            Inherits GraphicalRepresentation

            Public xLoc As Integer
            Public yLoc As Integer
            Public width As Integer = 40 'for now because all parts are only circles and 2
            Public height As Integer = 40

            ''' <summary>
            ''' Drawing rectangle from the stored position and size.
            ''' </summary>
            Public Function getRect() As Rectangle
                Dim rect As New Rectangle(xLoc, yLoc, width, height)
                Return rect
            End Function

            Public Sub New()

            End Sub

            Public Sub New(ByVal width_ As Integer, ByVal height_ As Integer)
                width = width_
                height = height_
            End Sub

            Public Overrides Function Copy() As GraphicalRepresentation
                Dim retGrep As GraphicalIcon = New GraphicalIcon(width, height)
                retGrep.xLoc = xLoc
                retGrep.yLoc = yLoc
                Return retGrep
            End Function

        End Class


        ''' <summary>
        ''' Straight segment between two stored end points, drawn with a pen built from penWidth and
        ''' penColor. Base for flow and resistance lines.
        ''' </summary>
        <Serializable()> _
        Public Class GraphicalLine
            Inherits GraphicalRepresentation

            ''' <summary>
            ''' The defaults describe a horizontal segment 100 units long centred on the origin;
            ''' CreateNewPart uses that length to centre a new line at the drop point.
            ''' </summary>
            Public Const DEFAULT_X1 = -50
            Public Const DEFAULT_X2 = 50

            Public Const DEFAULT_Y1 = 0
            Public Const DEFAULT_Y2 = 0

            Public x1Loc As Integer
            Public y1Loc As Integer
            Public x2Loc As Integer
            Public y2Loc As Integer
            Public penWidth As Integer
            ''' <summary>
            ''' Color is not serialized; penColorName carries it, set by PreSave and read back by
            ''' PostLoad and LoadComplex.
            ''' </summary>
            <XmlIgnore()> Public penColor As Color
            Public penColorName As String

            Public Sub New()

            End Sub

            ''' <summary>
            ''' A new Pen is created on each call.
            ''' </summary>
            Public Function linePen() As Pen
                Dim retPen As New Pen(penColor, CType(penWidth, Single))
                Return retPen
            End Function

            ''' <summary>
            ''' Rounds each end coordinate in place through Util.snapVal, so line ends line up.
            ''' </summary>
            Public Sub SnapLocs()
                Util.snapVal(x1Loc)
                Util.snapVal(x2Loc)
                Util.snapVal(y1Loc)
                Util.snapVal(y2Loc)
            End Sub

            ''' <summary>
            ''' Only the runtime color is copied. The color name is regenerated from it by PreSave
            ''' before any save.
            ''' </summary>
            Public Overrides Function Copy() As GraphicalRepresentation
                Dim retGrep As New GraphicalLine
                retGrep.x1Loc = x1Loc
                retGrep.y1Loc = y1Loc
                retGrep.x2Loc = x2Loc
                retGrep.y2Loc = y2Loc
                retGrep.penWidth = penWidth
                retGrep.penColor = penColor
                Return retGrep
            End Function

        End Class

        ''' <summary>
        ''' Flow line that can be drawn with a border around its pen.
        ''' </summary>
        <Serializable()> _
        Public Class GraphicalFlow
            Inherits GraphicalLine

            Public borderWidth As Integer
            <XmlIgnore()> Public borderColor As Color
            Public borderColorName As String

            Public Function borderPen() As Pen
                ' The border pen is wider by one borderWidth on each side. For example, the
                ' defaults penWidth 4 and borderWidth 1 give 4 + 2 × 1 = 6.
                Dim retPen As New Pen(borderColor, CType(penWidth + 2 * borderWidth, Single))
                Return retPen
            End Function

            Public Function isBordered() As Boolean
                ' A border is only visible when it has width and differs in color from the pen.
                If borderWidth > 0 AndAlso penColor <> borderColor Then
                    Return True
                Else
                    Return False
                End If
            End Function

            ''' <summary>
            ''' Defaults: the 100-unit horizontal segment, pen width 4 in LightBlue, border width 1
            ''' in Black. Colors are resolved from the names right away, so a new line can be drawn
            ''' before any load step.
            ''' </summary>
            Public Sub New()
                'set defaults here
                x1Loc = DEFAULT_X1
                x2Loc = DEFAULT_X2

                y1Loc = DEFAULT_Y1
                y2Loc = DEFAULT_Y2

                penWidth = 4
                borderWidth = 1
                penColorName = "LightBlue"
                borderColorName = "Black"

                penColor = GlbUtility.Util.getColorFromNameOrARGB(penColorName)
                borderColor = GlbUtility.Util.getColorFromNameOrARGB(borderColorName)
            End Sub

            ''' <summary>
            ''' Copies geometry, pen and border. The new object's constructor has already set
            ''' default color names, which PreSave replaces before a save.
            ''' </summary>
            Public Overrides Function Copy() As GraphicalRepresentation
                Dim retGrep As GraphicalFlow = New GraphicalFlow

                retGrep.x1Loc = x1Loc
                retGrep.y1Loc = y1Loc
                retGrep.x2Loc = x2Loc
                retGrep.y2Loc = y2Loc
                retGrep.penWidth = penWidth
                retGrep.penColor = penColor
                retGrep.borderWidth = borderWidth
                retGrep.borderColor = borderColor


                Return retGrep
            End Function

        End Class

        ''' <summary>
        ''' Resistance line with a midpoint that can be dragged independently (see Move).
        ''' </summary>
        <Serializable()> _
        Public Class GraphicalResist
            Inherits GraphicalLine

            Public midPt As GlbConnections.ThermalResMidPt

            Public ReadOnly Property xMid() As Integer
                Get
                    ' The midpoint's real coordinates, as computed by ThermalResMidPt.
                    Return midPt.XReal
                End Get
            End Property

            Public ReadOnly Property yMid() As Integer
                Get
                    Return midPt.YReal
                End Get
            End Property

            ''' <summary>
            ''' Defaults: the 100-unit horizontal segment, pen width 2 in Red, and a new midpoint.
            ''' </summary>
            Public Sub New()
                x1Loc = DEFAULT_X1
                x2Loc = DEFAULT_X2
                y1Loc = DEFAULT_Y1
                y2Loc = DEFAULT_Y2
                penWidth = 2

                penColorName = "Red"

                penColor = GlbUtility.Util.getColorFromNameOrARGB(penColorName)
                midPt = New GlbConnections.ThermalResMidPt
            End Sub

            Public Overrides Function Copy() As GraphicalRepresentation
                Dim retGrep As GraphicalResist = New GraphicalResist

                retGrep.x1Loc = x1Loc
                retGrep.y1Loc = y1Loc
                retGrep.x2Loc = x2Loc
                retGrep.y2Loc = y2Loc
                retGrep.penWidth = penWidth
                retGrep.penColor = penColor
                retGrep.midPt = New GlbConnections.ThermalResMidPt 'a new mid pt is needed, sharing the instance of the original resistance mid pt is no good
                ' Position and the user-moved flag are copied. The new midpoint's parentPart is
                ' set later by the caller (DeepCopy, CreatePartPortConnections, CreateNewPart).
                retGrep.midPt.x = midPt.x
                retGrep.midPt.y = midPt.y
                retGrep.midPt.isUserMoved = midPt.isUserMoved

                Return retGrep
            End Function

        End Class

#End Region

#End Region

#Region "Port and Connection Add and Remove"

#Region "Connection"
        ''' <summary>
        ''' The point is bound to this part before its real coordinates are computed.
        ''' </summary>
        Public Sub AddConnection(ByVal cnxpt As GlbConnections.FlowCnxPt)
            lstFlowCnxPts.Add(cnxpt)
            cnxpt.part = Me
            cnxpt.setXReal()
            cnxpt.setYReal()
        End Sub
        Public Sub AddConnection(ByVal tnode As GlbConnections.ThermalCnxPartPt)
            lstThermPartPts.Add(tnode)
            tnode.part = Me
        End Sub
        Public Sub AddConnection(ByVal tpipe As GlbConnections.ThermalPipePt)
            lstThermPipePts.Add(tpipe)
            tpipe.part = Me
        End Sub
        Public Sub AddConnection(ByVal tres As GlbConnections.ThermalCnxResPt)
            lstThermResPts.Add(tres)
            tres.part = Me
        End Sub
        ''' <summary>
        ''' Replaces any existing boundary-condition point.
        ''' </summary>
        Public Sub AddConnection(ByVal bcPt_ As GlbConnections.BCCnxPt)
            bcPt = bcPt_
            bcPt.part = Me
        End Sub
        ''' <summary>
        ''' Removal only drops the point from this part. DeletePartPortConnection calls Delete first
        ''' to disconnect it from its neighbours.
        ''' </summary>
        Public Sub RemoveConnection(ByVal cnxpt As GlbConnections.FlowCnxPt)
            lstFlowCnxPts.Remove(cnxpt)
        End Sub
        Public Sub RemoveConnection(ByVal tnode As GlbConnections.ThermalCnxPartPt)
            lstThermPartPts.Remove(tnode)
        End Sub
        Public Sub RemoveConnection(ByVal tpipe As GlbConnections.ThermalPipePt)
            lstThermPipePts.Remove(tpipe)
        End Sub
        Public Sub RemoveConnection(ByVal tres As GlbConnections.ThermalCnxResPt)
            lstThermResPts.Remove(tres)
        End Sub
        Public Sub RemoveConnection(ByVal bcPt_ As GlbConnections.BCCnxPt)
            bcPt = Nothing
        End Sub

        ''' <summary>
        ''' Finds the connection point for a port key. It searches flow points, then thermal part,
        ''' pipe and resistance points, then the boundary-condition point, and returns the first
        ''' match or Nothing.
        ''' </summary>
        Public Function getConnection(ByVal _port_key As Integer) As GlbConnections.Cnx

            For Each cnx As GlbConnections.FlowCnxPt In lstFlowCnxPts
                If CInt(cnx.portKey) = _port_key Then
                    Return cnx
                End If
            Next
            For Each cnx As GlbConnections.ThermalCnxPartPt In lstThermPartPts
                If CInt(cnx.portKey) = _port_key Then
                    Return cnx
                End If
            Next
            For Each cnx As GlbConnections.ThermalPipePt In lstThermPipePts
                If CInt(cnx.portKey) = _port_key Then
                    Return cnx
                End If
            Next
            For Each cnx As GlbConnections.ThermalCnxResPt In lstThermResPts
                If CInt(cnx.portKey) = _port_key Then
                    Return cnx
                End If
            Next

            If bcPt IsNot Nothing AndAlso CInt(bcPt.portKey) = _port_key Then
                Return bcPt
            End If

            Return Nothing
        End Function

        Public Sub setCnxPtReals()
            'removes flow cnx pts that no longer have a port and recomputes the real coordinates of the remaining ones

            For indx As Integer = lstFlowCnxPts.Count - 1 To 0 Step -1
                ' The loop runs backwards, so removing a point keeps the indices still to be
                ' visited valid.
                Dim fcpt As GlbConnections.FlowCnxPt = lstFlowCnxPts(indx)
                If fcpt.port Is Nothing Then
                    lstFlowCnxPts.Remove(fcpt)
                End If
            Next

            For Each fcpt As GlbConnections.FlowCnxPt In lstFlowCnxPts
                fcpt.setXReal() 'just in case it is a conn with controls
                fcpt.setYReal() 'really important for dock windows
            Next

        End Sub

        Public Sub setFlowLineLocation(Optional ByVal originalPart As Part = Nothing) 'should be used everywhere that parts may get rotated, replaced, moved, reconnected across parts, etc...no lines can get disconnected
            ' Keeps a flow line's ends on whatever they are adjacent to. The first and second flow
            ' connection points are always its first and second end. An end attached to a node or
            ' point takes that object's real coordinates; a non-adjacent end keeps its stored
            ' position. The line needs at least two flow connection points.
            If TypeOf graphicRep Is GraphicalFlow Then
                Dim grepf As GraphicalFlow = graphicRep
                Dim fcpt1 As GlbConnections.FlowCnxPt = lstFlowCnxPts(0)
                Dim fcpt2 As GlbConnections.FlowCnxPt = lstFlowCnxPts(1)
                If fcpt1.isAdjacent Then

                    If fcpt1.isToCnxFlowNode Then

                        If fcpt1.cnxFlowNode IsNot Nothing Then
                            grepf.x1Loc = fcpt1.cnxFlowNode.XReal
                            grepf.y1Loc = fcpt1.cnxFlowNode.YReal
                        End If
                    Else
                        If fcpt1.cnxFlowPt IsNot Nothing Then
                            grepf.x1Loc = fcpt1.cnxFlowPt.XReal
                            grepf.y1Loc = fcpt1.cnxFlowPt.YReal
                        End If
                    End If
                End If
                If fcpt2.isAdjacent Then

                    If fcpt2.isToCnxFlowNode Then
                        If fcpt2.cnxFlowNode IsNot Nothing Then
                            grepf.x2Loc = fcpt2.cnxFlowNode.XReal
                            grepf.y2Loc = fcpt2.cnxFlowNode.YReal
                        End If
                    Else
                        If fcpt2.cnxFlowPt IsNot Nothing Then
                            grepf.x2Loc = fcpt2.cnxFlowPt.XReal
                            grepf.y2Loc = fcpt2.cnxFlowPt.YReal
                        End If
                    End If
                End If
                ' Ends taken from neighbours are snapped, like every other line end.
                grepf.SnapLocs()
            ElseIf TypeOf graphicRep Is GraphicalIcon Then
                'parts can now not only rotate but also be swapped out for one another
                'and then an adjacent part may no longer be at the same location (remains adjacent) and its cnx line coordinates need to be computed
                For Each fcpt As GlbConnections.FlowCnxPt In lstFlowCnxPts
                    ' For an icon, only point-to-point links to a flow-line part are refreshed:
                    ' the neighbour's end is recomputed and its connection points updated.
                    ' originalPart is the part to leave out.
                    If fcpt.isToCnxFlowNode = False Then
                        If fcpt.cnxFlowPt IsNot Nothing Then
                            If fcpt.cnxFlowPt.part IsNot originalPart Then 'so we do not get a stackoverflow error for parts with 2 flowpt connections to the same flowjoint...
                                If TypeOf fcpt.cnxFlowPt.part.graphicRep Is Part.GraphicalFlow Then
                                    fcpt.setAdjacentFlowLineValues()
                                    fcpt.cnxFlowPt.part.setCnxPtReals()
                                End If
                            End If
                        End If
                    End If

                Next
            End If
        End Sub

#End Region

#End Region

#Region "Part Type Related Functions"

        ''' <summary>
        ''' The enum form of the type, used for quick checks (IsThermoPart, IsBCPart) without going
        ''' through the type object.
        ''' </summary>
        Public pType As PartTypeEnum 'added as of 0.0.9.98 this is meant to be used in the place of prtImgType

        ''' <summary>
        ''' Helper object describing the part's values by name. It is rebuilt from the type by
        ''' SetprtTypeFromDPType and serialized through the XmlInclude list on PartType.
        ''' </summary>
        Public prtType As PartType 'the part type stores the specifics for the given part but it does not live on the part it serves only to
        'organize..(enter) the actual part related values in a sensible way that can be known via the form and stuff

        Public Function IsThermoPart() As Boolean
            ' True for the thermodynamic component types listed here.
            Select Case pType
                Case PartTypeEnum.InletOutletThermo, PartTypeEnum.Compressor, PartTypeEnum.Condenser, _
                    PartTypeEnum.Evaporator, PartTypeEnum.Valve, PartTypeEnum.Turbine, PartTypeEnum.Pump, _
                    PartTypeEnum.Pipe, PartTypeEnum.Boiler, PartTypeEnum.MixingChamber, PartTypeEnum.Divider
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Function IsRegularPart() As Boolean
            ' True only for flow bars and end points.
            Select Case pType
                Case PartTypeEnum.FlowBar, PartTypeEnum.EndPoint
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Function IsBCPart() As Boolean
            ' True for the fluid and fixed-state types that set a single condition on the network.
            Select Case pType
                Case PartTypeEnum.Fluid, PartTypeEnum.SetPressureRef, PartTypeEnum.SetTemperature, _
                    PartTypeEnum.SetInteralEnergy, PartTypeEnum.SetEnthalpy, PartTypeEnum.SetEntropy, _
                    PartTypeEnum.SetQuality, PartTypeEnum.SetMassFlowRate
                    Return True
                Case Else
                    Return False
            End Select
        End Function

#End Region

#Region "Part  Properties"

        ''' <summary>
        ''' Rotates an icon part by 90°. Width and height are swapped, the cached image is turned,
        ''' rotateFlip advances within its flip group, and connection points are recomputed.
        ''' graphicRep must be a GraphicalIcon, or the assignment throws InvalidCastException.
        ''' </summary>
        Public Sub RotateImage()
            Dim grepi As GraphicalIcon = graphicRep
            Dim temp As Integer = grepi.height
            grepi.height = grepi.width
            grepi.width = temp
            If _img IsNot Nothing Then
                _img.RotateFlip(RotateFlipType.Rotate90FlipNone)
            End If

            ' The RotateFlipType values run from 0 to 3 without a flip and 4 to 7 with FlipX, in
            ' 90° steps, so a step of +1 wraps at the group's end. For example, 3
            ' (Rotate270FlipNone) goes to 0 and 7 (Rotate270FlipX) goes to 4, while 5 goes to 6.
            If rotateFlip Mod 4 = 3 Then
                rotateFlip = rotateFlip - 3
            Else
                rotateFlip = rotateFlip + 1
            End If

            setCnxPtReals()

        End Sub

        ''' <summary>
        ''' Maps 0 to 15 onto the eight RotateFlipType members, as listed. Any other number matches
        ''' no Case, and the function returns the type's default value, RotateNoneFlipNone.
        ''' </summary>
        Private Function getRotateFlipEnum(ByVal num As Integer) As RotateFlipType
            Select Case num
                Case 0
                    Return RotateFlipType.RotateNoneFlipNone
                Case 1
                    Return RotateFlipType.Rotate90FlipNone
                Case 2
                    Return RotateFlipType.Rotate180FlipNone
                Case 3
                    Return RotateFlipType.Rotate270FlipNone
                Case 4
                    Return RotateFlipType.RotateNoneFlipX
                Case 5
                    Return RotateFlipType.Rotate90FlipX
                Case 6
                    Return RotateFlipType.Rotate180FlipX
                Case 7
                    Return RotateFlipType.Rotate270FlipX
                Case 8
                    Return RotateFlipType.Rotate180FlipX
                Case 9
                    Return RotateFlipType.Rotate270FlipX
                Case 10
                    Return RotateFlipType.RotateNoneFlipX
                Case 11
                    Return RotateFlipType.Rotate90FlipX
                Case 12
                    Return RotateFlipType.Rotate180FlipNone
                Case 13
                    Return RotateFlipType.Rotate270FlipNone
                Case 14
                    Return RotateFlipType.RotateNoneFlipNone
                Case 15
                    Return RotateFlipType.Rotate90FlipNone
            End Select
        End Function

        ''' <summary>
        ''' Mirrors the part horizontally and toggles FlipX in rotateFlip. For example, 1
        ''' (Rotate90FlipNone) + 4 gives 5 (Rotate90FlipX), and 5 − 4 gives 1 again.
        ''' </summary>
        Public Sub MirrorX()
            If _img IsNot Nothing Then
                _img.RotateFlip(RotateFlipType.RotateNoneFlipX)
            End If

            Dim modVal As Short = 1

            If rotateFlip >= 4 Then 'means it has to be flipped X already
                If rotateFlip < 8 Then
                    modVal = -1
                ElseIf rotateFlip >= 12 Then
                    modVal = -1
                End If
            End If

            rotateFlip = getRotateFlipEnum(rotateFlip + 4 * modVal)

            setCnxPtReals()

        End Sub

        ''' <summary>
        ''' Mirrors the part vertically by applying Rotate180FlipX to the cached image, then adds 8
        ''' (or subtracts 8 when rotateFlip is 8 or more) and maps the result through
        ''' getRotateFlipEnum. For example, 1 + 8 = 9 maps to Rotate270FlipX.
        ''' </summary>
        Public Sub MirrorY()
            If _img IsNot Nothing Then
                _img.RotateFlip(RotateFlipType.Rotate180FlipX)
            End If

            Dim modVal As Short = 1

            If rotateFlip >= 4 Then 'means is has to be flipped X already
                If rotateFlip >= 8 Then
                    If rotateFlip < 12 Then
                        modVal = -1
                    Else
                        modVal = -1
                    End If
                End If
            End If

            rotateFlip = getRotateFlipEnum(rotateFlip + 8 * modVal)

            setCnxPtReals()
        End Sub

#End Region

#Region "Initilaization stuff"

#Region "Manage Subparts between DCT and model and part"

        ''' <summary>
        ''' set the part type link to be the parts instanace of a partype
        ''' </summary>
        ''' <param name="dc_type"></param>
        ''' <remarks></remarks>
        Public Sub setDC_Type(ByVal dc_type As DynaComponentType)
            ' Links this part to dc_type. For a complex type it replaces subParts and subNodes
            ' with copies of the model's parts and nodes, and seeds the ID counters from the model
            ' so new inner parts do not reuse keys.
            partTypeLink = dc_type 'set the part to be a part of a model

            'need to expand the DCT XML to the model in a way that the model has access to each.
            If partTypeLink.IsModel Then

                Dim refdModel As GlbModel.Model = partTypeLink

                Dim partTypeStringsUsedInAs1023CMod As Boolean = False

                ' Models saved before 1.0.23 get each inner part's properties rebuilt from its
                ' type before copying.
                If Not Util.isReadInAtLeastVersion(refdModel.modelVersion, "1.0.23") Then
                    partTypeStringsUsedInAs1023CMod = True
                End If

                subParts.Clear()
                subNodes.Clear()

                For Each prt As Part In refdModel.parts
                    If partTypeStringsUsedInAs1023CMod Then 'hack to get models prior to 0.9.60's serialization of dynaparts not listing all suitable solverprops or userprops to show up corretly in the part...
                        prt.SetPartPropertiesFromDPType(True, False, False) 'the last False is a hack to prevent a complexPart subparts from causing a stackoverflow overflow exception in rare cases...
                    End If
                    ' DeepCopy gives each inner part a fresh key here. PreSave is skipped when
                    ' this part was not loaded from a file, because its inner parts then have no
                    ' live links to flatten.
                    subParts.Add(prt.DeepCopy(-1, Not isPartLoadedFromSerial))
                Next

                For Each nde As GlbConnections.FlowCnxNode In refdModel.nodes
                    subNodes.Add(nde.Copy_BETA(nde.Key, Not isPartLoadedFromSerial))
                Next

                ' Seeds this part's counters without advancing the model's own counters.
                SetNextIDsFromModel(refdModel)

            End If

        End Sub

        ''' <summary>
        ''' Gives this part its own type instance by re-reading the type's file when it exists, so
        ''' editing one part's type leaves other parts untouched. For a complex type it then copies
        ''' the model's parts (keeping their keys) and nodes. Finally it builds user props and the
        ''' graphic from the type and adds this part to the type's parts list. Reading DP_Type here
        ''' links the type first if needed.
        ''' </summary>
        Public Sub LoadUniqueDynaPart()
            Dim dptFilePath As String = DP_Type.filePath
            If File.Exists(dptFilePath) Then
                Dim serialType As GlbLoadSave.EnumSerialFileType = GlbLoadSave.getSerialFileType(dptFilePath)
                Dim blnComplex As Boolean = False
                Select Case serialType
                    Case GlbLoadSave.EnumSerialFileType.Component
                    Case GlbLoadSave.EnumSerialFileType.Complex
                        blnComplex = True
                    ' Only component and complex files are accepted; any other file type throws.
                    Case GlbLoadSave.EnumSerialFileType.Err, GlbLoadSave.EnumSerialFileType.EFlo, GlbLoadSave.EnumSerialFileType.Model_Regular
                        Throw New Exception("Unable to load file < " & dptFilePath & " >. Invalid XML format.")
                    Case Else
                        Throw New Exception("Unable to load file < " & dptFilePath & " >. Invalid XML format.")
                End Select
                ' setDC_Type also copies subparts for a complex type, but they are rebuilt just
                ' below with their original keys kept.
                setDC_Type(DeserializeDynaComponentType(dptFilePath, blnComplex))
            End If

            If partTypeLink.IsModel Then
                Dim refdModel As GlbModel.Model = partTypeLink
                Dim partTypeStringsUsedInAs1023CMod As Boolean = False
                If Not Util.isReadInAtLeastVersion(refdModel.modelVersion, "1.0.23") Then
                    partTypeStringsUsedInAs1023CMod = True
                End If
                subParts.Clear()
                subNodes.Clear()

                For Each prt As Part In refdModel.parts
                    If partTypeStringsUsedInAs1023CMod Then
                        prt.SetPartPropertiesFromDPType(True, False, False)
                    End If
                    ' Keeping prt.Key is what lets the serialized connection keys inside the
                    ' complex part still resolve.
                    Dim newSubPart As Part = prt.DeepCopy(prt.Key, True)
                    subParts.Add(newSubPart)
                Next

                For Each nde As GlbConnections.FlowCnxNode In refdModel.nodes
                    Dim newNode As GlbConnections.FlowCnxNode = nde.Copy_BETA(nde.Key, True)
                    subNodes.Add(newNode)
                Next

                SetNextIDsFromModel(refdModel)
            End If

            ' Not called with CopiedFromPart, so the graphic is copied from the type, and the
            ' old-format fix-up and LoadComplex may run.
            SetPartPropertiesFromDPType(False, True, True)

            If partTypeLink IsNot Nothing Then
                Dim dpt As DynaPartType = partTypeLink.GetDPT
                ' The type's parts list counts its users for isUnique, so each part is added only
                ' once.
                If Not dpt.parts.Contains(Me) Then
                    dpt.parts.Add(Me)
                End If
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Fix-up for models saved before 1.0.23, whose files embedded the part types. It registers
        ''' the type with the current model. For a complex type it rebuilds subparts recursively:
        ''' each one is relinked, parented to this part, registered, and given any user props its
        ''' type has that it lacks. isTopLevel additionally resets this part's own properties from
        ''' its type.
        ''' </summary>
        Public Sub SetPartStuffFromOldFormatWithDPTembedded(ByVal isTopLevel As Boolean) 'prior to 0.8.9
            If partTypeLink IsNot Nothing AndAlso Not Util.isReadInAtLeastVersion(CMod.modelVersion, "1.0.23") Then
                If partTypeLink.IsModel Then 'if parttypelink is complex
                    CMod.TryAddModelComponentType(partTypeLink, False)
                    Dim refdModel As GlbModel.Model = partTypeLink
                    subParts.Clear()
                    subNodes.Clear()

                    ' Nodes are copied before the parts, keeping their keys.
                    For Each nde As GlbConnections.FlowCnxNode In refdModel.nodes
                        subNodes.Add(nde.Copy_BETA(nde.Key, True))
                    Next

                    For Each prt As Part In refdModel.parts
                        prt.SetPartPropertiesFromDPType(True, False, False)
                        Dim newSubPart As Part = prt.DeepCopy(prt.Key, True)
                        subParts.Add(newSubPart)
                        newSubPart.SetPartStuffFromOldFormatWithDPTembedded(False)
                        newSubPart.SetPartTypeLink()
                        CMod.TryAddModelComponentType(newSubPart.partTypeLink, False)
                        newSubPart.parentPart = Me
                        Dim newSubPartDPT As DynaPartType = newSubPart.partTypeLink.GetDPT
                        ' Only runs when the counts differ. Props already present by name are
                        ' kept, and the missing ones are added as deep copies from the type.
                        If newSubPart.userProps.Count <> newSubPartDPT.userProps.Count Then
                            For Each subPartUProp As UserProp In newSubPartDPT.userProps
                                If newSubPart.IsUserPropInPart(subPartUProp.name) = False Then
                                    Dim newSubPartUProp As UserProp = subPartUProp.DeepCopy()
                                    newSubPart.userProps.Add(newSubPartUProp)
                                End If
                            Next
                        End If
                    Next

                    SetNextIDsFromModel(refdModel)

                Else
                    CMod.TryAddModelComponentType(partTypeLink, False)
                End If
                If isTopLevel Then 'logic in calling function such that if exists and is in version up through 0.8.8 then the below is set
                    SetPartPropertiesFromDPType(True, False, False)
                End If
            End If
        End Sub

#Region "set part properties based upon the asosicated DynaPartType"

        'Sets userprops and solverprops but caution on solver prop subtleties - it needs global userprops
        Public Sub SetPartPropertiesFromDPType(Optional ByVal CopiedFromPart As Boolean = False, Optional ByVal CallOldFormatFunction As Boolean = True, _
                                               Optional ByVal CallLoadComplex As Boolean = True)
            ' Replaces this part's user props with deep copies of its type's and refreshes derived
            ' state. CopiedFromPart keeps the current graphic. CallOldFormatFunction runs the
            ' pre-1.0.23 fix-up. CallLoadComplex is accepted, but a complex type runs LoadComplex
            ' either way.
            userProps.Clear()
            Dim uprops As List(Of UserProp) = DP_Type.userProps 'this is copied from part
            For Each uprop As UserProp In uprops
                userProps.Add(uprop.DeepCopy())
            Next

            If CallOldFormatFunction Then
                SetPartStuffFromOldFormatWithDPTembedded(False)
            End If

            ' Recording the type's date lets SetPartTypeLink find this exact type version again
            ' after a reload.
            prtTypeDate = DP_Type.dateModified

            setProperties()

            ' Combo items must be in the controls before the part's form is shown.
            LoadCombos() 'needed here before the part is displayed.
            If Not CopiedFromPart Then
                If DP_Type.graphicRep Is Nothing Then
                    Throw New Exception("Part < " & DP_Type.name & " > does not have a graphical representation.")
                End If
                ' Each part gets its own copy of the type's graphic, so moving or recoloring it
                ' does not affect other parts.
                graphicRep = DP_Type.graphicRep.Copy
            End If

            If TypeOf partTypeLink Is GlbModel.Model Then
                LoadComplex()
            End If

        End Sub

#End Region

        Public Sub LoadCombos()
            ' Walks every combo-box control on the type's form and passes each stored item to
            ' addItem.
            For Each pc As GlbForms.PartControl In DP_Type.adsimForm.partControls
                If pc.controlType = GlbForms.ControlType.ComboBox Then
                    Dim adcmd As GlbForms.ADDropDownBox = pc.adDrop
                    For Each itm As GlbForms.ADDropDownBox.CboItem In adcmd.items
                        adcmd.addItem(itm)
                    Next
                End If
            Next

        End Sub

        Public Sub setProperties()
            For Each prop As UserProp In userProps
                prop.setProp()
            Next
        End Sub

        ''' <summary>
        ''' Writes the value to both the unit-aware prtProp and the plain value, so SI evaluation
        ''' and the saved value stay in step. The name must exist, or the lookup yields Nothing and
        ''' this throws.
        ''' </summary>
        Public Sub setUserPropVal(ByVal upropName As String, ByVal val As String)
            Dim uprop As UserProp = Util.getUPropFromList(upropName, userProps)
            If uprop.prtProp IsNot Nothing Then
                uprop.prtProp.value = val
            End If
            uprop.value = val
        End Sub

        ''' <summary>
        ''' Case-insensitive lookup through the dictionary, which is built on first use. A missing
        ''' name throws KeyNotFoundException, so check IsUserPropInPart first when the prop may be
        ''' absent.
        ''' </summary>
        Public Function GetUserProp(ByVal name As String) As UserProp
            If _userPropsDict Is Nothing Then
                SetDicUserProps()
            End If
            Return _userPropsDict(name.ToUpper)
        End Function

        Public Sub ClearDicUserProps()
            _userPropsDict = Nothing
        End Sub

        ''' <summary>
        ''' Rebuilds the name index from userProps. Duplicate names (compared in upper case) are
        ''' silently dropped, so the first prop wins.
        ''' </summary>
        Public Sub SetDicUserProps()
            _userPropsDict = New Dictionary(Of String, UserProp)
            For Each uprop As UserProp In userProps
                Try
                    _userPropsDict.Add(uprop.name.ToUpper, uprop)
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Case-insensitive check for a user prop, building the index on first use.
        ''' </summary>
        Public Function IsUserPropInPart(ByVal name As String) As Boolean
            If _userPropsDict Is Nothing Then
                SetDicUserProps()
            End If

            Dim retVal As Boolean = _userPropsDict.ContainsKey(name.ToUpper)

            Return retVal
        End Function

        ''' <summary>
        ''' Copies the inner model's next part and node IDs without advancing the model's own
        ''' counters.
        ''' </summary>
        Public Sub SetNextIDsFromModel(ByVal mdl As GlbModel.Model)
            _nextNodeID = mdl.GetNextNodeID_NOincrement
            _nextPartID = mdl.GetNextPartID_NOincrement
        End Sub

        ''' <summary>
        ''' "CMod" as filePath returns the current model itself, creating a blank
        ''' complexDefinition if needed. Complex files move their part types to the current
        ''' model. Component files are upgraded with PostLoad, against the part being linked if
        ''' any. For files, dateModified
        ''' is always taken from the write time.
        ''' </summary>
        Public Shared Function DeserializeDynaComponentType(ByVal filePath As String, ByVal blnComplexPart As Boolean) As DynaComponentType
            If filePath = "CMod" Then
                If CMod.complexDefinition Is Nothing Then
                    CMod.complexDefinition = PartTypes.BaseTypeCreator.Create_Complex("")
                End If
                CMod.complexDefinition.filePath = filePath
                Return CMod
            End If


            Dim dct As DynaComponentType
            Dim zipDPT As System.IO.Packaging.Package
            If blnComplexPart Then
                ' A complex file is a whole model. Its registered part types are moved into the
                ' current model so its inner parts can resolve them, and the model's list is then
                ' emptied.
                Dim mdl As GlbModel.Model = GlbLoadSave.DeserializeModel(filePath) 'No need to read in... the model presumably itself is the PartType
                For Each item As DynaComponentType In mdl.modelPartTypes
                    CMod.TryAddModelComponentType(item, False)
                Next
                mdl.modelPartTypes.Clear()
                mdl.fileName = filePath
                dct = mdl
                If mdl.complexDefinition Is Nothing Then
                    ' Older complex files have no definition, so one is created and named after
                    ' the file.
                    mdl.complexDefinition = PartTypes.BaseTypeCreator.Create_Complex(GlbUtility.Util.getNameFromFileName(mdl.fileName, False)) 'to handle older complex parts with the now older serialization scheme
                End If
                mdl.complexDefinition.filePath = filePath
            Else
                zipDPT = Nothing
                ' A component file is a zip holding one serialized DynaPartType; it is upgraded
                ' with PostLoad and given the path it came from.
                Dim fs As Stream = GlbLoadSave.getStreamFromFile_ZipUnclosed(filePath, zipDPT)
                Dim reader As New System.IO.StreamReader(fs)
                Try
                    Dim Deserializer As New Xml.Serialization.XmlSerializer(GetType(DynaPartType))
                    dct = CType(Deserializer.Deserialize(reader), DynaPartType)
                    With CType(dct, DynaPartType)
                        .PostLoad(_postLoadPart)
                        .filePath = filePath
                    End With
                Finally
                    reader.Close()
                    ModZip.CloseZip(zipDPT)
                End Try
            End If

            Dim finfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filePath)
            dct.GetDPT.dateModified = finfo.LastWriteTime

            Return dct
        End Function

#End Region

#Region "Removal of a Part (Usually called by form that removes it.)"

        ''' <summary>
        ''' Removes this part from its owner (parent part or model). A port part also drops its port
        ''' from the enclosing type. Each connection point is then detached through Delete, walking
        ''' backwards so indices stay valid if a Delete removes its point from the list.
        ''' </summary>
        Public Sub Delete()
            If parentPart Is Nothing Then
                ParentModel().RemovePart(Me)
            Else
                parentPart.RemovePart(Me)
            End If

            If Me.pType = PartTypeEnum.FlowPort OrElse Me.pType = PartTypeEnum.ThermalPort Then
                Me.RemoveHigherLevelPort()
            End If

            For indx As Integer = lstFlowCnxPts.Count - 1 To 0 Step -1
                Dim cpt As GlbConnections.FlowCnxPt = lstFlowCnxPts(indx)
                cpt.Delete() 'this needed to happen in order to disconnect the connection from the part it is bound to, for instance when you remove a part by dragging it offdiagram.
            Next

            For indx As Integer = lstThermPartPts.Count - 1 To 0 Step -1
                Dim cpt As GlbConnections.ThermalCnxPartPt = lstThermPartPts(indx)
                cpt.Delete()
            Next

            For indx As Integer = lstThermPipePts.Count - 1 To 0 Step -1
                Dim cpt As GlbConnections.ThermalPipePt = lstThermPipePts(indx)
                cpt.Delete()
            Next

            For indx As Integer = lstThermResPts.Count - 1 To 0 Step -1
                Dim cpt As GlbConnections.ThermalCnxResPt = lstThermResPts(indx)
                cpt.Delete()
            Next


        End Sub

#End Region

#Region "Pre-Save for Part "

        ''' <summary>
        ''' Prepares the part for serialization. Runtime colors become names, and each connection
        ''' point's live links become key lists through the GlbModel.Model helpers. For a complex
        ''' part the same is done for its nodes and, recursively, its subparts.
        ''' </summary>
        Public Sub PreSave() 'converts the colors to strings.
            If TypeOf graphicRep Is GlbParts.Part.GraphicalFlow Then
                Dim grepf As GlbParts.Part.GraphicalFlow = graphicRep
                grepf.penColorName = GlbUtility.Util.getColorName(grepf.penColor)
                grepf.borderColorName = GlbUtility.Util.getColorName(grepf.borderColor)
            ElseIf TypeOf graphicRep Is GlbParts.Part.GraphicalResist Then
                Dim grepf As GlbParts.Part.GraphicalResist = graphicRep
                grepf.penColorName = GlbUtility.Util.getColorName(grepf.penColor)
            End If

            For Each cpt As GlbConnections.ThermalCnxPartPt In lstThermPartPts
                GlbModel.Model.setLstNodeKeys(cpt)
                GlbModel.Model.setLstSerialCnxPts(cpt)

            Next

            For Each cpt As GlbConnections.ThermalCnxResPt In lstThermResPts
                GlbModel.Model.setLstSerialCnxPts(cpt)
            Next

            For Each cpt As GlbConnections.ThermalPipePt In lstThermPipePts
                GlbModel.Model.setLstSerialCnxPts(cpt)
            Next

            For Each cpt As GlbConnections.FlowCnxPt In lstFlowCnxPts
                GlbModel.Model.setLstSerialCnxPts(cpt)
            Next

            If bcPt IsNot Nothing Then
                GlbModel.Model.setLstSerialCnxPts(bcPt)
            End If

            If pType = PartTypeEnum.Complex Then
                For Each fcnode As GlbConnections.FlowCnxNode In subNodes
                    GlbModel.Model.setLstNodeKeys(fcnode)
                    GlbModel.Model.setLstSerialCnxPts(fcnode)
                Next
                For Each subpart As Part In subParts
                    subpart.PreSave()
                Next

            End If
        End Sub

#End Region

#Region "Complex Part recursive stuff"

        ''' <summary>
        ''' Rebuilds a complex part after loading or copying, in an order each step depends on.
        ''' Inner types are registered and subparts linked to them. Key dictionaries are built and
        ''' parents set. Subpart properties and combos are loaded, and their types post-loaded.
        ''' Nodes and connection points are resolved from serialized keys (which needs the
        ''' dictionaries), then their serial lists are dropped. Midpoint parents and colors are
        ''' restored. Nested complex parts load recursively. Finally coordinates are recomputed and
        ''' the part is marked as loaded.
        ''' </summary>
        Public Sub LoadComplex()
            If partTypeLink.IsModel Then
                Dim mdl As GlbModel.Model = partTypeLink

                For Each item As DynaComponentType In mdl.modelPartTypes
                    ' Types carried inside the inner model are moved to the current model, so
                    ' every part resolves them from one place.
                    CMod.TryAddModelComponentType(item, False)
                Next
                mdl.modelPartTypes.Clear()

                For Each prt As Part In subParts
                    If prt.partTypeLink Is Nothing Then
                        prt.SetPartTypeLink()
                    End If
                    CMod.TryAddModelComponentType(prt.partTypeLink, False)
                Next

                'Set Parent Part for all modelParts
                _subParts.Clear()
                For Each prt As Part In subParts
                    ' Dictionary.Add throws on a duplicate key, so inner part keys must be unique.
                    _subParts.Add(prt.Key, prt)
                    prt.parentPart = Me
                Next

                For Each prt As Part In subParts
                    GlbLoadSave.addCboItemsToCtls(prt.DP_Type.adsimForm.partControls)
                    prt.setProperties()
                Next

                For Each prt As Part In subParts
                    ' Each subpart's type is post-loaded against that subpart, so version upgrades
                    ' also rename its own props.
                    prt.DP_Type.PostLoad(prt)
                Next

                _subNodes.Clear()
                For Each nde As GlbConnections.FlowCnxNode In subNodes
                    _subNodes.Add(nde.Key, nde)
                Next

                For Each nde As GlbConnections.FlowCnxNode In subNodes
                    setCnxPtsFromSerial(nde)
                    setNodesFromKeys(nde)
                    ' Once resolved, the serialized key lists are no longer needed and are
                    ' discarded.
                    GlbConnections.Cnx.DestroySerialLists(nde)
                Next

                For Each prt As Part In subParts
                    For Each cpt As GlbConnections.ThermalCnxPartPt In prt.lstThermPartPts
                        setCnxPtsFromSerial(cpt)
                        GlbConnections.Cnx.DestroySerialLists(cpt)
                    Next
                    For Each cpt As GlbConnections.ThermalPipePt In prt.lstThermPipePts
                        setCnxPtsFromSerial(cpt)
                        GlbConnections.Cnx.DestroySerialLists(cpt)
                    Next
                    For Each cpt As GlbConnections.ThermalCnxResPt In prt.lstThermResPts
                        setCnxPtsFromSerial(cpt)
                        GlbConnections.Cnx.DestroySerialLists(cpt)
                    Next

                    For Each cpt As GlbConnections.FlowCnxPt In prt.lstFlowCnxPts
                        setCnxPtsFromSerial(cpt)
                        GlbConnections.Cnx.DestroySerialLists(cpt)
                    Next
                    ' Boundary-condition points are resolved too; the overload ignores parts that
                    ' have none.
                    setCnxPtsFromSerial(prt.bcPt)
                Next

                For Each prt As Part In subParts

                    If TypeOf prt.graphicRep Is Part.GraphicalResist Then
                        Dim grepr As GraphicalResist = prt.graphicRep
                        grepr.midPt.parentPart = prt
                    End If

                Next

                For Each prt As Part In subParts
                    If TypeOf prt.graphicRep Is Part.GraphicalFlow Then
                        Dim grepf As GraphicalFlow = prt.graphicRep
                        ' Colors are not serialized, so they are recreated from the stored names.
                        grepf.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.penColorName)
                        grepf.borderColor = GlbUtility.Util.getColorFromNameOrARGB(grepf.borderColorName)
                    ElseIf TypeOf prt.graphicRep Is Part.GraphicalResist Then
                        Dim grepr As GraphicalResist = prt.graphicRep
                        grepr.penColor = GlbUtility.Util.getColorFromNameOrARGB(grepr.penColorName)
                    End If
                Next

                For Each prt As Part In subParts
                    If prt.pType = PartTypeEnum.Complex Then
                        prt.LoadComplex()
                    End If
                Next

                Dim orig As Part = GlbMain.ModifyingPart
                ' This part is temporarily made the modifying object while the inner coordinates
                ' are recomputed, and the previous one is restored afterwards.
                Util.SetModifyingObject(Me)
                For Each prt As Part In subParts
                    prt.setCnxPtReals()
                    If TypeOf prt.graphicRep Is Part.GraphicalLine Then
                        Dim graphicLine As GraphicalLine = prt.graphicRep
                        graphicLine.SnapLocs()
                    End If
                Next
                Util.SetModifyingObject(orig)

                ' Models saved before 0.8.11 numbered port parts with a separate SolverID. Each
                ' port part whose SolverID differs from its Key gets SolverID set to its Key, and
                ' any port on the type that carried the old number is renumbered. For example, a
                ' port with solverID 4 belonging to part 12 becomes solverID 12. Old SolverIDs
                ' must be distinct, or Add throws.
                If Util.isReadInAtLeastVersion(mdl.modelVersion, "0.8.11") = False Then
                    'need to remap solverID to its key, in order to get all parts connected to the flowport part and set the connection info correctly
                    If mdl.complexDefinition IsNot Nothing Then
                        Dim solverID_partKey_dict As New Dictionary(Of Integer, Integer)

                        For Each prt As Part In subParts
                            If prt.pType = PartTypeEnum.FlowPort OrElse prt.pType = PartTypeEnum.ThermalPort Then
                                Dim solverid_ As Integer = prt.getEvaluatedSPropVal("SolverID", "0", False, False)
                                If prt.Key <> solverid_ Then
                                    solverID_partKey_dict.Add(solverid_, prt.Key)
                                    If prt.IsUserPropInPart("SolverID") Then
                                        Dim uprop As UserProp = prt.GetUserProp("SolverID")
                                        uprop.value = prt.Key
                                    End If
                                End If
                            End If
                        Next

                        If solverID_partKey_dict.Count > 0 Then
                            Dim dpt As DynaPartType = mdl.GetDPT

                            For Each port As GlbConnections.Port In dpt.lstPorts
                                If solverID_partKey_dict.ContainsKey(port.solverID) Then
                                    port.solverID = solverID_partKey_dict(port.solverID)
                                End If

                            Next
                        End If
                    End If

                End If
            End If


            ' Marks the part as holding live inner links, which DeepCopy and setDC_Type check
            ' before copying.
            isPartLoadedFromSerial = True

        End Sub

        Public Function getPart(ByVal key As String) As Part
            ' A dotted key is walked level by level. A plain key is looked up directly and throws
            ' KeyNotFoundException when absent; under Option Strict Off the string key is
            ' converted to Integer for the dictionary.
            If key.Contains(".") Then 'we have a global key, the final part of which we seek
                Dim retprt As Part = getPartWGlobalKey(key)
                Return retprt
            End If
            Return _subParts(key)
        End Function

        ''' <summary>
        ''' Resolves a dotted key relative to this part. For example, "3.7" finds inner part 3 of
        ''' this part, then inner part 7 of that. Empty segments are dropped by the split, so "3..7"
        ''' behaves like "3.7".
        ''' </summary>
        Public Function getPartWGlobalKey(ByVal key As String) As Part
            Dim indx As Integer
            Dim keyArray() As String = key.Split(New Char() {"."c}, StringSplitOptions.RemoveEmptyEntries)
            indx = 0
            Dim retprt As Part = getPart(keyArray(indx))
            If indx = keyArray.Length - 1 Then
                Return retprt
            End If
            indx = indx + 1

            While indx < keyArray.Length

                retprt = retprt.getPart(keyArray(indx))
                If indx = keyArray.Length - 1 Then
                    Return retprt
                End If
                indx = indx + 1
            End While
            Return retprt
        End Function


        Public Function getNode(ByVal key As Integer) As GlbConnections.FlowCnxNode
            ' Throws KeyNotFoundException when no inner node has the key.
            Return _subNodes(key)
        End Function

        ''' <summary>
        ''' Turns a node's serialized (part key, port key) pairs back into live flow connection
        ''' points. A pair that fails to resolve only produces a warning and is skipped.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.FlowCnxNode)
            If cnx._serialCnxPts IsNot Nothing Then
                For Each tcp As GlbConnections.SerialCnx In cnx._serialCnxPts
                    Try
                        Dim prt As Part = getPart(tcp.partKey)
                        cnx.flowCnxPts.Add(prt.getConnection(tcp.portKey))
                    Catch ex As Exception
                        Util.PrintWarn("Problem with <" & tcp.partKey & "-" & tcp.portKey & "> port that is linked from cnx node <" & cnx.Key & ">", MsgBoxStyle.Exclamation)
                    End Try
                Next
            End If
        End Sub

        ''' <summary>
        ''' Binds a flow connection point to its part, then to its node or its point-to-point
        ''' neighbour. A node key of -1 means no node.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.FlowCnxPt)
            cnx.part = getPart(cnx.partKey) 'because the parts are all loaded/unloaded at the Drawing level right now...
            If cnx.isToCnxFlowNode Then
                If cnx.serialCnxNodeKey <> -1 Then
                    cnx.cnxFlowNode = getNode(cnx.serialCnxNodeKey)
                End If
            Else
                If cnx.serialCnx IsNot Nothing Then
                    Dim prt As Part = getPart(cnx.serialCnx.partKey)
                    cnx.cnxFlowPt = prt.getConnection(cnx.serialCnx.portKey)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Restores a thermal part point's links to resistance points; pairs that fail to resolve
        ''' are skipped without a warning.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.ThermalCnxPartPt)
            cnx.part = getPart(cnx.partKey)

            For Each tres As GlbConnections.SerialCnx In cnx.serialThermResPts
                Try
                    Dim prt As Part = getPart(tres.partKey)
                    cnx.thermalCnxResPts.Add(prt.getConnection(tres.portKey))
                Catch ex As Exception

                End Try
            Next
        End Sub

        ''' <summary>
        ''' Same as above for a pipe's thermal points, but failures produce a warning.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.ThermalPipePt)
            cnx.part = getPart(cnx.partKey)

            For Each tres As GlbConnections.SerialCnx In cnx.serialThermCnxResPts
                Try
                    Dim prt As Part = getPart(tres.partKey)
                    cnx.thermalCnxResPts.Add(prt.getConnection(tres.portKey))
                Catch ex As Exception
                    Util.PrintWarn("Problem with part port <" & tres.partKey & "-" & tres.portKey & "> that is linked from thermal point of part <" & cnx.partKey & ">", MsgBoxStyle.Exclamation)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' A resistance end links either to a pipe's thermal point or to a part's thermal point,
        ''' chosen by isThermPipeNode.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.ThermalCnxResPt)
            cnx.part = getPart(cnx.partKey)
            If cnx.isThermPipeNode Then
                If cnx.serialTPN IsNot Nothing Then
                    Dim prt As Part = getPart(cnx.serialTPN.partKey)
                    cnx.thermPipeNode = prt.getConnection(cnx.serialTPN.portKey)
                End If
            Else
                If cnx.serialTCP IsNot Nothing Then
                    Dim prt As Part = getPart(cnx.serialTCP.partKey)
                    cnx.thermCnxPartPt = prt.getConnection(cnx.serialTCP.portKey)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Accepts Nothing, because most parts have no boundary-condition point. When one exists,
        ''' it links to a part's point if one was serialized, otherwise to a node when nodeKey is
        ''' not -1.
        ''' </summary>
        Public Sub setCnxPtsFromSerial(ByVal cnx As GlbConnections.BCCnxPt)
            If cnx IsNot Nothing Then
                cnx.part = getPart(cnx.partKey)
                If cnx.serialCnx IsNot Nothing Then
                    Dim prt As Part = getPart(cnx.serialCnx.partKey)
                    cnx.cnxPt = prt.getConnection(cnx.serialCnx.portKey)
                ElseIf cnx.nodeKey <> -1 Then
                    cnx.cnxPt = getNode(cnx.nodeKey)
                End If
            End If
        End Sub

        Public Sub setNodesFromKeys(ByVal cnx As GlbConnections.FlowCnxNode)
            ' Restores the node-to-node links listed by key.
            If cnx._nodeKeys IsNot Nothing Then
                For Each key As Integer In cnx._nodeKeys
                    cnx.flowCnxNodes.Add(getNode(key))
                Next
            End If
        End Sub

        Public Sub AddPart(ByVal prt As Part)
            ' Dictionary first: a duplicate key throws there before the list is changed.
            _subParts.Add(prt.Key, prt)
            subParts.Add(prt)
        End Sub

        Public Sub RemovePart(ByVal prt As Part)
            ' Removes a part from both the list and the key index so they stay in step.
            subParts.Remove(prt)
            _subParts.Remove(prt.Key)
        End Sub

        Public Sub AddNode(ByVal nd As GlbConnections.FlowCnxNode)
            _subNodes.Add(nd.Key, nd)
            subNodes.Add(nd)
        End Sub

        Public Sub RemoveNode(ByVal nd As GlbConnections.FlowCnxNode)
            subNodes.Remove(nd)
            _subNodes.Remove(nd.Key)
        End Sub

#End Region

#Region "Everything that has to do with a part "

        'this function operates real coordinates...
        Public Shared Sub CreateNewPart(ByVal x As Integer, ByVal y As Integer, ByVal objType As String)
            ' Drops a new part of type objType at drawing position (x, y). If a part lies under
            ' the drop point, the user may replace it instead. Port parts are refused at the top
            ' level of a regular model. Otherwise the graphic is placed, the part is added, and
            ' any eflo files of its type are copied into the model package.
            Dim m_bPartAdded As Boolean = False
            Dim newPart As Part = Nothing
            ' The hit test probes at x + 20, y + 20, the same offset used below to place line
            ' parts.
            Dim TargetPart As Part = GlbMain.DrawWindow.getPart(x + 20, y + 20)

            m_bPartAdded = False 'assumption that part will not be added in the part is being replaced with another part
            If TargetPart IsNot Nothing Then

                'THIS IS A QUESTION DIALOG FOR THE USER if the TargetPart IS NOT NOTHING
                Dim targetPartKey As Integer = TargetPart.Key

                If MsgBox("Would you like to replace < " & TargetPart.Key & " > with this new part?",
                          MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_bPartAdded = True 'part has ben added through a replace...
                    newPart = GlbUtility.Util.replacePart(TargetPart, objType)
                    Util.DoCmd("Replace Part - " & targetPartKey, True)
                End If
            End If

            If Not m_bPartAdded Then
                newPart = New Part(objType)

                ' A port part only makes sense inside a complex part. On a regular model's top
                ' level, the port just added to the model type is removed, the part is unlinked
                ' from its type, and creation stops.
                If newPart.pType = PartTypeEnum.FlowPort OrElse newPart.pType = PartTypeEnum.ThermalPort Then
                    Dim modd As Part = GlbMain.ModifyingPart
                    If modd Is Nothing Then
                        If GlbMain.ModifyingModel.modelVariables.IsComponent = 0 Then
                            newPart.RemoveHigherLevelPort()
                            newPart.DP_Type.parts.Remove(newPart)
                            MsgBox("Flow port and Thermal Port parts are for complex parts, not regular models.")
                            Exit Sub
                        End If
                    End If
                End If

                newPart.imgLocation = GlbInterfaceSetup.iSetup.getDynaPartType(objType).imgLocation


                If TypeOf newPart.graphicRep Is Part.GraphicalIcon Then
                    Dim gRep As Part.GraphicalIcon = newPart.graphicRep
                    gRep.xLoc = CInt(GlbDraw.currDraw.getXFromAdjValue(x))
                    gRep.yLoc = CInt(GlbDraw.currDraw.getYFromAdjValue(y))
                ElseIf TypeOf newPart.graphicRep Is Part.GraphicalFlow Then 'place the line centered at (x, y): (x - width/2, y - height/2) and (x + width/2, y + height/2)
                    Dim gRep As Part.GraphicalFlow = newPart.graphicRep
                    Dim xMid As Integer = CInt(GlbDraw.currDraw.getXFromAdjValue(x + 20))
                    Dim yMid As Integer = CInt(GlbDraw.currDraw.getYFromAdjValue(y + 20))
                    ' The line keeps its default length and is centred on the drop point. For
                    ' example, the default ends −50 and 50 give an offset of 50, so with xMid 300
                    ' the ends become 250 and 350.
                    Dim xOff As Integer = CInt(Math.Abs(gRep.x2Loc - gRep.x1Loc) * 0.5)
                    Dim yOff As Integer = CInt(Math.Abs(gRep.y2Loc - gRep.y1Loc) * 0.5)
                    gRep.x1Loc = xMid - xOff
                    gRep.x2Loc = xMid + xOff
                    gRep.y1Loc = yMid - yOff
                    gRep.y2Loc = yMid + yOff
                ElseIf TypeOf newPart.graphicRep Is Part.GraphicalResist Then 'place the line centered at (x, y): (x - width/2, y - height/2) and (x + width/2, y + height/2)
                    Dim gRep As Part.GraphicalResist = newPart.graphicRep
                    Dim xMid As Integer = CInt(GlbDraw.currDraw.getXFromAdjValue(x + 20))
                    Dim yMid As Integer = CInt(GlbDraw.currDraw.getYFromAdjValue(y + 20))
                    Dim xOff As Integer = CInt(Math.Abs(gRep.x2Loc - gRep.x1Loc) * 0.5)
                    Dim yOff As Integer = CInt(Math.Abs(gRep.y2Loc - gRep.y1Loc) * 0.5)
                    gRep.x1Loc = xMid - xOff
                    gRep.x2Loc = xMid + xOff
                    gRep.y1Loc = yMid - yOff
                    gRep.y2Loc = yMid + yOff
                    ' The new resistance's midpoint must refer to its own part.
                    gRep.midPt.parentPart = newPart

                End If
                GlbUtility.Util.AddPart(newPart)


                ' Connection points are recomputed after the graphic has its final position.
                newPart.setCnxPtReals()

                Util.DoCmd("Create New Part - " & newPart.Key, True)
            Else
                If newPart IsNot Nothing Then
                    ' After a replace, the target's enclosing-type port is removed unless the new
                    ' part is a port part of the same kind. For example, dropping a flow port on a
                    ' thermal port removes the thermal port's port, while dropping a flow port on
                    ' a flow port keeps it.
                    Select Case newPart.pType 'type being dropped onto the target
                        Case PartTypeEnum.FlowPort
                            Select Case TargetPart.pType
                                Case PartTypeEnum.ThermalPort
                                    TargetPart.RemoveHigherLevelPort()
                                Case PartTypeEnum.FlowPort
                                    'do nothing...
                            End Select
                        Case PartTypeEnum.ThermalPort
                            Select Case TargetPart.pType
                                Case PartTypeEnum.FlowPort
                                    TargetPart.RemoveHigherLevelPort()
                                Case PartTypeEnum.ThermalPort
                                    'do nothing
                            End Select
                        Case Else
                            Select Case TargetPart.pType
                                Case PartTypeEnum.FlowPort
                                    TargetPart.RemoveHigherLevelPort()
                                Case PartTypeEnum.ThermalPort
                                    TargetPart.RemoveHigherLevelPort()
                                Case Else

                            End Select

                    End Select
                End If
            End If

            AddEFloFileFromPartIfPartHasEFlo(newPart, False, "")
        End Sub

        ''' <summary>
        ''' Copies a type's eflo files from its part file into the current model's package, then
        ''' does the same for each subpart, passing on the top-level file name. At the top level the
        ''' files inside the part file are "model.eflo" and "adeflo.xml"; inside a subpart they are
        ''' "&lt;id&gt;.eflo" and "&lt;id&gt;.xml". In the model they are always stored as "&lt;safe
        ''' id&gt;.eflo" and ".xml", and only when not already present. Any exception is ignored.
        ''' </summary>
        Public Shared Sub AddEFloFileFromPartIfPartHasEFlo(ByVal prt As Part, ByVal isSubPart As Boolean, ByVal partFileName As String)
            Try
                Dim prtDPT As DynaPartType = prt.partTypeLink.GetDPT

                ' A top-level call with no file name uses the type's own file; subparts reuse the
                ' name passed down.
                If Not isSubPart AndAlso partFileName = "" Then
                    partFileName = prtDPT.filePath
                End If

                If prtDPT.electrofloInfo IsNot Nothing AndAlso _
                    prtDPT.electrofloInfo.electrofloFileName IsNot Nothing AndAlso _
                    File.Exists(partFileName) Then

                    Dim partFilePath As String = partFileName
                    Dim partZipFile As System.IO.Packaging.Package = ModZip.OpenZip(partFilePath)
                    Dim modelZipFile As System.IO.Packaging.Package = Nothing
                    Try
                    Dim partName As String = GlbUtility.Util.GetSafeFileName(prtDPT.id)
                    Dim efloName As String = partName & ".eflo"
                    Dim efloAdName As String = partName & ".xml"
                    modelZipFile = ModZip.OpenZip(CMod.fileName)

                    If ModZip.IsPartInZip(modelZipFile, efloName) = False Then
                        Dim efloAcpName As String = "model.eflo"
                        Dim efloAdAcpName As String = "adeflo.xml"
                        If isSubPart Then
                            efloAcpName = efloName
                            efloAdAcpName = efloAdName
                        End If

                        Dim efloModStream As Stream = ModZip.GetfromZip(partZipFile, efloAcpName)
                        ModZip.Add_ModStreamtoZip(modelZipFile, efloName, efloModStream)
                        efloModStream.Close()
                        Dim efloADStream As Stream = ModZip.GetfromZip(partZipFile, efloAdAcpName)
                        ModZip.Add_ModStreamtoZip(modelZipFile, efloAdName, efloADStream)
                        efloADStream.Close()
                    End If

                    Finally
                        ' Both packages are closed even when a copy step throws.
                        ModZip.CloseZip(partZipFile)
                        If modelZipFile IsNot Nothing Then
                            ModZip.CloseZip(modelZipFile)
                        End If
                    End Try
                End If

                For Each subprt As Part In prt.subParts
                    AddEFloFileFromPartIfPartHasEFlo(subprt, True, partFileName)
                Next
            Catch ex As Exception 'just to not cripple
                'no real debugging needed because this is just to aide in creating process flow diagrams with CFD in mind.
            End Try

        End Sub

        ''' <summary>
        ''' gets the dynaparttype that is the frame of context for the part.
        ''' </summary>
        ''' <returns>a dynapart which caould be a model or cpmplexPart</returns>
        ''' <remarks>used in determining what higher level part type for ports and other preference type items</remarks>
        Public Function getParentDPT() As DynaPartType
            ' The type that ports of this part belong to: the enclosing complex part's type, or
            ' the type of the model being edited.
            If parentPart IsNot Nothing Then
                Return parentPart.DP_Type
            Else
                Return ModifyingModel.GetDPT
            End If
        End Function


        Public Function getParentDCT() As DynaComponentType
            ' Same context as getParentDPT, but returns the component itself, which may be a whole
            ' model.
            If parentPart IsNot Nothing Then
                Return parentPart.partTypeLink
            Else
                Return ModifyingModel
            End If
        End Function

        ''' <summary>
        ''' Adds a port to the enclosing type for this flow port part. Its position, shape,
        ''' inlet/outlet role and color come from the part's solver props (50, 50 and "0" as
        ''' defaults), using whatever evaluation tables are current. The port's key comes from the
        ''' type's counter, and its solverID is this part's Key, which is how RemoveHigherLevelPort
        ''' and UpdateHigherLevelPort find it later.
        ''' </summary>
        Public Sub AddFlowPortForHigherLevelDPT() 'assumes the prt is a port already is a flow port type part
            Dim prtDPT As DynaPartType = getParentDPT()
            If prtDPT IsNot Nothing Then
                prtDPT = Util.GetDPT(True, prtDPT, getParentDCT, parentPart)
                Dim xLocRel As Integer = getEvaluatedSPropVal("X_Location", "50", False, False)
                Dim yLocRel As Integer = getEvaluatedSPropVal("Y_Location", "50", False, False)
                Dim solverid As Integer = Key
                Dim myPortShape As GlbConnections.Port.PortShape = getEvaluatedSPropVal("Shape", "0", False, False)
                Dim myInletOutlet As GlbConnections.Port.PortInletOutlet = getEvaluatedSPropVal("Inlet_Outlet", "0", False, False)
                Dim myColor As String = getEvaluatedSPropVal("Color", "0", False, False)
                Dim myPort As New GlbConnections.Port(xLocRel, yLocRel, prtDPT.NextPortKey, False, solverid, myInletOutlet, myPortShape, myColor, False) 'this should really be a flow port, but the scheme will work none the less
                prtDPT.lstPorts.Add(myPort)
                'for the special case where a flowport part may be a thermal and cnx pt type need to addd this...
                If parentPart IsNot Nothing Then
                    parentPart.CreatePartPortConnection(myPort)
                End If
            Else
                Throw New Exception("Unable to add flow port to a regular model. You must change the model to a complex part first if this is what you are trying to do.")
            End If
        End Sub

        ''' <summary>
        ''' Thermal counterpart of AddFlowPortForHigherLevelDPT. The port is marked thermal, with a
        ''' fixed inlet-outlet role, rectangular shape and no color.
        ''' </summary>
        Public Sub AddThermalPortForHigherLevelDPT() 'assumes the prt is a port already is a thermal port type part
            Dim prtDPT As DynaPartType = getParentDPT()
            If prtDPT IsNot Nothing Then
                prtDPT = Util.GetDPT(True, prtDPT, getParentDCT, parentPart)
                Dim xLocRel As Integer = getEvaluatedSPropVal("X_Location", "50", False, False)
                Dim yLocRel As Integer = getEvaluatedSPropVal("Y_Location", "50", False, False)
                Dim solverid As Integer = Key
                Dim myPort As New GlbConnections.Port(xLocRel, yLocRel, prtDPT.NextPortKey, True, solverid, GlbConnections.Port.PortInletOutlet.InletOutlet, GlbConnections.Port.PortShape.Rectangular, "", False)
                prtDPT.lstPorts.Add(myPort)
                If parentPart IsNot Nothing Then
                    parentPart.CreatePartPortConnection(myPort)
                End If
            Else
                Throw New Exception("Unable to add thermal port to a regular model. You must change the model to a complex part first if this is what you are trying to do.")
            End If
        End Sub

        ''' <summary>
        ''' Removes the enclosing-type port whose solverID equals this part's Key, and the matching
        ''' connection point on the enclosing complex part instance.
        ''' </summary>
        Public Sub RemoveHigherLevelPort() 'assumes the prt is a port already is a flow port type part
            Dim prtDPT As DynaPartType = getParentDPT()
            prtDPT = Util.GetDPT(True, prtDPT, getParentDCT, parentPart)
            Dim solverid As Integer = Key
            Dim myPort As GlbConnections.Port = prtDPT.getPortBySlvID(solverid)
            prtDPT.lstPorts.Remove(myPort)
            If parentPart IsNot Nothing Then
                parentPart.DeletePartPortConnection(myPort)
            End If
        End Sub

        ''' <summary>
        ''' Copies this port part's current position, name, shape, inlet/outlet role and color onto
        ''' its enclosing-type port, found by solverID equal to Key.
        ''' </summary>
        Public Sub UpdateHigherLevelPort() 'assumes the prt is a port already is a flow port type part
            Dim prtDPT As DynaPartType = getParentDPT()
            prtDPT = Util.GetDPT(True, prtDPT, getParentDCT, parentPart)
            Dim solverid As Integer = Key
            Dim myPort As GlbConnections.Port = prtDPT.getPortBySlvID(solverid)
            Dim xLocRel As Integer = getEvaluatedSPropVal("X_Location", "50", False, False)
            Dim yLocRel As Integer = getEvaluatedSPropVal("Y_Location", "50", False, False)
            Dim myDisplayName As String = getEvaluatedSPropVal("Name", "", False, False)
            Dim myPortShape As GlbConnections.Port.PortShape = getEvaluatedSPropVal("Shape", "0", False, False)
            Dim myInletOutlet As GlbConnections.Port.PortInletOutlet = getEvaluatedSPropVal("Inlet_Outlet", "0", False, False)
            Dim myColor As String = getEvaluatedSPropVal("Color", "0", False, False)
            myPort.xLocRel = xLocRel
            myPort.yLocRel = yLocRel
            myPort.displayName = myDisplayName
            myPort.shape = myPortShape
            myPort.inletOutlet = myInletOutlet
            myPort.colorName = myColor

        End Sub

#End Region

#Region "Transformations"

        'does only adjactent lines for now
        Public Sub Move(ByVal xMove As Integer, ByVal yMove As Integer)
            ' Moves the part by the given offset. An icon simply shifts. A flow line shifts both
            ' ends and drags the facing end of each adjacent, unselected neighbour: a neighbouring
            ' flow line's end, or a neighbouring icon as a whole. A resistance line shifts its
            ' ends, and also its midpoint when the user has moved it. Finally connection points
            ' are recomputed and adjacent neighbours' lines refreshed.
            If TypeOf graphicRep Is GraphicalIcon Then
                Dim grepi As GraphicalIcon = graphicRep

                grepi.xLoc += xMove
                grepi.yLoc += yMove

            ElseIf TypeOf graphicRep Is GraphicalFlow Then
                'move flowLine if adjacent or if contains flowcnxpts with parts other than that of this part that are selected
                Dim grepf As GraphicalFlow = graphicRep
                Dim fcptn1 As GlbConnections.FlowCnxPt = lstFlowCnxPts(0) 'as of 2.1.10 x1Loc is reserved for it since we are not using .cnxnodes in all cases
                Dim fcptn2 As GlbConnections.FlowCnxPt = lstFlowCnxPts(1)

                If fcptn1.isAdjacent Then
                    If fcptn1.isToCnxFlowNode Then
                        If fcptn1.cnxFlowNode IsNot Nothing Then
                        End If

                    Else
                        If fcptn1.cnxFlowPt IsNot Nothing AndAlso GlbDraw.currDraw.lstPartsSelected.Contains(fcptn1.cnxFlowPt.part) = False Then

                            If TypeOf fcptn1.cnxFlowPt.part.graphicRep Is Part.GraphicalFlow Then
                                Dim grep2 As Part.GraphicalFlow = fcptn1.cnxFlowPt.part.graphicRep
                                ' The neighbour end to drag is the first one when the linked point
                                ' is that neighbour's first flow connection point, otherwise the
                                ' second.
                                If fcptn1.cnxFlowPt Is fcptn1.cnxFlowPt.part.lstFlowCnxPts(0) Then
                                    grep2.x1Loc += xMove
                                    grep2.y1Loc += yMove
                                Else
                                    grep2.x2Loc += xMove
                                    grep2.y2Loc += yMove
                                End If
                            ElseIf TypeOf fcptn1.cnxFlowPt.part.graphicRep Is Part.GraphicalIcon Then
                                Dim grep2 As Part.GraphicalIcon = fcptn1.cnxFlowPt.part.graphicRep
                                grep2.xLoc += xMove
                                grep2.yLoc += yMove
                                fcptn1.cnxFlowPt.part.setCnxPtReals()
                            End If
                        End If
                    End If
                End If

                grepf.x1Loc += xMove
                grepf.y1Loc += yMove

                If fcptn2.isAdjacent Then
                    If fcptn2.isToCnxFlowNode Then
                        If fcptn2.cnxFlowNode IsNot Nothing Then
                        End If

                    Else
                        ' Selected neighbours are skipped, since they are moved by their own Move
                        ' call.
                        If fcptn2.cnxFlowPt IsNot Nothing AndAlso GlbDraw.currDraw.lstPartsSelected.Contains(fcptn2.cnxFlowPt.part) = False Then
                            If TypeOf fcptn2.cnxFlowPt.part.graphicRep Is Part.GraphicalFlow Then
                                Dim grep2 As Part.GraphicalFlow = fcptn2.cnxFlowPt.part.graphicRep
                                If fcptn2.cnxFlowPt Is fcptn2.cnxFlowPt.part.lstFlowCnxPts(0) Then
                                    grep2.x1Loc += xMove
                                    grep2.y1Loc += yMove
                                Else
                                    grep2.x2Loc += xMove
                                    grep2.y2Loc += yMove
                                End If
                            ElseIf TypeOf fcptn2.cnxFlowPt.part.graphicRep Is Part.GraphicalIcon Then
                                Dim grep2 As Part.GraphicalIcon = fcptn2.cnxFlowPt.part.graphicRep
                                grep2.xLoc += xMove
                                grep2.yLoc += yMove
                                fcptn2.cnxFlowPt.part.setCnxPtReals()
                            End If
                        End If
                    End If
                End If
                grepf.x2Loc += xMove
                grepf.y2Loc += yMove

                setCnxPtReals()
                grepf.SnapLocs()
                For Each cpt As GlbConnections.ThermalPipePt In lstThermPipePts
                    ' Only bend points the user placed are shifted; the others follow the line's
                    ' real coordinates.
                    If cpt.isUserMoved Then
                        cpt.x += xMove
                        cpt.y += yMove
                        Util.snapVal(cpt.x)
                        Util.snapVal(cpt.y)
                    End If
                Next

            ElseIf TypeOf graphicRep Is GraphicalResist Then
                Dim grepr As GraphicalResist = graphicRep
                grepr.x1Loc += xMove
                grepr.y1Loc += yMove
                grepr.x2Loc += xMove
                grepr.y2Loc += yMove
                If grepr.midPt.isUserMoved Then
                    grepr.midPt.x += xMove
                    grepr.midPt.y += yMove
                    Util.snapVal(grepr.midPt.x)
                    Util.snapVal(grepr.midPt.y)
                End If

                grepr.SnapLocs()

            End If

            For Each fcptn As GlbConnections.FlowCnxPt In lstFlowCnxPts

                fcptn.setXReal()
                fcptn.setYReal()
                If fcptn.isToCnxFlowNode = False Then
                    If fcptn.cnxFlowPt IsNot Nothing Then
                        If fcptn.cnxFlowPt.isAdjacent Then
                            ' Adjacent unselected neighbours re-fit their line ends to this part's
                            ' new position.
                            If GlbDraw.currDraw.lstPartsSelected.Contains(fcptn.cnxFlowPt.part) = False Then
                                fcptn.cnxFlowPt.part.setFlowLineLocation(Nothing)
                            End If
                            fcptn.cnxFlowPt.part.setCnxPtReals()
                        End If
                    End If
                End If
            Next

            setCnxPtReals()

        End Sub

        ''' <summary>
        ''' Builds the dotted chain of ancestor keys, outermost first, or "" at the top level. For
        ''' example, a part inside part 3 inside part 12 gives "12.3".
        ''' </summary>
        Public Function getParentPartKey(ByVal prt As Part) As String
            Dim pPart As Part = prt.parentPart
            If pPart IsNot Nothing Then
                Dim parentPartKey_ As String = pPart.Key
                Dim ans As String = getParentPartKey(pPart)
                If ans <> "" Then
                    Return ans & "." & parentPartKey_
                Else
                    Return parentPartKey_
                End If
            Else
                Return ""
            End If
        End Function

#End Region

#Region "Part Properties Display"

        Public Sub ShowForm()
            ' Delegates to the type, which chooses the right editor for this part.
            DP_Type.ShowForm(Me)
        End Sub

        ''' <summary>
        ''' Shows a grid of the PartType helper's property names and values, each read by name with
        ''' CallByName.
        ''' </summary>
        Public Sub ShowDetailedProperties()
            ' Create the form to display.
            Dim aboutForm As New Form
            aboutForm.Text = DP_Type.name & " Properties"
            aboutForm.AutoSize = True


            ' Create a DataGridView.
            Dim grid As New DataGridView

            ' Add columns to it.
            grid.Columns.Add("Property", "Property")
            grid.Columns.Add("Value", "Value")


            For Each str As String In prtType.Properties()
                grid.Rows.Add(New String() {str, CallByName(prtType, str, CallType.Get)})
            Next

            ' Add the DataGridView to the form.
            aboutForm.Controls.Add(grid)

            Dim btn As New Button

            btn.Text = "Apply"

            aboutForm.Show()
        End Sub

        Public Function isFlowBar() As Boolean
            If pType = PartTypeEnum.FlowBar Then Return True
            Return False
        End Function

        Public Function getEvaluatedSPropVal(ByVal strSolverPropName As String, Optional ByVal defaultValue As String = "0",
                                             Optional ByVal blnPreGetValue As Boolean = True, Optional ByVal blnConvertToSI As Boolean = False) As String
            ' Returns defaultValue when the type has no solver prop of that name, so optional
            ' props are read without errors.
            If Not Util.ObjectExistsInList(strSolverPropName, DP_Type.solverProps) Then Return defaultValue

            Dim spdata As SolverProp = Util.getSPropFromList(strSolverPropName, DP_Type.solverProps)

            Dim strSolverProp As String = spdata.expression
            ' Evaluates the type's expression for this part. With blnPreGetValue False, the
            ' evaluation tables left by the previous setPrimitives call are used as they are.
            Dim retVal As String = DP_Type.getEvaluatedValue(strSolverProp, blnPreGetValue, Me, spdata)

            If blnConvertToSI AndAlso spdata.unitUsed IsNot Nothing Then
                ' Converts a property value into SI units if needed.
                retVal = Util.Get_SI_Value(retVal, spdata.unitUsed)
            End If

            Return retVal

        End Function

#End Region

#Region "More drawing stuff "
        ''' <summary>
        ''' Returns the flow line's points: the first end, each user-placed bend point in list
        ''' order, then the second end. Parts with other graphics return an empty list.
        ''' </summary>
        Public Overloads Function getPoints() As List(Of Point)
            'for flowlines designated by buildcoordinates the flow line
            'can load the points for the flow line parts

            Dim retLst As New List(Of Point)
            If TypeOf graphicRep Is GraphicalFlow Then
                Dim grep As GraphicalFlow = graphicRep
                retLst.Add(New Point(grep.x1Loc, grep.y1Loc))
                For Each tpipeNode As GlbConnections.ThermalPipePt In lstThermPipePts
                    If tpipeNode.isUserMoved Then
                        retLst.Add(New Point(tpipeNode.XReal, tpipeNode.YReal))
                    End If
                Next
                retLst.Add(New Point(grep.x2Loc, grep.y2Loc))
            End If
            Return retLst
        End Function


#End Region

    End Class

#Region "Part UserProperties"
    ''' <summary>
    ''' One named property value with an optional unit. prtProp is a unit-aware wrapper rebuilt by
    ''' setProp from unitType; it is not serialized and is used for SI conversion.
    ''' </summary>
    <Serializable()> _
    Public Class UserProp
        <XmlAttribute()> Public name As String
        Public unitType As String
        Public unitUsed As GlbUnit.Unit
        Public value As String
        <XmlIgnore()> Public prtProp As GlbPartProperties.clsPartProperty

        ''' <summary>
        ''' Builds a new prop with the same fields, creates its prtProp, and carries over the
        ''' prtProp value when the source has one.
        ''' </summary>
        Public Function DeepCopy() As UserProp
            Dim retUProp As New UserProp
            retUProp.name = name
            retUProp.unitType = unitType
            retUProp.unitUsed = unitUsed
            retUProp.value = value
            retUProp.setProp()
            If prtProp IsNot Nothing Then
                retUProp.prtProp.value = prtProp.value
            End If

            Return retUProp
        End Function

        <XmlIgnore()> _
        Public ReadOnly Property UnitName() As String
            Get
                ' "" when no unit is set.
                If unitUsed Is Nothing Then
                    Return ""
                Else
                    Return unitUsed.name
                End If
            End Get
        End Property


        ''' <summary>
        ''' Sets the unit from a name only when none is set yet; later sets are ignored, and ""
        ''' clears it. The name is first put in library form, for example "kg/m^3" becomes
        ''' "kg_per_m3" and "-" becomes "_". An unknown unit shows a message and leaves the unit
        ''' unset.
        ''' </summary>
        Public Property unit() As String
            Get
                Return UnitName
            End Get
            Set(ByVal value As String)
                If value = "" Then
                    unitUsed = Nothing
                Else
                    Try
                        If unitUsed Is Nothing Then

                            value = value.Replace("/", "_per_")
                            value = value.Replace("^", "")
                            value = value.Replace("-", "_")
                            unitUsed = GlbUnit.Unit.getUnit(value)
                        End If
                    Catch ex As Exception
                        MsgBox(value & " - unit does not exist in library")
                    End Try
                End If
            End Set
        End Property

        ''' <summary>
        ''' SI value of the prop. It creates prtProp on demand; when there is no unit type (so no
        ''' prtProp), the raw value text is converted to Single instead.
        ''' </summary>
        <XmlIgnore()> Public ReadOnly Property si_value As Single
            Get
                If prtProp Is Nothing Then
                    setProp()
                    If prtProp Is Nothing Then Return Util.ConvertStringToSingle(value)
                End If

                Return Util.Get_SI_Value(prtProp)
            End Get
        End Property

        ''' <summary>
        ''' Creates the unit-aware wrapper for this prop's unitType, then applies the unit and
        ''' value. An empty unitType (as for a Name prop) leaves prtProp unset. An unknown unit type
        ''' throws.
        ''' </summary>
        Public Sub setProp()
            If unitType <> "" Then 'for the case of Name property
                Select Case unitType.ToLower
                    Case "temperature"
                        prtProp = New prpTemperature
                    Case "force"
                        prtProp = New prpForce()
                    Case "area"
                        prtProp = New prpArea()
                    Case "pressure"
                        prtProp = New prpPressure
                    Case "velocity"
                        prtProp = New prpVelocity
                    Case "heat_per_length"
                        prtProp = New prpHeatPerLength
                    Case "acceleration"
                        prtProp = New prpAcceleration
                    Case "power"
                        prtProp = New prpPower
                    Case "length"
                        prtProp = New prpLength
                    Case "[unitless]"
                        prtProp = New prpUnitless
                    Case "mass"
                        prtProp = New prpMass
                    Case "string"
                        prtProp = New prpString
                    Case "angular_velocity"
                        prtProp = New prpAngularVelocity
                    Case "angle"
                        prtProp = New prpAngle
                    Case "frequency"
                        prtProp = New prpFrequency
                    Case "heat_capacity"
                        prtProp = New prpHeatCapacity
                    Case "specific_heat"
                        prtProp = New prpSpecificHeat
                    Case "mass_flow_rate"
                        prtProp = New prpMassFlowRate
                    Case "volumetric_flow_rate"
                        prtProp = New prpVolumetricFlowRate
                    Case "resistance"
                        prtProp = New prpResistance
                    Case "volume"
                        prtProp = New prpVolume
                    Case "conductivity", "thermal_conductivity"
                        prtProp = New prpConductivity
                    Case "time"
                        prtProp = New prpTime
                    Case "energy"
                        prtProp = New prpEnergy
                    Case "specific_volume"
                        prtProp = New prpSpecificVolume
                    Case "energy_per_mass"
                        prtProp = New prpEnergyPerMass
                    Case "density"
                        prtProp = New prpDensity
                    Case "viscosity"
                        prtProp = New prpViscosity
                    Case "heat_capacity_rate"
                        prtProp = New prpHeatCapacityRate
                    Case Else
                        Throw New Exception("Case not implemented for user prop of type - " & unitType.ToLower)
                End Select
                prtProp.setUnit(unitUsed)
                prtProp.value = value
            End If
        End Sub

        Public Sub New()

        End Sub

        Public Sub New(ByVal name_ As String, ByVal unit_type_ As String, ByVal unit_ As String, ByVal value_ As String)
            name = name_
            unitType = unit_type_
            ' An empty unit name leaves the unit unset; any other name is looked up in the unit
            ' library.
            If unit_ <> "" Then
                unitUsed = GlbUnit.Unit.getUnit(unit_)
            End If
            value = value_
        End Sub

        Public Sub New(ByVal name_ As String, ByVal unit_type_ As String, ByVal unit_ As GlbUnit.Unit, ByVal value_ As String)
            name = name_
            unitType = unit_type_
            unitUsed = unit_
            value = value_
        End Sub

        Public Overrides Function ToString() As String
            Return name
        End Function

    End Class


#Region "Solver Property "

    ' The solver Property portion of the string will be evaluated as if the property vars were only constants.

    <Serializable()> _
    Public Class SolverProp
        ''' <summary>
        ''' A named expression that the solver reads. Its text may refer to user props by name, and
        ''' the unit records how the result is expressed.
        ''' </summary>
        <XmlAttribute()> Public name As String
        Public expression As String
        Public unitUsed As GlbUnit.Unit

        <XmlIgnore()> _
        Public ReadOnly Property UnitName() As String
            Get
                If unitUsed Is Nothing Then
                    Return ""
                Else
                    Return unitUsed.name
                End If
            End Get
        End Property

        Public Property unit() As String
            Get
                Return UnitName
            End Get
            Set(ByVal value As String)
                ' Same rules as UserProp.unit: set only when none is set yet, "" clears it, and
                ' the name is put in library form first.
                If value = "" Then
                    unitUsed = Nothing
                Else
                    Try
                        If unitUsed Is Nothing Then

                            value = value.Replace("/", "_per_")
                            value = value.Replace("^", "")
                            value = value.Replace("-", "_")
                            unitUsed = GlbUnit.Unit.getUnit(value)
                        End If
                    Catch expn As Exception
                        MsgBox(value & " - unit does not exist in library")
                    End Try
                End If
            End Set
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' When the unit name is unknown, the prop falls back to the first unit listed for the unit
        ''' type derived from its name, and a message reports the missing unit.
        ''' </summary>
        Public Sub New(ByVal name_ As String, ByVal expression_ As String, ByVal unit_ As String)
            name = name_
            expression = expression_
            If unit_ <> "" Then
                Try
                    unitUsed = GlbUnit.Unit.getUnit(unit_)
                Catch expn As Exception
                    Dim unitType As String = getUnitType()
                    Dim unitTypeUnits As List(Of GlbUnit.Unit) = GlbUnit.Unit.getLstUnits(unitType)
                    unitUsed = unitTypeUnits(0)
                    MsgBox(unit_ & " unit does not exist in library")

                End Try
            End If
        End Sub

        Public Overrides Function ToString() As String
            Return Util.replaceUnderscores(name)
        End Function

        Public Function createUserPropforSprop(ByVal ptype As PartTypeEnum, ByVal value As String) As UserProp
            ' The new user prop takes this prop's name, its unit and the unit type derived from
            ' its name; the ptype argument is not read.
            Dim retUprop As New UserProp(name, getUnitType, unitUsed, value)
            Return retUprop
        End Function

        ''' <summary>
        ''' Derives a unit type from well-known property names. For example, "Wetted_Perimeter"
        ''' gives "length", "Cross_Section_Area" gives "area" and "UA_Coefficient" gives
        ''' "heat_capacity_rate". Any other name gives "", which means unitless.
        ''' </summary>
        Public Function getUnitType() As String
            Dim unitType As String = ""
            Select Case name
                Case "Length", _
                     "Wetted_Perimeter", _
                     "Height_Change", "Roughness", "Length", "Surface_Roughness", _
                     "Perimeter", "Elevation", "Inlet_Perimeter", "Outlet_Perimeter", _
                     "Outlet_Elevation", "Inlet_Elevation", _
                     "Length_1", "Length_2", "Surface_Roughness_1", "Surface_Roughness_2", "Perimeter_1", _
                     "Perimeter_2", "Inlet_1_Perimeter", "Inlet_2_Perimeter", "Outlet_1_Perimeter", "Outlet_2_Perimeter", _
                     "Inlet_1_Elevation", "Inlet_2_Elevation", "Outlet_1_Elevation", "Outlet_2_Elevation"
                    unitType = "length"
                Case "Heat_Input_Fluid", "Heat_Input_Solid", "Pump_Fan_Power", "Heat_Input", "Heat_Rate", "Power", "Heat_Rate_Between_Paths"
                    unitType = "power"
                Case "Mass"
                    unitType = "mass"
                Case "Specific_Heat", "Entropy"
                    unitType = "specific_heat"
                Case "Thermal_Conductivity_k"
                    unitType = "conductivity"
                Case "Temperature_Fluid", _
                     "Temperature_Solid", _
                     "Temperature"
                    unitType = "temperature"
                Case "Solid_Area", "Area", "Cross_Section_Area", "Inlet_Cross_Section_Area", "Outlet_Cross_Section_Area", _
                      "Area_1", "Area_2", "Inlet_1_Cross_Section_Area", "Inlet_2_Cross_Section_Area", "Outlet_1_Cross_Section_Area", "Outlet_2_Cross_Section_Area", _
                      "Cross_Section_Area"
                    unitType = "area"
                Case "Flow_Rate"
                    unitType = "volumetric_flow_rate"
                Case "Velocity"
                    unitType = "velocity"
                Case "Pressure", "Pressure_Change", "Pressure_Drop", "Pressure", "Pressure_Drop_1", "Pressure_Drop_2" 'Pressure_Change is an initial condition or parameter
                    unitType = "pressure"
                Case "Resistance"
                    unitType = "resistance"
                Case "Mass_Flow_Rate", "Inlet_Mass_Flow_Rate", "Outlet_Mass_Flow_Rate", _
                     "Inlet_1_Mass_Flow_Rate", "Inlet_2_Mass_Flow_Rate", "Outlet_1_Mass_Flow_Rate", "Outlet_2_Mass_Flow_Rate"
                    unitType = "mass_flow_rate"
                Case "Density"
                    unitType = "density"
                Case "Internal_Energy", "Enthalpy"
                    unitType = "energy_per_mass"
                Case "UA_Coefficient"
                    unitType = "heat_capacity_rate"
                Case Else
                    unitType = ""
            End Select
            Return unitType
        End Function

    End Class

#End Region

#End Region

End Module
