' Loads and keeps the fluid property tables that the setup works with, and builds tree nodes for
' fluid and part files found on disk. Each Fluid holds rows of FluidProp values stored in its own
' units, and its get functions convert one row's value to SI through the Fluid's Unit objects on
' each call. create_fluid, modify_fluid and the delete routines read and change the shared
' GlbInterfaceSetup.iSetup.fluids list, then call iSetup.Changed. LoadPartsFromDir walks a folder
' tree and calls LoadFluidGroups for each subfolder before recursing into it.
Imports System.Xml.Serialization
Public Module GlbFluid

    <Serializable()>
    Public Class FluidProp

        Public temp As Single                         'Temperature [K]
        Public rho As Single                          'Density [kg/m3]
        Public cp As Single                           'Specific Heat [J/kg-K]
        Public cv As Single                           'Specific Heat [J/kg-K]
        Public k As Single                            'Thermal Conductivity [W/m-K]
        Public mu As Single                           'Viscosity [kg/m-s]
        Public beta As Single                         'volumetric coefficient of expansion of fluid 1/K


        Public Sub New()
            ' nothing
        End Sub

    End Class

    <Serializable()>
    Public Class Fluid
        Public name As String
        ''' <summary>
        ''' One entry per table row, in the order the rows appeared in the text passed to
        ''' create_fluid or modify_fluid.
        ''' </summary>
        Public fluidProps As New List(Of FluidProp)


        ''' <summary>
        ''' Kept as text and only turned into a number in getGasConst.
        ''' </summary>
        Public gasConstant As String
        Public fluidType As String

        ''' <summary>
        ''' Backing fields for the unit*Name properties. They are read only while the matching Unit
        ''' object is Nothing.
        ''' </summary>
        Private _unitTempName As String
        Private _unitRhoName As String
        Private _unitCpName As String
        Private _unitCvName As String
        Private _unitKName As String
        Private _unitMuName As String
        Private _unitBetaName As String
        Private _unitGasConstName As String

        Public unitTemp As GlbUnit.Unit               'Temperature
        Public unitRho As GlbUnit.Unit                'Density
        Public unitCp As GlbUnit.Unit                 'Spesific Heat
        Public unitCv As GlbUnit.Unit                 'Spesific Heat
        Public unitK As GlbUnit.Unit                  'Therm. Cond.
        Public unitMu As GlbUnit.Unit                 'Viscosity (momentum diffusivity)
        Public unitBeta As GlbUnit.Unit               'coefficient of volumetric expansion of fluid [1/K]
        Public unitGasConst As GlbUnit.Unit           'gas constant


        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getTemp(ByVal propID As Integer) As Single
            ' propID indexes fluidProps directly, so it must be from 0 to fluidProps.Count - 1.
            ' The stored value is then passed with unitTemp to Get_SI_Value, and the same pattern
            ' is used by each get function below.
            getTemp = fluidProps(propID).temp
            getTemp = GlbUtility.Util.Get_SI_Value(getTemp, unitTemp)
        End Function

        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getRho(ByVal propID As Integer) As Single
            getRho = fluidProps(propID).rho
            getRho = GlbUtility.Util.Get_SI_Value(getRho, unitRho)
        End Function

        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getCp(ByVal propID As Integer) As Single
            getCp = fluidProps(propID).cp
            getCp = GlbUtility.Util.Get_SI_Value(getCp, unitCp)
        End Function


        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getCv(ByVal propID As Integer) As Single
            getCv = fluidProps(propID).cv
            getCv = GlbUtility.Util.Get_SI_Value(getCv, unitCv)
        End Function

        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getK(ByVal propID As Integer) As Single
            getK = fluidProps(propID).k
            getK = GlbUtility.Util.Get_SI_Value(getK, unitK)
        End Function


        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getMu(ByVal propID As Integer) As Single
            getMu = fluidProps(propID).mu
            getMu = GlbUtility.Util.Get_SI_Value(getMu, unitMu)
        End Function

        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <param name="propID"></param>
        ''' <returns></returns>
        Public Function getBeta(ByVal propID As Integer) As Single
            getBeta = fluidProps(propID).beta
            getBeta = GlbUtility.Util.Get_SI_Value(getBeta, unitBeta)
        End Function


        ''' <summary>
        ''' Returns as SI
        ''' </summary>
        ''' <returns></returns>
        Public Function getGasConst() As Single
            ' Unlike the other getters, this value comes from the gasConstant text, not from a row
            ' of fluidProps.
            getGasConst = GlbUtility.Util.ConvertStringToSingle(gasConstant)
            getGasConst = GlbUtility.Util.Get_SI_Value(getGasConst, unitGasConst)
        End Function


        ''' <summary>
        ''' Excluded from XML serialization, so a fluid read back from XML has isFile = False.
        ''' </summary>
        <XmlIgnore()>
        Public isFile As Boolean = False

        ''' <summary>
        ''' Returns the attached Unit's name when there is one, and falls back to the stored name
        ''' otherwise. Setting it only stores the text and does not change unitTemp. The other
        ''' unit*Name properties follow the same rule.
        ''' </summary>
        Public Property unitTempName As String
            Get
                If unitTemp Is Nothing Then
                    Return _unitTempName
                End If
                Return unitTemp.name

            End Get
            Set(ByVal value As String)
                _unitTempName = value
            End Set
        End Property

        Public Property unitRhoName As String
            Get
                If unitRho Is Nothing Then
                    Return _unitRhoName
                End If
                Return unitRho.name
            End Get
            Set(ByVal value As String)
                _unitRhoName = value
            End Set
        End Property

        Public Property unitCpName As String
            Get
                If unitCp Is Nothing Then
                    Return _unitCpName
                End If
                Return unitCp.name

            End Get
            Set(ByVal value As String)
                _unitCpName = value
            End Set
        End Property

        Public Property unitCvName As String
            Get
                If unitCv Is Nothing Then
                    Return _unitCvName
                End If
                Return unitCv.name
            End Get
            Set(ByVal value As String)
                _unitCvName = value
            End Set
        End Property


        Public Property unitKName As String
            Get
                If unitK Is Nothing Then
                    Return _unitKName
                End If

                Return unitK.name

            End Get
            Set(ByVal value As String)
                _unitKName = value
            End Set
        End Property

        Public Property unitMuName As String
            Get
                If unitMu Is Nothing Then
                    Return _unitMuName
                End If
                Return unitMu.name
            End Get
            Set(ByVal value As String)
                _unitMuName = value
            End Set
        End Property

        Public Property unitBetaName As String
            Get
                If unitBeta Is Nothing Then
                    Return _unitBetaName
                End If
                Return unitBeta.name
            End Get
            Set(ByVal value As String)
                _unitBetaName = value
            End Set
        End Property

        Public Property unitGasConstName As String
            Get
                If unitGasConst Is Nothing Then
                    Return _unitGasConstName
                End If

                Return unitGasConst.name

            End Get
            Set(ByVal value As String)
                _unitGasConstName = value
            End Set
        End Property

        ''' <summary>
        ''' Fills this instance from the arguments and appends it to iSetup.fluids. FluidProps must
        ''' hold rows written back to back, each in square brackets with seven values separated by
        ''' single spaces, in the order temp rho cp cv k mu beta.
        ''' </summary>
        Public Sub create_fluid(ByVal Name_ As String, ByVal FluidProps As String, ByVal unitTemp_ As GlbUnit.Unit, ByVal unitRho_ As GlbUnit.Unit, ByVal unitCp_ As GlbUnit.Unit, ByVal unitCv_ As GlbUnit.Unit, ByVal unitK_ As GlbUnit.Unit, ByVal unitMu_ As GlbUnit.Unit, ByVal unitBeta_ As GlbUnit.Unit, ByVal GasConst_ As String, ByVal unitGasConst_ As GlbUnit.Unit)
            ' Spaces become underscores before the duplicate check, so "Air 2" is checked and
            ' stored as "Air_2", the same form that getFluidFromName looks up.
            Name_ = Name_.Replace(" ", "_")
            'Control if the name doesn't already exist

            For i As Integer = 0 To GlbInterfaceSetup.iSetup.fluids.Count - 1
                ' The comparison ignores case. A clash throws before any field of this instance is
                ' set.
                If Not GlbInterfaceSetup.iSetup.fluids(i).name.ToLower = Name_.ToLower() Then
                Else
                    Throw New ArgumentException("Name < " & Name_ & " > already exists")
                End If
            Next


            name = Name_
            unitTemp = unitTemp_
            unitRho = unitRho_
            unitCp = unitCp_
            unitCv = unitCv_
            unitK = unitK_
            unitMu = unitMu_
            unitBeta = unitBeta_
            gasConstant = GasConst_
            unitGasConst = unitGasConst_

            name = Name_.Replace(" ", "_")

            'Import Fluid values
            Dim temp As String
            ' Drops the last "]". Then splitting on "]" leaves one piece per row, each still
            ' starting with "[". For example, "[300 1 2 3 4 5 6][400 1 2 3 4 5 6]" becomes "[300 1
            ' 2 3 4 5 6" and "[400 1 2 3 4 5 6".
            temp = FluidProps.Remove(FluidProps.Length - 1)

            Dim temp2(), temp3() As String
            temp2 = temp.Split("]")

            Dim temp4(,) As String
            ' ReDim takes upper bounds, so the array is (rows + 1) by 7. The extra last row is
            ' never filled or read.
            ReDim temp4(temp2.Length, 6)

            For ii = 0 To temp2.Length - 1
                ' Removes the leading "[" of each piece. A row with fewer than seven values makes
                ' the temp3 indexing below throw IndexOutOfRangeException.
                temp2(ii) = temp2(ii).Remove(0, 1)
                temp3 = temp2(ii).Split(" ")
                temp4(ii, 0) = temp3(0) 'Temp
                temp4(ii, 1) = temp3(1) 'rho
                temp4(ii, 2) = temp3(2) 'cp
                temp4(ii, 3) = temp3(3) 'cv
                temp4(ii, 4) = temp3(4) 'k
                temp4(ii, 5) = temp3(5) 'mu
                temp4(ii, 6) = temp3(6) 'beta
            Next

            ' Clears the existing rows before adding the parsed ones, so the table is replaced,
            ' not appended to.
            Me.fluidProps.Clear()
            Dim FProp As FluidProp
            Dim temp_, rho_, cp_, cv_, k_, mu_, beta_ As Single

            For cnt = 0 To temp2.Length - 1
                FProp = New FluidProp
                temp_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 0))
                rho_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 1))
                cp_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 2))
                cv_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 3))
                k_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 4))
                mu_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 5))
                beta_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 6))

                FProp.temp = temp_
                FProp.rho = rho_
                FProp.cp = cp_
                FProp.cv = cv_
                FProp.k = k_
                FProp.mu = mu_
                FProp.beta = beta_
                Me.fluidProps.Add(FProp)
            Next

            ' The instance is added to the shared list only after all parsing has worked, so a
            ' parsing exception leaves iSetup.fluids as it was.
            GlbInterfaceSetup.iSetup.fluids.Add(Me)
            GlbInterfaceSetup.iSetup.Changed()
        End Sub

        ''' <summary>
        ''' Changes the fluid in iSetup.fluids that getObjectFromList finds for Name_, not
        ''' necessarily Me, using the same row format as create_fluid. The name is used as given,
        ''' without replacing spaces, and the fluid's name is not changed.
        ''' </summary>
        Public Sub modify_fluid(ByVal Name_ As String, ByVal FluidProps As String, ByVal unitTemp_ As GlbUnit.Unit, ByVal unitRho_ As GlbUnit.Unit, ByVal unitCp_ As GlbUnit.Unit, ByVal unitCv_ As GlbUnit.Unit, ByVal unitK_ As GlbUnit.Unit, ByVal unitMu_ As GlbUnit.Unit, ByVal unitBeta_ As GlbUnit.Unit, ByVal GasConst_ As String, ByVal unitGasConst_ As GlbUnit.Unit)

            Dim fluid As GlbFluid.Fluid = CType(GlbUtility.Util.getObjectFromList(Name_, GlbInterfaceSetup.iSetup.fluids), GlbFluid.Fluid)
            fluid.unitTemp = unitTemp_
            fluid.unitRho = unitRho_
            fluid.unitCp = unitCp_
            fluid.unitCv = unitCv_
            fluid.unitK = unitK_
            fluid.unitMu = unitMu_
            fluid.unitBeta = unitBeta_
            fluid.gasConstant = GasConst_
            fluid.unitGasConst = unitGasConst_

            'Import Fluid values
            Dim temp As String
            ' Same parsing as in create_fluid. Here the old rows are cleared only after every row
            ' has been split into its seven values.
            temp = FluidProps.Remove(FluidProps.Length - 1)

            Dim temp2(), temp3() As String
            temp2 = temp.Split("]")

            Dim temp4(,) As String
            ReDim temp4(temp2.Length, 6)

            For ii = 0 To temp2.Length - 1
                temp2(ii) = temp2(ii).Remove(0, 1)
                temp3 = temp2(ii).Split(" ")
                temp4(ii, 0) = temp3(0) 'Temp
                temp4(ii, 1) = temp3(1) 'rho
                temp4(ii, 2) = temp3(2) 'cp
                temp4(ii, 3) = temp3(3) 'cv
                temp4(ii, 4) = temp3(4) 'k
                temp4(ii, 5) = temp3(5) 'mu
                temp4(ii, 6) = temp3(6) 'beta
            Next

            fluid.fluidProps.Clear()
            Dim FProp As FluidProp
            Dim temp_, rho_, cp_, cv_, k_, mu_, beta_ As Single

            For cnt = 0 To temp2.Length - 1
                FProp = New FluidProp
                temp_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 0))
                rho_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 1))
                cp_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 2))
                cv_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 3))
                k_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 4))
                mu_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 5))
                beta_ = GlbUtility.Util.ConvertStringToSingle(temp4(cnt, 6))

                FProp.temp = temp_
                FProp.rho = rho_
                FProp.cp = cp_
                FProp.cv = cv_
                FProp.k = k_
                FProp.mu = mu_
                FProp.beta = beta_
                fluid.fluidProps.Add(FProp)
            Next

            GlbInterfaceSetup.iSetup.Changed()
        End Sub

        ''' <summary>
        ''' The lookup ignores case and turns spaces into underscores, the same way create_fluid
        ''' stores names. Only the first match is removed.
        ''' </summary>
        Public Sub delete_fluid(ByVal Name As String)
            'Remove the fluids
            For cnt = 0 To GlbInterfaceSetup.iSetup.fluids.Count - 1
                If Name.Replace(" ", "_").ToLower = GlbInterfaceSetup.iSetup.fluids(cnt).name.ToLower Then
                    GlbInterfaceSetup.iSetup.fluids.RemoveAt(cnt)
                    Exit For
                ElseIf cnt = GlbInterfaceSetup.iSetup.fluids.Count - 1 Then
                    Throw New Exception("Fluid < " & Name & " > not found.")
                End If
            Next
            GlbInterfaceSetup.iSetup.Changed()
        End Sub

        Public Sub Delete()
            ' Removes this instance from the shared list, with no lookup by name.
            GlbInterfaceSetup.iSetup.fluids.Remove(Me)
            GlbInterfaceSetup.iSetup.Changed()
        End Sub


        Public Shared Function getFluidFromName(ByVal name As String) As GlbFluid.Fluid
            ' Turns spaces into underscores to match the form create_fluid stores.
            name = name.Replace(" ", "_")
            getFluidFromName = CType(GlbUtility.Util.getObjectFromList(name, GlbInterfaceSetup.iSetup.fluids), GlbFluid.Fluid)
        End Function


        ''' <summary>
        ''' Creates a fluid object based on a file in a directory.  Fluid will not go in tree, there should
        ''' just be a reference to it but not on the actual tree
        ''' </summary>
        ''' <param name="name">Name of the fluid</param>
        ''' <param name="fldType">file name (TES or scdap)</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function NewFileFluid(ByVal name As String, ByVal fldType As String) As GlbFluid.Fluid
            ' The fluid is not added to iSetup.fluids and has no rows or units. Only isFile, name
            ' and fluidType are set.
            Dim fld As GlbFluid.Fluid = New GlbFluid.Fluid()
            fld.isFile = True
            fld.name = name
            fld.fluidType = fldType
            Return fld
        End Function


        ''' <summary>
        ''' Returns the name of the fluid
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class


    ''' <summary>
    ''' Adds one node for each *.fluids file directly in folderPath, named after the file without
    ''' its extension. Each non-empty line of that file becomes a child node.
    ''' </summary>
    Public Sub LoadFluidGroups(ByVal folderPath As String, ByVal parentNode As Windows.Forms.TreeNode, ByVal tre As Windows.Forms.TreeView)

        Dim fluidFilters(0) As String, fluidFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim fluidFile As String, fluidFileNoExt As String
        Dim fluidNode As Windows.Forms.TreeNode
        Dim lines As String(), objs As List(Of String)
        Dim objN As String, objI As Integer, objNode As Windows.Forms.TreeNode, objName As String

        fluidFilters(0) = "*.fluids"
        fluidFiles = My.Computer.FileSystem.GetFiles(folderPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, fluidFilters)
        For Each fluidFile In fluidFiles
            fluidFileNoExt = System.IO.Path.GetFileNameWithoutExtension(fluidFile)
            fluidNode = New Windows.Forms.TreeNode(fluidFileNoExt)
            ' A Nothing parentNode puts the group node at the root of tre.
            If parentNode Is Nothing Then
                tre.Nodes.Add(fluidNode)
            Else
                parentNode.Nodes.Add(fluidNode)
            End If

            lines = System.IO.File.ReadAllLines(fluidFile)
            objs = New List(Of String)
            For objI = 0 To lines.Length - 1
                ' Lines that are exactly empty are skipped. Lines holding only spaces are kept.
                If Not lines(objI) = "" Then objs.Add(lines(objI))
            Next objI
            ' Sorts the entries so that children appear sorted, not in file order.
            objs.Sort()
            For objI = 0 To objs.Count - 1
                objN = objs(objI)
                ' Node text is the entry without its folder and extension. The Tag keeps the full
                ' line in double quotes, for example "C:\a\water.fld" with its quotes.
                objName = System.IO.Path.GetFileNameWithoutExtension(objN)
                objNode = New Windows.Forms.TreeNode(objName)
                objNode.Tag = """" & objN & """"
                fluidNode.Nodes.Add(objNode)
            Next objI
        Next fluidFile

    End Sub

    ''' <summary>
    ''' Adds nodes for *.ppf and *.fld files directly in folderPath, then one folder node per
    ''' subfolder, which it fills recursively. parentNode must not be Nothing, because every node is
    ''' added to it. This routine loads *.fluids groups only for subfolders, not for folderPath
    ''' itself.
    ''' </summary>
    Public Sub LoadPartsFromDir(ByVal folderPath As String, ByVal parentNode As Windows.Forms.TreeNode, ByVal tre As Windows.Forms.TreeView)

        Dim objFilters(1) As String
        Dim objFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim objFile As String, objName As String, objNameNoExt As String
        Dim objNode As Windows.Forms.TreeNode
        Dim subFolder As String, folderName As String, folderNode As Windows.Forms.TreeNode
        Dim subFolderLen As Integer
        Dim directories As System.Collections.ObjectModel.ReadOnlyCollection(Of String)


        objFilters(0) = "*.ppf"
        objFilters(1) = "*.fld"
        objFiles = My.Computer.FileSystem.GetFiles(folderPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, objFilters)
        directories = My.Computer.FileSystem.GetDirectories(folderPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly)
        For Each objFile In objFiles
            objNameNoExt = (GlbUtility.Util.getNameFromFileName(objFile, False))
            objNode = New Windows.Forms.TreeNode(objNameNoExt)
            ' The Tag is the name that getNameFromFileName returns with True, wrapped in double
            ' quotes, while the node text uses the False result.
            objName = GlbUtility.Util.getNameFromFileName(objFile, True)
            objNode.Tag = """" & objName & """"
            parentNode.Nodes.Add(objNode)
        Next objFile

        For Each subFolder In directories
            ' Assumes each subfolder path starts with folderPath followed by "\", so the remaining
            ' text is just the folder name.
            subFolderLen = (folderPath & "\").Length
            folderName = subFolder.Remove(0, subFolderLen)
            ' Uses image index 1 for both normal and selected states, which sets folder nodes
            ' apart from file nodes.
            folderNode = New Windows.Forms.TreeNode(folderName, 1, 1)
            parentNode.Nodes.Add(folderNode)

            ' Within each subfolder, fluid groups are added first and files and deeper folders
            ' after them, so group nodes come before the other children.
            LoadFluidGroups(subFolder, folderNode, tre)
            LoadPartsFromDir(subFolder, folderNode, tre)
        Next subFolder

    End Sub

End Module
