Public Module GlbMaterial

   <Serializable()> Public Class Material

      Public Name As String = "" ' name must be unique (cannot use a name that is already in use)                         REQ'D 
      Public TempDataSW As Byte = 0 ' either 0 or 1 - if 1, then data depends upon temperature
      Public TempDepProps As List(Of clsTempDepProp) = New List(Of clsTempDepProp) ' Temp dependent properties CP 
      Public Rho As Double = 0.0R ' density (no units - it must be unit independent - must be lbm/ft^3 or kg/ (m^3) ! REQ'D 
      <Xml.Serialization.XmlIgnore()> Public fileName As String ' full pathname for the material XML file 
      ''' <summary>
      ''' The unit objects are not serialized, so only this name goes to the XML file. The getter
      ''' prefers the live unit's name. After loading, the setter stores the name alone and unitRho
      ''' stays Nothing until something assigns it.
      ''' </summary>
      Public Property unitRhoName() As String
         Get
            If unitRho Is Nothing Then
               Return unitRhoName_
            Else
               Return unitRho.name
            End If
         End Get
         Set(ByVal value As String)
            unitRhoName_ = value
         End Set
      End Property
      Private unitRhoName_ As String ' name of the unit used for this material for density
      <Xml.Serialization.XmlIgnore()> Public unitRho As Unit ' units of density 

      Public Property unitCpName() As String
         Get
            If unitCp Is Nothing Then
               Return unitCpName_
            Else
               Return unitCp.name
            End If
         End Get
         Set(ByVal value As String)
            unitCpName_ = value
         End Set
      End Property
      Private unitCpName_ As String ' name of the specific heat unit used
      <Xml.Serialization.XmlIgnore()> Public unitCp As Unit ' units of specific heat
      Public Property unitKName() As String
         Get
            If unitK Is Nothing Then
               Return unitKName_
            Else
               Return unitK.name
            End If
         End Get
         Set(ByVal value As String)
            unitKName_ = value
         End Set
      End Property
      Private unitKName_ As String ' name of the heat conductivity unit used
      <Xml.Serialization.XmlIgnore()> Public unitK As Unit ' units of heat conductivity
      Public Property unitTempName() As String
         Get
            If unitTemp Is Nothing Then
               Return unitTempName_
            Else
               Return unitTemp.name
            End If
         End Get
         Set(ByVal value As String)
            unitTempName_ = value
         End Set
      End Property
      Private unitTempName_ As String ' name of the temperature unit used
      <Xml.Serialization.XmlIgnore()> Public unitTemp As Unit ' unit of temperature 
      Public Comment As String = "" ' optional comment about material - can use to specify something unique about a material

      ''' <summary>
      ''' Writes every public field and read/write property to XML. fileName and the four unit
      ''' objects are excluded, so a loaded material has neither until they are assigned again.
      ''' </summary>
      Public Sub SaveToFile(ByVal filename As String)

         Util.DoCmd("Saving Material...", False)

         Dim x As New Xml.Serialization.XmlSerializer(GetType(Material))
         Dim tw As New System.IO.StreamWriter(filename)
         x.Serialize(tw, Me)
         tw.Close()

         Util.DoCmd("Material Saved", False)
      End Sub

      Public Sub New()

      End Sub

      ''' <summary>
      ''' Copies rows into new clsTempDepProp objects, so source and copy share no rows. The
      ''' existing list instance is kept and cleared. Units and fileName are not copied.
      ''' </summary>
      Private Sub Copy(ByVal mat As Material)
         Me.Name = mat.Name
         Me.TempDataSW = mat.TempDataSW
         Me.TempDepProps.Clear()
         Dim j As Integer
         For j = 0 To mat.TempDepProps.Count - 1
            Dim tmpDepProp As New clsTempDepProp
            tmpDepProp.Temp = mat.TempDepProps(j).Temp
            tmpDepProp.Cp = mat.TempDepProps(j).Cp
            tmpDepProp.K = mat.TempDepProps(j).K
            Me.TempDepProps.Add(tmpDepProp)
         Next
         Me.Rho = mat.Rho
         Me.Comment = mat.Comment
      End Sub

      ''' <summary>
      ''' Same as Copy but assigns a fresh list, so any other holder of the old list keeps its rows.
      ''' </summary>
      Public Sub CopyConstruct(ByVal mat As Material)
         Me.Name = mat.Name
         Me.TempDataSW = mat.TempDataSW
         Me.TempDepProps = New List(Of clsTempDepProp)
         Dim j As Integer
         For j = 0 To mat.TempDepProps.Count - 1
            Dim tmpDepProp As New clsTempDepProp
            tmpDepProp.Temp = mat.TempDepProps(j).Temp
            tmpDepProp.Cp = mat.TempDepProps(j).Cp
            tmpDepProp.K = mat.TempDepProps(j).K
            Me.TempDepProps.Add(tmpDepProp)
         Next
         Me.Rho = mat.Rho
         Me.Comment = mat.Comment
      End Sub

      ''' <summary>
      ''' Returns 0 on success, including for the reserved name "fluid", which changes nothing.
      ''' Returns 1 when a constant-property value fails validation. Other bad input throws.
      ''' </summary>
      Public Function create_material(ByVal name As String, ByVal SWTmpStr As String, ByVal rhoStr As String, ByVal comment As String, ByVal TDPstr As String, ByVal untRho As Unit, ByVal untCp As Unit, ByVal untK As Unit, ByVal untTemp As Unit, Optional ByVal DontAddToList As Boolean = False) As Byte
         ' This class needs to be used by runner and interface -
         ' MUST BE CAREFUL - it uses unit dependent values here.
         ' This will be fixed when we convert from I-P units to SI units for the quantities dealt with in the code.
         ' If DontAddToList, the material will not be added to the list of defined materials (used for creating variable value materials)

         If name.ToLower = "fluid" Then Return 0

         Dim j As Integer ' for interation
         Dim TempDataSW As Byte = 0 ' either 0 or 1 - if 1, then data depends upon temperature 
         Dim Rho As Double = 0.0 ' density (no units - it must be unit independent - must be lbm/ft^3 or kg/ (m^3) 
         Dim Msg As String = "Invalid parameter value " ' base message
         ' Also the file path the material is saved to, so the name must be usable as a file name.
         Dim MatName As String = GetMaterialsPath() & name & ".matl"

         Dim TDPs(,) As String
         Dim datastr As String
         Dim TDP() As String

         ' Name checks run only for listed materials. The duplicate check ignores case, matching
         ' the "fluid" test.
         If DontAddToList = False Then
            If IO.File.Exists(MatName) Then Throw New Exception("Material with this name already exists.")
            ' check for invalid characters in the name
            For Each c As Char In IO.Path.GetInvalidFileNameChars()
               If name.Contains(c) Then
                  Throw New Exception("Name must not contain invalid file name characters")
               End If
            Next

            'make sure no solids have the same name
            For j = 0 To iSetup.materials.Count - 1
               If iSetup.materials(j).Name.ToLower = name.ToLower Then
                  Throw New ArgumentException("Name already used")
               End If
            Next
         End If
         ' Any value other than 1 is treated as constant properties. Non-numeric text throws.
         TempDataSW = CByte(SWTmpStr)
         If rhoStr <> "" Then
            Rho = CDbl(rhoStr)
         End If
         ' TDPstr must be non-empty, one bracketed "Temp Cp K" triple per row. Example: "[20 0.9
         ' 200][100 0.95 210]" drops the last "]", splits into "[20 0.9 200" and "[100 0.95 210",
         ' then drops each leading "[". Fewer than three space-separated values in a row throws.
         datastr = TDPstr.Remove(TDPstr.Length - 1)
         TDP = datastr.Split("]")
         ReDim TDPs(TDP.Length - 1, 2)
         For j = 0 To TDP.Length - 1
            TDP(j) = TDP(j).Remove(0, 1)
            Dim vals() As String = TDP(j).Split(" ")
            TDPs(j, 0) = vals(0)
            TDPs(j, 1) = vals(1)
            TDPs(j, 2) = vals(2)
         Next

         ' Name, switch and Rho are assigned before validation, so a later return of 1 leaves them
         ' already changed.
         Me.Name = name
         If TempDataSW = 1 Then
            'there are temperature dependent properties
            Me.TempDataSW = 1
            Me.Rho = Rho
            Me.TempDepProps.Clear()
            Dim i As Integer
            ' Rows are not validated here; a bad value throws from the conversion instead of
            ' returning 1.
            For i = 0 To TDP.Length - 1
               Dim tmpDepProp As New clsTempDepProp
               tmpDepProp.Temp = CSng(TDPs(i, 0))
               tmpDepProp.Cp = TDPs(i, 1)
               tmpDepProp.K = TDPs(i, 2)
               Me.TempDepProps.Add(tmpDepProp)
            Next
         Else
            'no temperature dependent properties
            Me.TempDataSW = 0
            Me.Rho = Rho

            Dim tmpDepProp As New clsTempDepProp

            'validate
            If Not Util.IsNumber(TDPs(0, 0)) Then
               MsgBox(Msg & "TDPs(0,0)")
               Return 1 'error
            End If
            If Not Util.IsNumber(TDPs(0, 1)) Then
               MsgBox(Msg & "Cp")
               Return 1 'error
            End If
            If Not Util.IsNumber(TDPs(0, 2)) Then
               MsgBox(Msg & "TDPs(0,2)")
               Return 1 'error
            End If

            ' Only the first row is used for constant properties; any further rows are ignored.
            tmpDepProp.Temp = Util.ConvertStringToSingle(TDPs(0, 0))
            If TDPs(0, 1) <> "" Then
               tmpDepProp.Cp = Util.ConvertStringToDouble(TDPs(0, 1))
            End If
            tmpDepProp.K = Util.ConvertStringToDouble(TDPs(0, 2))
            Me.TempDepProps.Add(tmpDepProp)
         End If

         'add units
         Me.unitRho = untRho
         Me.unitCp = untCp
         Me.unitK = untK
         Me.unitTemp = untTemp
         Me.Comment = comment

         'save
         If Not DontAddToList Then
            iSetup.materials.Add(Me)
            Me.fileName = MatName
            SaveToFile(MatName)
         End If

         Return 0 'good
      End Function

      ''' <summary>
      ''' Keeps the name and overwrites the file at fileName, which must be set. A deserialized
      ''' material needs it assigned first.
      ''' </summary>
      Public Function Modify(ByVal SWTmpStr As String, ByVal rhoStr As String, ByVal comment As String, ByVal TDPstr As String, ByVal untRho As Unit, ByVal untCp As Unit, ByVal untK As Unit, ByVal untTemp As Unit) As Byte

         If Me.Name.ToLower = "fluid" Then Return 0

         ' This class needs to be used by runner and interface -
         ' MUST BE CAREFUL - it uses unit dependent values here.
         ' This will be fixed when we convert from I-P units to SI units for the quantities dealt with in the code.
         Dim j As Integer ' for interation
         Dim TempDataSW As Byte = 0 ' either 0 or 1 - if 1, then data depends upon temperature 
         Dim Rho As Double = 0.0 ' density (no units - it must be unit independent - must be lbm/ft^3 or kg/ (m^3) 
         Dim Msg As String = "Invalid parameter value " ' base message
         Dim MatName As String = Me.fileName

         Dim TDPs(,) As String
         Dim datastr As String
         Dim TDP() As String
         TempDataSW = CByte(SWTmpStr)
         If rhoStr <> "" Then
            Rho = CDbl(rhoStr)
         End If
         datastr = TDPstr.Remove(TDPstr.Length - 1)
         TDP = datastr.Split("]")
         ReDim TDPs(TDP.Length - 1, 2)
         For j = 0 To TDP.Length - 1
            TDP(j) = TDP(j).Remove(0, 1)
            Dim vals() As String = TDP(j).Split(" ")
            TDPs(j, 0) = vals(0)
            TDPs(j, 1) = vals(1)
            TDPs(j, 2) = vals(2)
         Next

         Me.Name = Me.Name ' even though this is set, we're not allowing renaming at this time - cuz it messes up variations / tables 
         If TempDataSW = 1 Then
            'there are temperature dependent properties
            Me.TempDataSW = 1
            Me.Rho = Rho
            Me.TempDepProps.Clear()
            Dim i As Integer
            For i = 0 To TDP.Length - 1
               Dim tmpDepProp As New clsTempDepProp
               tmpDepProp.Temp = CSng(TDPs(i, 0))
               tmpDepProp.Cp = TDPs(i, 1)
               tmpDepProp.K = TDPs(i, 2)
               Me.TempDepProps.Add(tmpDepProp)
            Next
         Else
            'no temperature dependent properties
            Me.TempDataSW = 0
            Me.Rho = Rho

            Dim tmpDepProp As New clsTempDepProp

            'validate
            If Not Util.IsNumber(TDPs(0, 0)) Then
               MsgBox(Msg & "TDPs(0,0)")
               Return 1 'error
            End If
            If Not Util.IsNumber(TDPs(0, 1)) Then
               MsgBox(Msg & "Cp")
               Return 1 'error
            End If
            If Not Util.IsNumber(TDPs(0, 2)) Then
               MsgBox(Msg & "TDPs(0,2)")
               Return 1 'error
            End If

            tmpDepProp.Temp = Util.ConvertStringToSingle(TDPs(0, 0))
            If TDPs(0, 1) <> "" Then
               tmpDepProp.Cp = Util.ConvertStringToDouble(TDPs(0, 1))
            End If
            tmpDepProp.K = Util.ConvertStringToDouble(TDPs(0, 2))
            ' Cleared only after validation passes, so a failed edit keeps the old rows.
            Me.TempDepProps.Clear()
            Me.TempDepProps.Add(tmpDepProp)
         End If

         'add units
         Me.unitRho = untRho
         Me.unitCp = untCp
         Me.unitK = untK
         Me.unitTemp = untTemp
         Me.Comment = comment

         SaveToFile(MatName)

         Return 0 'good
      End Function

      ''' <summary>
      ''' Example: material "Steel", type "cp" gives table "Steel_cp", returned as "T#Steel_cp["
      ''' &amp; ivExpression &amp; "]".
      ''' </summary>
      Public Function GetOrCreateTableName(ByVal type As String, ByRef lstTbls As List(Of Table)) As String  ' type = cp or kt
         'pss the material, and type of value.
         'this function will do one of two things.
         '   return a constant value, if the material does not vary with temperature
         '   create a new table (and add it to the list of tables) and return the name of the new table
         'returns a string with the table name, in the form:  T#<tablename>[tableive] (if table)   or   <value> if fixed value (if not table)

         Dim tableName As String = Me.Name
         tableName = tableName & "_" & type.ToLower
         Dim tbl As Table
         Dim s, r As String
         ' Tables are looked up by name only, so an existing table is returned unchanged even if
         ' the rows changed since it was built.
         If Util.ObjectExistsInList(tableName, lstTbls) Then
            'must already be created
            tbl = Util.getObjectFromList(tableName, lstTbls)
            s = "[" & tbl.ivExpression & "]"
            Return "T#" & tableName & s
         End If


         Select Case type.ToLower

            Case "cp" 'specific heat
               ' Exactly one row means constant, regardless of TempDataSW. CStr formats with the
               ' current culture.
               If Me.TempDepProps.Count = 1 Then
                  'fixed Cp, no table 
                  Return CStr(Me.TempDepProps(0).Cp)
               Else
                  'table it
                  Dim t As New Table
                  Dim lstTmpProps As New List(Of TableProp)
                  Dim tp As clsTempDepProp
                  For Each tp In Me.TempDepProps
                     Dim tmpProp As New TableProp
                     tmpProp.iv1 = tp.Temp
                     tmpProp.value = CStr(tp.Cp)
                     lstTmpProps.Add(tmpProp)
                  Next
                  t.create_add_table(tableName, "TMPS$#ME$0.5$", lstTmpProps, "False", lstTbls, "Material")
                  t.category = "material.cp"
                  s = "[" & t.ivExpression & "]"
                  Return "T#" & tableName & s
               End If

            Case "k" 'thermal conductivity
               If Me.TempDepProps.Count = 1 Then
                  'fixed K, no table 
                  Return CStr(Me.TempDepProps(0).K)
               Else
                  'table it
                  Dim t As New Table
                  Dim lstTmpProps As New List(Of TableProp)
                  Dim tp As clsTempDepProp
                  For Each tp In Me.TempDepProps
                     Dim tmpProp As New TableProp
                     tmpProp.iv1 = tp.Temp
                     tmpProp.value = CStr(tp.K)
                     lstTmpProps.Add(tmpProp)
                  Next
                  t.create_add_table(tableName, "TMPS$#ME$0.5$", lstTmpProps, "False", lstTbls, "Material")
                  t.category = "material.k"
                  r = "[" & t.ivExpression & "]"
                  Return "T#" & tableName & r
               End If

            Case "rho" 'density
               ' Density is never tabled.
               Return CStr(Me.Rho)

         End Select
         'should never get here (unless problem)
         Return tableName
      End Function

      Public Overrides Function ToString() As String
         Return Name
      End Function

      ''' <summary>
      ''' One row of the property table. Constant materials hold exactly one row.
      ''' </summary>
      <Serializable()> Public Class clsTempDepProp
         Public Temp As Single
         Public Cp As Double
         Public K As Double
      End Class

   End Class


End Module
