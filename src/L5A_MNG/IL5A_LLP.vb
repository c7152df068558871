Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract LLP (parameter table loader). The host's PAR_*/PTN_* members forward to
    ''' the members of the same name here; DLLVersion selects the table version and dllType the
    ''' series (-1: the current default or temporary type).
    ''' </summary>
    Public Interface IL5A_LLP

#Region "Enum"
        ''' <summary>
        ''' カスタムパラメータDLL取込みエラー種別 (the number is the one of the message
        ''' DLLIMPORT_ERROR_n)
        ''' </summary>
        Enum DLLImportErrType
            '識別エラー
            IDENTIFICATIONERROR = 1
            'バージョン競合
            VERSIONCONFLICT = 2
            '取込み拒否
            IMPORTREFUSAL = 3
            'グループ番号重複
            DUPLICATIONGROUPNO = 4
            'DLL数超過
            OVER_DLLCOUNT = 5
        End Enum
#End Region

#Region "Property"
        ''' <summary>プラグイン情報</summary>
        ReadOnly Property PluginInfo() As PluginInformation
        ''' <summary>シリーズとDLL名の対応</summary>
        Property DLLNameSeriesList() As IL5A_Host.ModelDLLReference
        ''' <summary>カスタムパラメータDLLの取込み可否</summary>
        Property EnabledImportParameter() As Boolean
        ''' <summary>既定のDLLタイプ (-1: なし)</summary>
        Property DefaultDLLType() As IL5A_Host.DLLType
        ''' <summary>一時的なDLLタイプ (-1: なし)</summary>
        Property TmpDLLType() As IL5A_Host.DLLType
#End Region

#Region "Method (DLL)"
        ''' <summary>
        ''' Both the argument and the result are values of the same DLLType enum. Among the DLL
        ''' members, this is the only one that returns a DLLType. GetDLLFileBySeries through
        ''' PAR_SetInitializeDLL take a DLLType as input instead.
        ''' </summary>
        Function GetDLLType(ByVal x_dllType As IL5A_Host.DLLType) As IL5A_Host.DLLType
        ''' <summary>
        ''' A series maps to a String array, so one series can name several files. An empty array is
        ''' a possible result that callers have to handle.
        ''' </summary>
        Function GetDLLFileBySeries(ByVal dllType As IL5A_Host.DLLType) As String()
        ''' <summary>
        ''' enabledCustom is passed on each call alongside dllType, so the same version can be
        ''' checked with the switch set and with it cleared.
        ''' </summary>
        Function ExistPARA_VER(ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As Boolean
        ''' <summary>
        ''' The String result has the same type as the DLLVersion argument of the PAR_ and PTN_
        ''' members, so it can be handed to them directly.
        ''' </summary>
        Function GetLatestPARA_VER(ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As String
        ''' <summary>
        ''' Takes the same enabledCustom switch as ExistPARA_VER and GetLatestPARA_VER. Their
        ''' answers are only comparable when all three are called with matching values.
        ''' </summary>
        Function NPTPAR_LIST(ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As String()
        ''' <summary>
        ''' Unlike PAR_SetInitializeDLL, this is a Sub with no result. The caller gets no status
        ''' back, and a failure can only show up as an exception.
        ''' </summary>
        Sub PAR_SetLanguageID(ByVal langID As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType)
        ''' <summary>
        ''' The parameter is named DLLType like the enum. That is allowed because the type is
        ''' written qualified as IL5A_Host.DLLType.
        ''' </summary>
        Function PAR_SetInitializeDLL(ByVal DLLVersion As String, ByVal DLLType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Imports the custom parameter DLLs named in dllFiles; files refused are added to
        ''' err1List or err2List with the reason.
        ''' </summary>
        Sub ImportCustomParameterDLL(ByVal dllFiles As List(Of String), ByVal err1List As List(Of ErrorImportDLL), ByVal err2List As List(Of ErrorImportDLL))
#End Region

#Region "Method (PAR)"
        ''' <summary>
        ''' The menu name goes in by value, and six values come back through ByRef arguments. As
        ''' with every ByRef output here, the argument must be a writable variable or property for
        ''' the value to reach the caller. sheetNo, menuIndex and groupNum have the types
        ''' PAR_GetParaInfoByScreen takes as inputs, so they can be passed straight on. No dllType
        ''' is taken, so only DLLVersion picks the table.
        ''' </summary>
        Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' screenParaIndex is read together with sheetNo, menuIndex and groupNum; paramIndex,
        ''' paramName and Attribute come back. skipCheck is an Integer, not a Boolean. Attribute
        ''' fits PAR_IsNotSkipPara, but displayLevel is an LEVL_PARAMETER while that method takes an
        ''' Integer, so passing it on needs a conversion under Option Strict On.
        ''' </summary>
        Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, ByVal DLLVersion As String, ByVal skipCheck As Integer) As Boolean
        ''' <summary>
        ''' The value comes back as text in pData, the form PAR_SetParameter and PAR_IsNotLimitPara
        ''' take. A value read here can therefore be checked or written without conversion.
        ''' </summary>
        Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Returns seventeen values in one call. pData, pUnit, pUpper and pLower share names and
        ''' types with the outputs of PAR_GetParameter, PAR_GetUnitReal and PAR_GetLimitValue. Every
        ''' flag is an Integer rather than a Boolean.
        ''' </summary>
        Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' The lookup runs from a name back to the number that PAR_GetParameterDetails reports as
        ''' pName. The number arrives in pno, separate from the Boolean result.
        ''' </summary>
        Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Same shape as PAR_GetParameterNoByName, but keyed on the sign string that
        ''' PAR_GetParameterDetails returns as pSign.
        ''' </summary>
        Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' The four flags are 0 when true: communication visible, readable, writable, float.
        ''' </summary>
        Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef canRead As Integer, ByRef canWrite As Integer, ByRef isFloat As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' The reverse of PAR_GetIRelayNo: a relay number goes in, and pno comes out with bitno,
        ''' CanRead and CanWrite, all Integers. Unlike the D register lookup, it has no float or
        ''' visibility flag.
        ''' </summary>
        Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef CanRead As Integer, ByRef CanWrite As Integer, ByRef bitno As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' sno picks one selection of parameter pno. Both Item and dispselection come back;
        ''' dispselection for pno is also available from PAR_GetDispSelection.
        ''' </summary>
        Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Takes and returns exactly what PAR_GetSelectionName does, so a caller can switch between
        ''' the two without changing its arguments.
        ''' </summary>
        Function PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Like PAR_GetUnitReal and PAR_SetParameter, this takes no dllType, so only DLLVersion
        ''' selects the table.
        ''' </summary>
        Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' paraType is a plain Integer rather than an enum, so its values are not named anywhere in
        ''' this interface.
        ''' </summary>
        Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' The PTN_ form of this call adds a_ptnno and a_segno but likewise takes no dllType.
        ''' </summary>
        Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' The value to judge is given in pData, so a candidate can be checked before
        ''' PAR_SetParameter is called with it.
        ''' </summary>
        Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Attribute and DisplayLevel are both plain Integers here. Attribute matches the output of
        ''' PAR_GetParaInfoByScreen.
        ''' </summary>
        Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal Attribute As Integer, ByVal DisplayLevel As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' The write counterpart of PAR_GetParameter. It has no dllType argument, so this call
        ''' cannot choose the series when writing.
        ''' </summary>
        Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Takes no parameter number and no dllType. Both ends of the range come back through ByRef
        ''' arguments.
        ''' </summary>
        Function PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Gives dp as a TE_PARA_DP value, whereas PAR_GetDPReal gives an Integer.
        ''' PAR_GetDpRealWithSource turns a TE_PARA_DP plus source data into that Integer form.
        ''' </summary>
        Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' Dレジスタ範囲 (first and last register of the parameter)
        ''' </summary>
        Function PAR_DRegNo(ByVal pno As Integer, ByRef DRegFrom As Integer, ByRef DRegTo As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' area comes back as a TE_PARA_AREA value, chosen by the same DLLVersion and dllType pair
        ''' as the other PAR_ getters.
        ''' </summary>
        Function PAR_GetArea(ByVal pno As Integer, ByRef area As IL5A_Host.TE_PARA_AREA, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' The limits come back as Doubles, the same types as pUpper and pLower in
        ''' PAR_GetParameterDetails.
        ''' </summary>
        Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' 初期値 (the value as text and its length)
        ''' </summary>
        Function PAR_GetInitValue(ByVal pno As Integer, ByRef initValue As String, ByRef length As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Indexed by dpIndex rather than by pno: pno and DRegNo are outputs here. src is an
        ''' Integer array passed ByRef, so the implementation may replace the caller's array, not
        ''' only fill it. The dpType and src it yields are the inputs PAR_GetDpRealWithSource takes.
        ''' </summary>
        Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByRef src As Integer(), ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' src is passed ByVal, but an array is a reference, so the implementation can still change
        ''' its elements. Only dp is written back through ByRef.
        ''' </summary>
        Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' ResorceType and resIndex are plain Integers, and the value comes back as a String.
        ''' </summary>
        Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' The reverse of PAR_GetParaNoByIRelayNo, and like it takes no dllType.
        ''' </summary>
        Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Returns the same kind of text as the dispselection output of PAR_GetSelectionName, but
        ''' for pno alone, without a selection number.
        ''' </summary>
        Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' The result is an Integer. Unlike PAR_GetDispSelection, this call is given the series.
        ''' </summary>
        Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        ''' <summary>
        ''' MSコードの妥当性. The overloads differ in the number of model-dependent options
        ''' (none to three) given after sys_toku.
        ''' </summary>
        Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Adds option1 after sys_toku to the twenty scalar inputs and the sys_toku array of the
        ''' first form. None of the four overloads takes a dllType.
        ''' </summary>
        Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Overload resolution picks this form only when exactly two option Integers are given
        ''' between sys_toku and DLLVersion.
        ''' </summary>
        Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal option2 As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' The longest form. DLLVersion is last in all four overloads, so a caller adding options
        ''' inserts them before it.
        ''' </summary>
        Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal option2 As Integer, ByVal option3 As Integer, ByVal DLLVersion As String) As Boolean
#End Region

#Region "Method (PTN)"
        ''' <summary>
        ''' The reverse of PTN_GetMenuInfoByName: sheetNo and menuIndex go in, and menuName comes
        ''' back with paramNum, groupNum, paramNo and dispAtr.
        ''' </summary>
        Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Unlike PAR_GetMenuInfoByName, menuName is ByRef here, so the implementation may
        ''' overwrite the caller's string. Pass a copy if the original must be kept.
        ''' </summary>
        Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean
        ''' <summary>
        ''' Same arguments as PAR_GetParaInfoByScreen. The attribute output is spelled attrbute
        ''' here, which matters only to callers using named arguments.
        ''' </summary>
        Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, ByVal DLLVersion As String, ByVal skipCheck As Integer) As Boolean
        ''' <summary>
        ''' Takes the PAR_GetParameter arguments plus a_ptnno and a_segno, appended after dllType.
        ''' </summary>
        Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ''' <summary>
        ''' Same seventeen outputs as PAR_GetParameterDetails, with a_ptnno and a_segno appended
        ''' after dllType.
        ''' </summary>
        Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ''' <summary>
        ''' Gives dp as an Integer, like PAR_GetDPReal. No PTN_ member returns a TE_PARA_DP.
        ''' </summary>
        Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, ByVal DLLVersion As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ''' <summary>
        ''' The limits come back as Doubles, matching pUpper and pLower in PTN_GetParameterDetails.
        ''' </summary>
        Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ''' <summary>
        ''' Like PAR_IsNotLimitPara, the value to judge is given in pData, here together with
        ''' a_ptnno and a_segno.
        ''' </summary>
        Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ''' <summary>
        ''' The only member that takes a_inc, placed before a_ptnno and a_segno. Like
        ''' PAR_SetParameter, it has no dllType.
        ''' </summary>
        Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal a_inc As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
#End Region

#Region "Structure"
        ''' <summary>
        ''' プラグイン情報
        ''' </summary>
        Structure PluginInformation
            'プラグイン名
            Public Name As String
            'バージョン
            Public Version As Version
            '説明
            Public Description As String
        End Structure
#End Region

#Region "Class"
        ''' <summary>
        ''' カスタムパラメータDLL取込みエラー: the file and the reason it was refused.
        ''' </summary>
        Class ErrorImportDLL
            'DLLファイルパス
            Public Property Path() As String
            'エラー種別
            Public Property ErrorType() As DLLImportErrType
        End Class
#End Region

    End Interface

End Namespace
