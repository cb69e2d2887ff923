' Tags, lookups and registries that build solver input from a model. Parts are registered per
' parent in dictionaries keyed by part key, and getInpIDFromGlobalKey uses them to turn a global
' key into a one-based position in the flow bar, capacitance or EP list. Final table instances are
' grouped by an instance key built from the table's short name and IVstr. GetFinalTableInst
' resolves a table name and part key against those groups through a chain of fallbacks. Flow bar
' values are passed with configured ranges to checkVal.
Imports System.Collections.Generic
Imports System.Linq
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Windows.Forms

Partial Public Module GlbRun
Partial Public Class clsInput
    ''' <summary>
    ''' Single-character delimiter and four-character tags; the tag strings are kept exactly as they
    ''' stand.
    ''' </summary>
    Public Const IDELIM As Char = "$"c
    Public Const ITMPF As String = "TMPF"
    Public Const ITMPS As String = "TMPS"
    Public Const IPRES As String = "PRES"
    Public Const IVELY As String = "VELY"
    Public Const IREYN As String = "REYN"
    Public Const IAXPOS As String = "AXPO"
    Public Const IPRANDLT As String = "PRAN"
    Public Const IFLOW_DEPRECATED As String = "FLOW"
    Public Const IDENSITY As String = "DENS"
    Public Const ICP As String = "SPHP"
    Public Const ICV As String = "SPHV"
    Public Const IKVALUE As String = "COND"
    Public Const IVISCOSITY As String = "VISC"
    Public Const IBETA As String = "BETA"
    Public Const IFLOM As String = "FLOM"
    Public Const IFLOV As String = "FLOV"

	Public Const TBLL As Char = "["c
	Public Const TBLR As Char = "]"c

    Public Function InpTableDefExists_old(ByVal tblName As String) As Boolean
        InpTableDefExists_old = GlbUtility.Util.ObjectExistsInList(tblName, lstTableDefs)
    End Function
    Public Function GetInpTableDef_old(ByVal tblName As String) As inpTableDef
        GetInpTableDef_old = GlbUtility.Util.getObjectFromList(tblName, lstTableDefs)
    End Function
    ''' <summary>
    ''' The name is upper-cased before lookup, so any casing matches as long as dicTableDefs is
    ''' keyed in upper case.
    ''' </summary>
    Public Function InpTableDefExists(ByVal tblName As String) As Boolean
        InpTableDefExists = dicTableDefs.ContainsKey(tblName.ToUpper)
    End Function
    ''' <summary>
    ''' Dictionary.Item throws KeyNotFoundException for an unknown name, so call InpTableDefExists
    ''' first when the name may be missing.
    ''' </summary>
    Public Function GetInpTableDef(ByVal tblName As String) As inpTableDef
        GetInpTableDef = dicTableDefs.Item(tblName.ToUpper)
    End Function

	''' <summary>
	''' Flattens the two-level dictionary (instance key, then part key) into one list, in the
	''' dictionaries' enumeration order.
	''' </summary>
	Public Function getListOfFinalTableInstances() As List(Of inpTableInst)
		Dim lstTblInsts As New List(Of inpTableInst)
		For Each kvp As KeyValuePair(Of String, Dictionary(Of String, inpTableInst)) In dicTableInstances
			Dim dic As Dictionary(Of String, inpTableInst) = kvp.Value
			For Each tblInst As inpTableInst In dic.Values
				lstTblInsts.Add(tblInst)
			Next
		Next
		getListOfFinalTableInstances = lstTblInsts
	End Function

	''' <summary>
	''' Returns 0 for Resistance parts, and also when the part is missing from its list, because
	''' IndexOf gives -1 and -1 + 1 = 0. Any other part type throws.
	''' </summary>
	Public Function getInpIDFromGlobalKey(ByVal glbKey As String) As Integer
		Dim prt As GlbParts.Part = Nothing
		prt = GlbMain.CMod.getPartWGlobalKey(glbKey)
		getInpIDFromGlobalKey = 0
		If prt.pType <> GlbParts.PartTypeEnum.Resistance Then
			Dim iprt As inpPart = getMdlPartFromDictionary(prt)
			If TypeOf iprt Is inpFlowBar Then
				'BASE 1 !!
				getInpIDFromGlobalKey = lstFlowBars.IndexOf(iprt) + 1
			ElseIf TypeOf iprt Is inpCapacitance Then
				getInpIDFromGlobalKey = lstCaps.IndexOf(iprt) + 1
			ElseIf TypeOf iprt Is inpEP Then
				getInpIDFromGlobalKey = lstEPs.IndexOf(iprt) + 1
			Else
				Throw New Exception("Check SetInpSolverVariableOfExp routine to make sure it takes works for type of key < " & iprt.prt.Key & " >")
			End If
		End If
	End Function

	''' <summary>
	''' Converts a Boolean to 1 or 0, or with inverse set to 0 or 1; for example True gives 1, and
	''' True with inverse gives 0.
	''' </summary>
	Private Function bool01(ByVal bln As Boolean, Optional ByVal inverse As Boolean = False) As Byte
		If Not inverse Then
			If bln Then
				bool01 = 1
			Else
				bool01 = 0
			End If
		Else
			If bln Then
				bool01 = 0
			Else
				bool01 = 1
			End If
		End If
	End Function

	''' <summary>
	''' Top-level parts go into dicMdlParts. Sub-parts go into a per-parent dictionary, which is
	''' created the first time that parent is seen. Dictionary.Add throws if the same part key is
	''' registered twice under the same parent.
	''' </summary>
	Public Sub addMdlPartToDictionary(ByVal iprt As inpPart)
		Dim dic As Dictionary(Of Integer, inpPart)
		Dim parentPrt As GlbParts.Part = iprt.prt.parentPart
		If parentPrt Is Nothing Then
			dic = dicMdlParts
		ElseIf Not dicPrtSubParts.ContainsKey(parentPrt) Then
			dic = New Dictionary(Of Integer, inpPart)
			dicPrtSubParts.Add(parentPrt, dic)
		Else
			dic = dicPrtSubParts.Item(parentPrt)
		End If
		dic.Add(iprt.prt.Key, iprt)
	End Sub

	''' <summary>
	''' Uses the same two-level layout as addMdlPartToDictionary and throws if the part or its
	''' parent was never registered; isMdlPartInInpDictionary checks first without throwing.
	''' </summary>
	Public Function getMdlPartFromDictionary(ByVal prt As GlbParts.Part) As inpPart
		If prt.parentPart Is Nothing Then
			Return dicMdlParts.Item(prt.Key)
		End If
		Return dicPrtSubParts.Item(prt.parentPart).Item(prt.Key)
	End Function

	Public Function isMdlPartInInpDictionary(ByVal prt As GlbParts.Part) As Boolean
		If prt.parentPart IsNot Nothing Then
			If dicPrtSubParts.ContainsKey(prt.parentPart) Then
				Dim dic As Dictionary(Of Integer, inpPart) = dicPrtSubParts.Item(prt.parentPart)
				If dic.ContainsKey(prt.Key) Then
					Return True
				End If
			End If
		ElseIf dicMdlParts.ContainsKey(prt.Key) Then
			Return True
		End If
		Return False
	End Function

	Private lastCnx As GlbConnections.Cnx
	Private lastFluidNet As inpFluidNetwork

	''' <summary>
	''' For each flow bar, passes seventeen properties with a display label, the matching min and
	''' max from the application value ranges, and a unit label to checkVal.
	''' </summary>
	Public Sub checkFlowbarValues()
		For Each fb As inpFlowBar In lstFlowBars
			With GlbApplication.appInfo.valueRanges
				checkVal(fb.prt, "Flow Rate", fb.Flow_Rate, .flowRateMin, .flowRateMax, "m^3/s")
				checkVal(fb.prt, "Heat In Fluid", fb.Heat_In_Fluid, .heatInFluidMin, .heatInFluidMax, "Watt")
				checkVal(fb.prt, "Heat In Solid", fb.Heat_In_Solid, .heatInSolidMin, .heatInSolidMax, "Watt")
				checkVal(fb.prt, "Height", fb.Height, .heightMin, .heightMax, "Meter")
				checkVal(fb.prt, "Cross-Sectional Area", fb.Cross_Section_Area, .crossSectionAreaMin, .crossSectionAreaMax, "Meter")
				checkVal(fb.prt, "Length", fb.Length, .lengthMin, .lengthMax, "Meter")
				checkVal(fb.prt, "Loss Coefficient (K)", fb.Loss_Coefficient_K, .lossCoefficientMin, .lossCoefficientMax, "")
				checkVal(fb.prt, "Mass", fb.Mass, .massMin, .massMax, "kg")
				checkVal(fb.prt, "Nusselt", fb.Nusselt, .nusseltMin, .nusseltMax, "")
				checkVal(fb.prt, "Perimeter", fb.Perimeter, .perimeterMin, .perimeterMax, "Meter")
				checkVal(fb.prt, "Pressure Change", fb.Pressure_Change, .pressureChangeMin, .pressureChangeMax, "Pa")
				checkVal(fb.prt, "Roughness", fb.Roughness, .roughnessMin, .roughnessMax, "Meter")
				checkVal(fb.prt, "Solid Area", fb.Solid_Area, .solidAreaMin, .solidAreaMax, "m^2")
				checkVal(fb.prt, "Specific Heat", fb.Specific_Heat, .specificHeatMin, .specificHeatMax, "J/kg-C")
				checkVal(fb.prt, "Temperature Fluid", fb.Temperature_Fluid, .temperatureFluidMin, .temperatureFluidMax, "Celsius")
				checkVal(fb.prt, "Temperature Solid", fb.Temperature_Solid, .temperatureSolidMin, .temperatureSolidMax, "Celsius")
				checkVal(fb.prt, "Thermal Conductivity (k)", fb.Thermal_Conductivity_k, .thermalConductivityMin, .thermalConductivityMax, "W/m-K")
			End With
		Next
	End Sub

	''' <summary>
	''' Lookup order: the table name itself, else the first linked name in dicTableNameLinks that
	''' has instances. Within that group it tries the exact part key, then an instance listing the
	''' key in prtGlbKeys, then the parent key directly, then an instance listing the parent key. If
	''' all of these fail it returns the last instance enumerated. It returns Nothing only when no
	''' group is found or the group is empty.
	''' </summary>
	Public Function GetFinalTableInst(ByVal tblArgSlv As String, ByVal prtKey As String) As inpTableInst
		Dim found As Boolean = False
		Dim tblName As String = tblArgSlv
		If GlbUtility.Util.DicHas(dicTableInstances, tblArgSlv) Then
			found = True
		ElseIf dicTableNameLinks.ContainsKey(tblArgSlv) Then
			Dim lstLinks As List(Of String) = dicTableNameLinks.Item(tblArgSlv)
			For Each lnk As String In lstLinks
				If GlbUtility.Util.DicHas(dicTableInstances, lnk) Then
					tblName = lnk
					found = True
					Exit For
				End If
			Next
		End If
		If GlbUtility.Util.DicHas(dicTableInstances, tblName) Then
			Dim dic As Dictionary(Of String, inpTableInst) = GlbUtility.Util.DicGet(dicTableInstances, tblName)
			If GlbUtility.Util.DicHas(dic, prtKey) Then
				Return GlbUtility.Util.DicGet(dic, prtKey)
			End If
			If dic.Count > 0 Then
				Dim parentKey As String
				Dim lastInst As inpTableInst = Nothing
				' When the key yields an empty parent key, the parent steps are skipped and the
				' last instance is returned.
				parentKey = GlbUtility.Util.GetParentKeyFromKey(prtKey)
				For Each tblInst As inpTableInst In dic.Values
					lastInst = tblInst
					If tblInst.prtGlbKeys.Contains(prtKey) Then
						Return tblInst
					End If
				Next
				If parentKey <> "" Then
					If GlbUtility.Util.DicHas(dic, parentKey) Then
						Return GlbUtility.Util.DicGet(dic, parentKey)
					End If
					For Each tblInst As inpTableInst In dic.Values
						lastInst = tblInst
						If tblInst.prtGlbKeys.Contains(parentKey) Then
							Return tblInst
						End If
					Next
					Return lastInst
				End If
				Return lastInst
			End If
			Return Nothing
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Groups the instance under TBLPRE plus the text after the last '#' plus "[IVstr]"; for
	''' example name "A#B#Pipe" with IVstr "3" gives TBLPRE &amp; "Pipe[3]".
	''' </summary>
	Public Sub AddFinalTableInstToTableInstances(ByVal tblinst As inpTableInst)
		Dim tblName As String = tblinst.tbl.Name
		Dim instKey As String, shortName As String
		Dim nameParts() As String
		Dim dicExisting As Dictionary(Of String, inpTableInst), dicNew As Dictionary(Of String, inpTableInst)
		nameParts = tblName.Split("#"c)
		shortName = nameParts(nameParts.Length - 1)
		instKey = TBLPRE & shortName & "[" & tblinst.IVstr & "]"
		If GlbUtility.Util.DicHas(dicTableInstances, instKey) Then
			dicExisting = GlbUtility.Util.DicGet(dicTableInstances, instKey)
			' A second instance for a part key already in the group is ignored and takes no ID, so
			' IDs only advance on real additions.
			If Not GlbUtility.Util.DicHas(dicExisting, tblinst.prtGlbKey) Then
				IDtblInst += 1
				tblinst.instID = CStr(IDtblInst)
				GlbUtility.Util.DicAdd(dicExisting, tblinst.prtGlbKey, tblinst)
			End If
		Else
			dicNew = New Dictionary(Of String, inpTableInst)
			IDtblInst += 1
			tblinst.instID = CStr(IDtblInst)
			GlbUtility.Util.DicAdd(dicNew, tblinst.prtGlbKey, tblinst)
			GlbUtility.Util.DicAdd(dicTableInstances, instKey, dicNew)
		End If
	End Sub

End Class 'clsInput
End Module
