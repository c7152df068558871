' Exposes the parameter-access members of IL5A_Host on the MDI parent form. Most of them record
' the DLL version and type through setDebugDllVer, then pass their arguments to pluginLLP and
' return its Boolean result and ByRef outputs. A few do more. Values read back go through
' ZeroCorrespondence so that a zero shows without a minus sign, and values written or
' limit-checked first go through ExGlobalNumberToPeriodNumber unless the parameter type is 8.
' PAR_GetALLSelectionNamesByName chains the name, type, details, register and selection lookups
' into one array of items. NumKeyPressCheck and its private helpers judge one keystroke in a
' numeric box and return True when the key must be rejected.
Imports System.Xml.Serialization
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class MDIParent
	Inherits System.Windows.Forms.Form
	Implements L5A_MNG.IL5A_Host

	''' <summary>
	''' Resolves a menu name to its sheet, menu index and counts; the ByRef outputs hold whatever
	''' the plugin writes, and the result is the plugin's.
	''' </summary>
	Public Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetMenuInfoByName
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
	End Function

	''' <summary>
	''' Turns the Boolean cancel_skipcheck into the integer flag the plugin takes: True gives 1 and
	''' False gives 0.
	''' </summary>
	Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean Implements IL5A_Host.PAR_GetParaInfoByScreen
		Dim skipCheck As Integer = 0
		If cancel_skipcheck Then
			skipCheck = 1
		End If
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		' displayLevel is cast to LEVL_PARAMETER with no range check, so any integer reaches the
		' plugin as that enum type.
		Return pluginLLP.PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, CType(displayLevel, IL5A_Host.LEVL_PARAMETER), screenParaIndex, paramIndex, paramName, Attribute, DLLVersion, skipCheck)
	End Function

	''' <summary>
	''' Reverse of PTN_GetMenuInfoByName: sheet and index in, menu name and counts out.
	''' </summary>
	Public Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PTN_GetMenuInfoByIndex
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PTN_GetMenuInfoByIndex(sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
	End Function

	Public Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PTN_GetMenuInfoByName
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PTN_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
	End Function

	''' <summary>
	''' Same flag conversion and enum cast as PAR_GetParaInfoByScreen, sent to the plugin's PTN
	''' lookup instead.
	''' </summary>
	Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean Implements IL5A_Host.PTN_GetParaInfoByScreen
		Dim skipCheck As Integer = 0
		If cancel_skipcheck Then
			skipCheck = 1
		End If
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PTN_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, CType(DispLevel, IL5A_Host.LEVL_PARAMETER), screenParaIndex, paramIndex, paramName, attrbute, DLLVersion, skipCheck)
	End Function

	''' <summary>
	''' Reads a value by parameter number and applies ZeroCorrespondence to it on success.
	''' </summary>
	Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameter
		setDebugDllVer(DLLVersion, dllType)
		' On failure pData is left as the plugin left it, and no zero correction is made.
		If Not pluginLLP.PAR_GetParameter(pno, pData, DLLVersion, dllType) Then
			Return False
		End If
		pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
		Return True
	End Function

	''' <summary>
	''' Resolves pKeyName to a parameter number, then reads by that number. A failure at either step
	''' returns False and skips the zero correction.
	''' </summary>
	Public Function PAR_GetParameter(ByVal pKeyName As String, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameter
		setDebugDllVer(DLLVersion, dllType)
		Dim pno As Integer = 0
		If Not PAR_GetParameterNoByName(pKeyName, pno, DLLVersion, dllType) Then
			Return False
		End If
		If Not pluginLLP.PAR_GetParameter(pno, pData, DLLVersion, dllType) Then
			Return False
		End If
		pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
		Return True
	End Function

	''' <summary>
	''' Reads every attribute of a parameter in one plugin call.
	''' </summary>
	Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterDetails
		setDebugDllVer(DLLVersion, dllType)
		If Not pluginLLP.PAR_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType) Then
			Return False
		End If
		' Only pData is corrected; the sign, name, limits, flags and other outputs come back
		' exactly as the plugin gave them.
		pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
		Return True
	End Function

	''' <summary>
	''' Reformats the value text of any parameter type except 8 and 10 with
	''' ExPeriodNumberToGlobalNumber. A value that is numerically zero loses its minus sign, which
	''' becomes a space, so the string length is kept.
	''' </summary>
	Private Function ZeroCorrespondence(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String
		Dim paraType As Integer
		Dim result As String = pData
		paraType = 0
		' If the type cannot be read, the text is returned unchanged and is not even reformatted.
		If Not PAR_GetType(pno, paraType, DLLVersion, dllType) Then
			Return result
		End If
		If Not (paraType = 8) And Not (paraType = 10) Then
			result = ExPeriodNumberToGlobalNumber(result)
			' Example: text that reformats to "-0.00" is numeric and parses to 0, so it becomes "
			' 0.00", while "-1.5" is left as it is. IsNumeric is tested first, so Double.Parse is
			' never reached with non-numeric text.
			If IsNumeric(result) AndAlso Double.Parse(result.Trim()) = 0 Then
				result = Replace(result, "-", Space(1))
			End If
		End If
		Return result
	End Function

	Public Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterNoByName
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetParameterNoByName(pName, pno, DLLVersion, dllType)
	End Function

	''' <summary>
	''' The plugin reports four flags as integers. Each is turned into a Boolean that is True only
	''' when the flag is 0.
	''' </summary>
	Public Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Boolean, ByRef canRead As Boolean, ByRef canWrite As Boolean, ByRef isFloat As Boolean, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetParaNoByDregNo
		Dim flags(3) As Integer
		Dim result As Boolean = pluginLLP.PAR_GetParaNoByDregNo(DRegNo, pno, flags(0), flags(1), flags(2), flags(3), DLLVersion)
		' Example: flags(2) = 1 from the plugin makes canWrite False, and flags(2) = 0 makes it
		' True.
		isCommVisible = flags(0).Equals(0)
		canRead = flags(1).Equals(0)
		canWrite = flags(2).Equals(0)
		isFloat = flags(3).Equals(0)
		' Here the debug record is made after the plugin call, as it also is in
		' PAR_GetSelectionName and PAR_GetDispSelection.
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return result
	End Function

	''' <summary>
	''' Maps a relay number to its parameter number, read and write flags and bit number, all as raw
	''' integers.
	''' </summary>
	Public Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef CanRead As Integer, ByRef CanWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetParaNoByIRelayNo
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetParaNoByIRelayNo(IRelayNo, pno, CanRead, CanWrite, bitno, DLLVersion)
	End Function

	Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetSelectionName
		Dim result As Boolean = False
		' IsNoLimit chooses the plugin's _NoLimit variant; both variants receive the same
		' arguments.
		If Not IsNoLimit Then
			result = pluginLLP.PAR_GetSelectionName(pno, sno, Item, dispselection, DLLVersion, dllType)
		Else
			result = pluginLLP.PAR_GetSelectionName_NoLimit(pno, sno, Item, dispselection, DLLVersion, dllType)
		End If
		setDebugDllVer(DLLVersion, dllType)
		Return result
	End Function

	''' <summary>
	''' Builds one SelectionItem per selection number of a type 0 or type 9 parameter. It returns
	''' False, with Items set to Nothing, when the name is unknown, the type cannot be read, the
	''' type is neither 0 nor 9, or the details cannot be read.
	''' </summary>
	Public Function PAR_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items As IL5A_Host.SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetALLSelectionNamesByName
		Dim attr, canWriteDreg, flgDbf, flgLadLD, flgLadST, flgMnt, flgPara, flgProfile, flgUpDate, upperSel, itemCount, lowerSel As Integer
		Dim paraName, data, dcuName, keyName As String
		Dim lower As Double
		Dim pno As Integer = 0
		' Text outputs are prefilled with 128 spaces before PAR_GetParameterDetails writes into
		' them.
		Dim sign As String = Space(128)
		paraName = Space(128)
		data = Space(128)
		Dim unit As String = Space(128)
		keyName = Space(128)
		dcuName = Space(128)
		Dim upper As Double = 0
		lower = 0
		upperSel = 0
		lowerSel = 0
		flgUpDate = 0
		flgPara = 0
		flgLadLD = 0
		flgLadST = 0
		flgDbf = 0
		flgMnt = 0
		flgProfile = 0
		canWriteDreg = 0
		attr = 0
		itemCount = 0
		Items = Nothing
		setDebugDllVer(DLLVersion, dllType)
		Dim dispSel As String
		Dim fiducial As Integer
		Dim item As String
		Dim paraType As Integer
		If PAR_GetParameterNoByName(pName, pno, DLLVersion, dllType) Then
			If Not PAR_GetType(pno, paraType, DLLVersion, dllType) Then
				Return False
			End If
			If Not (paraType = 0) And Not (paraType = 9) Then
				Return False
			End If
			If Not PAR_GetParameterDetails(pno, sign, paraName, data, unit, keyName, dcuName, upper, lower, flgUpDate, flgPara, flgLadLD, flgLadST, flgDbf, flgMnt, flgProfile, canWriteDreg, attr, DLLVersion, dllType) Then
				Return False
			End If
			' The parameter's upper and lower limits become the range of selection numbers. CInt
			' rounds halves to the even integer, so a lower limit of 0.5 gives 0.
			upperSel = CInt(upper)
			lowerSel = CInt(lower)
			item = String.Empty
			dispSel = String.Empty
			Dim resource As IL5A_Host.NeptuneResource
			Dim i, sno As Integer
			' With IsNoLimit, the lower bound becomes LowSelection of the first register item
			' whose KeyName equals the key name read from the details. If no item matches, the
			' limit from the details stays.
			If IsNoLimit Then
				resource = GetALLRegister(DLLVersion, dllType)
				For i = 0 To UBound(resource.Items, 1)
					If resource.Items(i).KeyName.Equals(keyName) Then
						lowerSel = resource.Items(i).LowSelection
						Exit For
					End If
				Next
			End If
			' The fiducial is read only for type 0, and its result is ignored. If that call fails
			' it stays 0, and it becomes the Low that GetDispSelection subtracts from sno.
			fiducial = 0
			If paraType = 0 Then
				PAR_GetSelectionFiducial(pno, fiducial, DLLVersion, dllType)
			End If
			' Example: lower 1 and upper 3 with every lookup succeeding gives three items with
			' Value 1, 2 and 3. A sno whose lookup fails is skipped, so the Values can have gaps.
			For sno = lowerSel To upperSel
				If paraType = 0 Then
					If PAR_GetSelectionName(pno, sno, item, dispSel, DLLVersion, IsNoLimit, dllType) Then
						' The array grows by one element per accepted selection, so itemCount
						' stays equal to the array length after each append.
						ReDim Preserve Items(itemCount)
						Items(itemCount).Item = item
						Items(itemCount).Value = sno
						Items(itemCount).DispItem = GetDispSelection(dispSel, sno, fiducial)
						itemCount = itemCount + 1
					End If
				ElseIf paraType = 9 AndAlso PAR_GetDispSelection(pno, sno, lowerSel, dispSel, DLLVersion) Then
					ReDim Preserve Items(itemCount)
					Items(itemCount).Item = sno.ToString()
					Items(itemCount).Value = sno
					Items(itemCount).DispItem = dispSel
					itemCount = itemCount + 1
				End If
			Next
			' True is returned even when no selection was accepted, and in that case Items stays
			' Nothing.
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Picks one part of an "@"-separated list by its offset sno - Low, strips apostrophes and
	''' turns a lone "-" into an empty string. A negative offset, an offset past the last part, or
	''' empty input gives an empty string.
	''' </summary>
	Private Function GetDispSelection(ByVal dispselection As String, ByVal sno As Integer, ByVal Low As Integer) As String
		Dim index As Integer
		Dim result As String = String.Empty
		Dim text As String = dispselection
		' Example: "'A'@'-'@'C'" with Low 1 gives "C" for sno 3 and "" for sno 2, because that
		' part is "-". It also gives "" for sno 0 (offset -1) and for sno 4 (offset 3 with only
		' three parts).
		index = sno - Low
		If index < 0 Then
			Return result
		End If
		If Not String.IsNullOrEmpty(text) Then
			Dim parts As String() = Split(text, "@")
			If parts.Length > index Then
				result = parts(index).Replace("'", String.Empty)
				If result.Equals("-") Then
					result = String.Empty
				End If
			End If
		End If
		Return result
	End Function

	Public Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetSize
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetSize(pno, paraSize, DLLVersion)
	End Function

	Public Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetType
		' The debug record gets DLLType.None whatever dllType is passed, while the plugin receives
		' the caller's dllType.
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetType(pno, paraType, DLLVersion, dllType)
	End Function

	Public Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetUnitReal
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetUnitReal(pno, pUnit, DLLVersion)
	End Function

	''' <summary>
	''' Asks the plugin whether the text is within limits, after converting it with
	''' ExGlobalNumberToPeriodNumber unless the type is 8.
	''' </summary>
	Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_IsNotLimitPara
		setDebugDllVer(DLLVersion, dllType)
		Dim paraType As Integer
		Dim data As String = pData
		paraType = 0
		' The lookup's result is not checked. If it fails, paraType stays 0 and the text is still
		' converted.
		PAR_GetType(pno, paraType, DLLVersion, dllType)
		If paraType <> 8 Then
			data = ExGlobalNumberToPeriodNumber(pData)
		End If
		Return pluginLLP.PAR_IsNotLimitPara(pno, data, DLLVersion, dllType)
	End Function

	Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal Attribute As Integer, ByVal DisplayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_IsNotSkipPara
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_IsNotSkipPara(pno, Attribute, DisplayLevel, DLLVersion)
	End Function

	''' <summary>
	''' Chooses which plugin overload to call from the model and type fields. Between zero and three
	''' extra option fields are appended after the common MS code fields.
	''' </summary>
	Public Function PAR_IsValidityMSCode(ByVal MSCode As IL5A_Host.TS_PARA_MSCODE, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_IsValidityMSCode
		Dim result As Boolean
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Dim options As Integer() = Nothing
		Select Case MSCode.sys_msmodel
			Case 10
				ReDim options(0)
				options(0) = MSCode.sys_cp
			Case 0, 1
				' For models 0 and 1, sys_mdl is added only when CompareVersion on DLLVersion and
				' the literal gives a positive result; otherwise the overload without options is
				' used.
				If LL50ACommon.CompareVersion(DLLVersion, "R1.02.03") > 0 Then
					ReDim options(0)
					options(0) = MSCode.sys_mdl
				End If
			Case 2, 3
				Select Case MSCode.sys_type1
					' Example: sys_msmodel 2 with sys_type1 6 sends sys_remote_ai, sys_al and
					' sys_pt as three extra arguments.
					Case 6
						ReDim options(2)
						options(0) = MSCode.sys_remote_ai
						options(1) = MSCode.sys_al
						options(2) = MSCode.sys_pt
					Case 5
						ReDim options(0)
						options(0) = MSCode.sys_mdl
					Case Else
						' For models 2 and 3 with any sys_type1 other than 5 and 6, sys_rsp and
						' sys_mdl are added only when the version comparison is positive.
						If LL50ACommon.CompareVersion(DLLVersion, "R1.03.01") > 0 Then
							ReDim options(1)
							options(0) = MSCode.sys_rsp
							options(1) = MSCode.sys_mdl
						End If
				End Select
		End Select
		' No options, which includes every model value not listed above, selects the overload
		' without extra arguments.
		If IsNothing(options) Then
			Return pluginLLP.PAR_IsValidityMSCode(MSCode.sys_mstype, MSCode.sys_msmodel, MSCode.sys_type1, MSCode.sys_type2, MSCode.sys_type3, MSCode.sys_guide, MSCode.sys_fixed, MSCode.sys_output1, MSCode.sys_output2, MSCode.sys_ret, MSCode.sys_rspdi, MSCode.sys_lps, MSCode.sys_hba, MSCode.sys_e1, MSCode.sys_e2, MSCode.sys_e3, MSCode.sys_e4, MSCode.sys_pwr, MSCode.sys_prog, MSCode.sys_treat, MSCode.sys_toku, DLLVersion)
		End If
		Select Case options.Length
			Case 1
				Return pluginLLP.PAR_IsValidityMSCode(MSCode.sys_mstype, MSCode.sys_msmodel, MSCode.sys_type1, MSCode.sys_type2, MSCode.sys_type3, MSCode.sys_guide, MSCode.sys_fixed, MSCode.sys_output1, MSCode.sys_output2, MSCode.sys_ret, MSCode.sys_rspdi, MSCode.sys_lps, MSCode.sys_hba, MSCode.sys_e1, MSCode.sys_e2, MSCode.sys_e3, MSCode.sys_e4, MSCode.sys_pwr, MSCode.sys_prog, MSCode.sys_treat, MSCode.sys_toku, options(0), DLLVersion)
			Case 2
				Return pluginLLP.PAR_IsValidityMSCode(MSCode.sys_mstype, MSCode.sys_msmodel, MSCode.sys_type1, MSCode.sys_type2, MSCode.sys_type3, MSCode.sys_guide, MSCode.sys_fixed, MSCode.sys_output1, MSCode.sys_output2, MSCode.sys_ret, MSCode.sys_rspdi, MSCode.sys_lps, MSCode.sys_hba, MSCode.sys_e1, MSCode.sys_e2, MSCode.sys_e3, MSCode.sys_e4, MSCode.sys_pwr, MSCode.sys_prog, MSCode.sys_treat, MSCode.sys_toku, options(0), options(1), DLLVersion)
			Case 3
				Return pluginLLP.PAR_IsValidityMSCode(MSCode.sys_mstype, MSCode.sys_msmodel, MSCode.sys_type1, MSCode.sys_type2, MSCode.sys_type3, MSCode.sys_guide, MSCode.sys_fixed, MSCode.sys_output1, MSCode.sys_output2, MSCode.sys_ret, MSCode.sys_rspdi, MSCode.sys_lps, MSCode.sys_hba, MSCode.sys_e1, MSCode.sys_e2, MSCode.sys_e3, MSCode.sys_e4, MSCode.sys_pwr, MSCode.sys_prog, MSCode.sys_treat, MSCode.sys_toku, options(0), options(1), options(2), DLLVersion)
			' Any other length returns result, which is never assigned and so is False.
			Case Else
				Return result
		End Select
	End Function

	''' <summary>
	''' Passes the initialize request to the plugin with the caller's version and DLL type.
	''' </summary>
	Public Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_SetInitializeDLL
		setDebugDllVer(DLLVersion, DLLType)
		Return pluginLLP.PAR_SetInitializeDLL(DLLVersion, DLLType)
	End Function

	''' <summary>
	''' Writes a parameter value, converting the text with ExGlobalNumberToPeriodNumber unless the
	''' type is 8.
	''' </summary>
	Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_SetParameter
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Dim paraType As Integer
		Dim data As String = pData
		paraType = 0
		' The type is read with DLLType.None and its result is unchecked, so a failed lookup
		' leaves paraType 0 and the text is converted.
		PAR_GetType(pno, paraType, DLLVersion, IL5A_Host.DLLType.None)
		If paraType <> 8 Then
			data = ExGlobalNumberToPeriodNumber(pData)
		End If
		Return pluginLLP.PAR_SetParameter(pno, data, DLLVersion)
	End Function

	''' <summary>
	''' Returns the first and last parameter numbers the plugin reports for limit handling.
	''' </summary>
	Public Function PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetLimitParaNo
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetLimitParaNo(StartParaNo, EndParaNo, DLLVersion)
	End Function

	''' <summary>
	''' Like PAR_GetParameterNoByName, but looks the parameter number up by its sign text.
	''' </summary>
	Public Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterNoBySign
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetParameterNoBySign(pSign, pno, DLLVersion, dllType)
	End Function

	Public Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetDp
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetDp(pno, dpType, DLLVersion, dllType)
	End Function

	''' <summary>
	''' Gets the D register range. A parameter held in one register gives DRegFrom = DRegTo.
	''' </summary>
	Public Function PAR_DRegNo(ByVal pno As Integer, ByRef DRegFrom As Integer, ByRef DRegTo As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_DRegNo(pno, DRegFrom, DRegTo, DLLVersion, dllType)
	End Function

	''' <summary>
	''' Reads the parameter's area through the plugin; unlike most members here, it does not
	''' implement an IL5A_Host member.
	''' </summary>
	Public Function PAR_GetArea(ByVal pno As Integer, ByRef area As IL5A_Host.TE_PARA_AREA, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetArea(pno, area, DLLVersion, dllType)
	End Function

	Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetDPReal(pno, pDP, DLLVersion, dllType)
	End Function

	''' <summary>
	''' Limits come back as Doubles exactly as the plugin gives them, without the zero correction
	''' applied to values.
	''' </summary>
	Public Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetLimitValue
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetLimitValue(pno, pUpper, pLower, DLLVersion, dllType)
	End Function

	''' <summary>
	''' Gets the initial value. initValue and length are left as they were when the plugin does not
	''' know pno.
	''' </summary>
	Public Sub PAR_GetInitValue(ByVal pno As Integer, ByRef initValue As String, ByRef length As Integer, Optional ByVal DLLVersion As String = "") Implements IL5A_Host.PAR_GetInitValue
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		pluginLLP.PAR_GetInitValue(pno, initValue, length, DLLVersion)
	End Sub

	''' <summary>
	''' Fills the parameter number, register, DP type and source array for a DP index; the plugin
	''' decides the size of src.
	''' </summary>
	Public Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByRef src As Integer(), Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDpSourceInfo
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetDpSourceInfo(dpIndex, pno, DRegNo, dpType, src, DLLVersion)
	End Function

	Public Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetResorceInfo
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetResorceInfo(ResorceType, resIndex, ResorceValue, DLLVersion, dllType)
	End Function

	Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetIRelayNo
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetIRelayNo(pno, IRelayNo, DLLVersion)
	End Function

	''' <summary>
	''' Works out a DP value from a DP type and a source array, such as one filled by
	''' PAR_GetDpSourceInfo.
	''' </summary>
	Public Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDpRealWithSource
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return pluginLLP.PAR_GetDpRealWithSource(dpType, src, dp, DLLVersion)
	End Function

	''' <summary>
	''' Reads the whole display-selection text for pno and narrows it to one part through
	''' GetDispSelection. Empty text from the plugin returns False, and an offset outside the list
	''' still returns True with an empty part.
	''' </summary>
	Public Function PAR_GetDispSelection(ByVal pno As Integer, ByVal Index As Integer, ByVal Low As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDispSelection
		Dim result As Boolean
		result = False
		If pluginLLP.PAR_GetDispSelection(pno, dispselection, DLLVersion) Then
			If String.IsNullOrEmpty(dispselection) Then
				Return False
			End If
			' The part is picked by Index counted from Low, so Index Low + 2 gives the third part.
			dispselection = GetDispSelection(dispselection, Index, Low)
			result = True
		End If
		setDebugDllVer(DLLVersion, IL5A_Host.DLLType.None)
		Return result
	End Function

	''' <summary>
	''' The fiducial read here is the base that PAR_GetALLSelectionNamesByName passes as Low to
	''' GetDispSelection for type 0.
	''' </summary>
	Public Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetSelectionFiducial
		setDebugDllVer(DLLVersion, dllType)
		Return pluginLLP.PAR_GetSelectionFiducial(pno, selectionfiducial, DLLVersion, dllType)
	End Function

	Public Function GetSchema() As System.Xml.Schema.XmlSchema
		Return Nothing
	End Function

	Public Sub ReadXml(ByVal reader As System.Xml.XmlReader)
	End Sub

	Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
	End Sub

	''' <summary>
	''' Returns True when the key must be rejected. It first builds the text that lies outside the
	''' selection, then sends 8 to InvalidBackSpace, 45 to MinusCheck, the first character of the
	''' culture's decimal separator to NumberDecimalSeparatorCheck, and any other key to
	''' OthersCheck.
	''' </summary>
	Public Function NumKeyPressCheck(ByVal KeyAscii As Integer, ByVal nInputType As IL5A_Host.InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean Implements IL5A_Host.NumKeyPressCheck
		Dim invalid As Boolean = False
		Dim selEnd As Long
		Dim notSelText As String = ""
		Dim decimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
		' When the trimmed text starts with "-" and there is only a caret at position 0, the whole
		' text is treated as selected and notSelText becomes empty. For "-12" and a signed type, a
		' minus key is then accepted by MinusCheck.
		If Trim(sControlText) <> "" AndAlso sControlText.Trim()(0) = "-"c And lControlSelStart = 0 And lControlSelLength = 0 Then
			lControlSelLength = sControlText.Length
		End If
		selEnd = lControlSelStart + lControlSelLength
		' Example: "12.5" with selection start 1 and length 2 gives selEnd 3, and the kept
		' characters at positions 0 and 3 form "15".
		For i As Integer = 0 To Len(sControlText) - 1
			If i < lControlSelStart Or selEnd <= i Then
				notSelText &= Mid(sControlText, i + 1, 1)
			End If
		Next
		If KeyAscii = 8 Then
			invalid = InvalidBackSpace(nInputType)
		ElseIf KeyAscii = 45 Then
			invalid = MinusCheck(nInputType, lControlSelStart, notSelText)
		ElseIf KeyAscii = Asc(decimalSeparator) Then
			invalid = NumberDecimalSeparatorCheck(nInputType, sControlText, lControlSelStart, notSelText, specialValue)
		Else
			invalid = OthersCheck(KeyAscii, lControlSelStart, notSelText, lControlSelLength, nIntegerLength, nDecimalLength, specialValue)
		End If
		Return invalid
	End Function

	''' <summary>
	''' Backspace is accepted only for SignedReal, UnsignedReal, SignedInteger and UnsignedInteger;
	''' every other InputType value, including the Fixed ones, rejects it.
	''' </summary>
	Private Function InvalidBackSpace(ByVal InputType As IL5A_Host.InputType) As Boolean
		Dim invalid As Boolean = False
		Select Case InputType
			Case IL5A_Host.InputType.SignedReal, IL5A_Host.InputType.UnsignedReal, IL5A_Host.InputType.SignedInteger, IL5A_Host.InputType.UnsignedInteger
				invalid = False
			Case Else
				invalid = True
		End Select
		Return invalid
	End Function

	''' <summary>
	''' Rejects the minus for the four unsigned types. For other types it is accepted only at
	''' position 0, and only when the unselected text holds no minus yet.
	''' </summary>
	Private Function MinusCheck(ByVal InputType As IL5A_Host.InputType, ByVal lControlSelStart As Long, ByVal sNotSelsText As String) As Boolean
		Select Case InputType
			Case IL5A_Host.InputType.UnsignedReal, IL5A_Host.InputType.UnsignedRealFixed, IL5A_Host.InputType.UnsignedInteger, IL5A_Host.InputType.UnsignedIntegerFixed
				Return True
			Case Else
				If lControlSelStart <> 0 Then
					Return True
				End If
				If InStr(sNotSelsText, "-") <> 0 Then
					Return True
				End If
				Return False
		End Select
	End Function

	''' <summary>
	''' Rejects the decimal separator in five cases: time formats with a comma separator, types from
	''' SignedInteger upward, a caret at position 0, a caret right after a leading minus, and text
	''' that already keeps a separator outside the selection.
	''' </summary>
	Private Function NumberDecimalSeparatorCheck(ByVal InputType As IL5A_Host.InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal sNotSelsText As String, Optional ByVal specialValue As Integer = 0) As Boolean
		Dim decimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
		Dim isTime As Boolean = IsTimeFormat(specialValue)
		If isTime And decimalSeparator.Equals(",") Then
			Return True
		End If
		' SignedInteger and any enum value numerically above it reject the separator, so this
		' depends on the order of InputType's members.
		If InputType >= IL5A_Host.InputType.SignedInteger Then
			Return True
		End If
		If lControlSelStart = 0 Then
			Return True
		End If
		' Example: in "-3" a caret at 1 is rejected, while a caret at 2 is accepted for a real
		' type because "-3" holds no separator yet.
		If sControlText(0) = "-"c And lControlSelStart = 1 Then
			Return True
		End If
		If InStr(sNotSelsText, decimalSeparator) <> 0 Then
			Return True
		End If
		Return False
	End Function

End Class
