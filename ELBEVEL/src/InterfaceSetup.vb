''' <summary>
''' Holds one shared, lazily created InterfaceSetup that carries application-wide setup: part type
''' prototypes, materials read from a folder, fluids, units and two default names. Part types live
''' in a public list and a private dictionary keyed by id. addPartType, removePartType and
''' ClearPartTypes update both collections together, while key lookups go through the dictionary.
''' LoadMaterials rebuilds the materials list by deserializing each matching file in the materials
''' folder. Fields marked XmlIgnore are left out when the setup is XML-serialized, so part types,
''' flow collapses, materials and the flattened unit list must be filled again after a load.
''' </summary>
Public Module GlbInterfaceSetup
#Region "Interface Setup"

    ''' <summary>
    ''' Backing field for iSetup. It stays Nothing until the first read or an explicit assignment.
    ''' </summary>
    Private iSetup_ As InterfaceSetup
    ''' <summary>
    ''' The getter creates a default InterfaceSetup the first time it is read. If Nothing is
    ''' assigned through the setter, the next read creates a fresh default instance rather than
    ''' returning Nothing.
    ''' </summary>
    Public Property iSetup() As InterfaceSetup
        Get
            If iSetup_ Is Nothing Then
                iSetup_ = New InterfaceSetup
            End If
            Return iSetup_
        End Get
        Set(ByVal value As InterfaceSetup)
            iSetup_ = value
        End Set
    End Property

    Public Class InterfaceSetup

        <Xml.Serialization.XmlIgnore()> _
        Public partTypes As New List(Of GlbParts.DynaComponentTypeProtoType)
        ''' <summary>
        ''' Indexes the prototypes by id for the lookup methods. Being private, it is skipped by
        ''' XmlSerializer.
        ''' </summary>
        Private _partTypes As New Dictionary(Of String, GlbParts.DynaComponentTypeProtoType)
        <Xml.Serialization.XmlIgnore()> _
        Public serialFlowClpses As New List(Of GlbLoadSave.SerialFlowClpse)

        Public defaultPipe As String = ""
        Public defaultRes As String = ""

        Public units As New ModelUnits
        Public fluids As New List(Of GlbFluid.Fluid)
        <Xml.Serialization.XmlIgnore()> _
        Public materials As New List(Of GlbMaterial.Material)

        Public Sub LoadMaterials()

            ' Clearing first makes a reload replace the list instead of appending to it. If a file
            ' fails to deserialize, the exception propagates and the list keeps only the materials
            ' read before it.
            Me.materials.Clear()

            Dim filenames As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Dim materialsPath As String = GetMaterialsPath()

            ' Populate materials
            ' *******************

            Dim types() As String = {"*.matl", "*.xml"}
            ' Only files directly in the folder that match either pattern are returned. Subfolders
            ' are not searched.
            filenames = My.Computer.FileSystem.GetFiles(materialsPath, FileIO.SearchOption.SearchTopLevelOnly, types)

            If filenames.Count > 0 Then

                For Each fname As String In filenames

                    Dim matx As Material = LoadMaterialFromFile(fname)
                    ' Overwrites any fileName stored inside the file with the path the material
                    ' was actually read from.
                    matx.fileName = fname
                    Me.materials.Add(matx)

                Next
            End If

        End Sub


        ''' <summary>
        ''' Builds a new serializer on each call. The reader is closed in Finally even when
        ''' deserialization throws, and the exception then reaches the caller.
        ''' </summary>
        Public Function LoadMaterialFromFile(ByVal fpath As String) As Material

            Dim serializer As System.Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(GetType(Material))
            Dim objStreamReader As New System.IO.StreamReader(fpath)
            Dim item As Material
            Try
                item = serializer.Deserialize(objStreamReader)
            Finally
                objStreamReader.Close()
            End Try

            Return item

        End Function

        Public Sub addPartType(ByVal prtType As GlbParts.DynaComponentTypeProtoType)
            ' Dictionary.Add throws ArgumentException on a duplicate id before the list is
            ' touched, so a rejected prototype is added to neither collection.
            _partTypes.Add(prtType.id, prtType)
            partTypes.Add(prtType)
        End Sub

        Public Sub removePartType(ByVal prtType As GlbParts.DynaComponentTypeProtoType)
            ' The dictionary entry is removed by id. The list entry is removed by the list's
            ' equality comparison of the object, not by id.
            _partTypes.Remove(prtType.id)
            partTypes.Remove(prtType)
        End Sub

        Public Function getPartTypeProto(ByVal Key_ As String) As GlbParts.DynaComponentTypeProtoType
            ' Item throws KeyNotFoundException when no prototype has this id.
            Return _partTypes.Item(Key_)
        End Function

        ''' <summary>
        ''' Reads the full component type from the prototype's file on every call instead of caching
        ''' it. The Complex flag is passed so the file is read as a complex type. An unknown key
        ''' throws from getPartTypeProto.
        ''' </summary>
        Public Function getPartTypeReal(ByVal Key_ As String) As GlbParts.DynaComponentType
            Dim res As GlbParts.DynaComponentType
            Dim pTypeProto As GlbParts.DynaComponentTypeProtoType = getPartTypeProto(Key_)
            Dim complex As Boolean = False
            If pTypeProto.prtType = PartTypeEnum.Complex Then
                complex = True
            End If
            res = Part.DeserializeDynaComponentType(pTypeProto.FileName, complex)
            Return res
        End Function

        ''' <summary>
        ''' Gives the same result as getPartTypeProto, including the exception for an unknown key.
        ''' </summary>
        Public Function getDynaPartType(ByVal Key_ As String) As GlbParts.DynaComponentTypeProtoType
            Dim res As GlbParts.DynaComponentTypeProtoType = _partTypes.Item(Key_)
            Return res
        End Function

        ''' <summary>
        ''' Empties both collections so they stay consistent.
        ''' </summary>
        Public Sub ClearPartTypes()
            partTypes.Clear()
            _partTypes.Clear()
        End Sub

        ''' <summary>
        ''' Every change notification triggers a SaveSetup call.
        ''' </summary>
        Public Sub Changed()
            SaveSetup()
        End Sub

        <Serializable()> _
        Public Class ModelUnits

            <Xml.Serialization.XmlIgnore()> _
            Public allUnits As List(Of Unit)

            Public lengthUnits As New List(Of Unit)
            Public convectionUnits As New List(Of Unit)
            Public currentUnits As New List(Of Unit)
            Public powerUnits As New List(Of Unit)
            Public heatFluxUnits As New List(Of Unit)
            Public resistanceUnits As New List(Of Unit)
            Public temperatureUnits As New List(Of Unit)
            Public velocityUnits As New List(Of Unit)
            Public voltageUnits As New List(Of Unit)
            Public densityUnits As New List(Of Unit)
            Public conductivityUnits As New List(Of Unit)
            Public electricalResistivityUnits As New List(Of Unit)
            Public specificHeatUnits As New List(Of Unit)
            Public electricalResistanceUnits As New List(Of Unit)
            Public viscosityUnits As New List(Of Unit)
            Public thermalExpansionCoefUnits As New List(Of Unit)
            Public massFlowRateUnits As New List(Of Unit)
            Public areaThermResistUnits As New List(Of Unit)
            Public areaElecResistUnits As New List(Of Unit)
            Public pressureUnits As New List(Of Unit)
            Public forceUnits As New List(Of Unit)
            Public areaUnits As New List(Of Unit)
            Public heatPerLengthUnits As New List(Of Unit)
            Public accelerationUnits As New List(Of Unit)
            Public massUnits As New List(Of Unit)
            Public angularVelocityUnits As New List(Of Unit)
            Public angleUnits As New List(Of Unit)
            Public frequencyUnits As New List(Of Unit)

            Public heatCapacityUnits As New List(Of Unit)
            Public volumetricFlowRateUnits As New List(Of Unit)
            Public volumeUnits As New List(Of Unit)
            Public timeUnits As New List(Of Unit)
            Public energyUnits As New List(Of Unit)
            Public specificVolumeUnits As New List(Of Unit)
            Public energyPerMassUnits As New List(Of Unit)
            Public heatCapacityRateUnits As New List(Of Unit)

            ''' <summary>
            ''' Creates a new list on every call and concatenates the category lists in this fixed
            ''' order. A unit held in two categories appears twice. For example, 3 length units
            ''' followed by 2 convection units put the convection units at indices 3 and 4.
            ''' </summary>
            Public Sub setAllUnits()
                allUnits = New List(Of Unit)
                allUnits.AddRange(lengthUnits)
                allUnits.AddRange(convectionUnits)
                allUnits.AddRange(currentUnits)
                allUnits.AddRange(powerUnits)
                allUnits.AddRange(heatFluxUnits)
                allUnits.AddRange(resistanceUnits)
                allUnits.AddRange(temperatureUnits)
                allUnits.AddRange(velocityUnits)
                allUnits.AddRange(voltageUnits)
                allUnits.AddRange(densityUnits)
                allUnits.AddRange(conductivityUnits)
                allUnits.AddRange(electricalResistivityUnits)
                allUnits.AddRange(specificHeatUnits)
                allUnits.AddRange(electricalResistanceUnits)
                allUnits.AddRange(viscosityUnits)
                allUnits.AddRange(thermalExpansionCoefUnits)
                allUnits.AddRange(massFlowRateUnits)
                allUnits.AddRange(areaThermResistUnits)
                allUnits.AddRange(areaElecResistUnits)
                allUnits.AddRange(pressureUnits)
                allUnits.AddRange(forceUnits)
                allUnits.AddRange(areaUnits)
                allUnits.AddRange(heatPerLengthUnits)
                allUnits.AddRange(accelerationUnits)
                allUnits.AddRange(massUnits)
                allUnits.AddRange(angularVelocityUnits)
                allUnits.AddRange(angleUnits)
                allUnits.AddRange(frequencyUnits)
                allUnits.AddRange(heatCapacityUnits)
                allUnits.AddRange(volumetricFlowRateUnits)
                allUnits.AddRange(volumeUnits)
                allUnits.AddRange(timeUnits)
                allUnits.AddRange(energyUnits)
                allUnits.AddRange(specificVolumeUnits)
                allUnits.AddRange(energyPerMassUnits)
                allUnits.AddRange(heatCapacityRateUnits)
            End Sub
        End Class


    End Class

#End Region

End Module
