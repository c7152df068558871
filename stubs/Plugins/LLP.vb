' Stand-in of the LLP plug-in (parameter table loader). It answers every PAR_*/PTN_* question of
' the program from ParameterTable.csv beside this DLL; it is not the real parameter DLL.

Imports System.Globalization

''' <summary>
''' パラメータテーブル (stand-in). One table row per key serves every DLL type and PARA_VER; values
''' set through PAR_SetParameter and PTN_SetParameter are kept per PARA_VER and read back.
''' </summary>
Public Class LLP
    Implements IL5A_LLP

    ' メニュー（レジスタ領域）のDレジスタ数
    Private Const AREA_SIZE As Integer = 100
    ' 通信設定パラメータの領域 (属性 bit0)
    Private Const COMM_AREA_FIRST As Integer = 501
    Private Const COMM_AREA_LAST As Integer = 1000
    ' 読込み専用の領域 (状態, バージョン)
    Private Const STATUS_AREA_LAST As Integer = 100
    Private Const VERSION_AREA_FIRST As Integer = 1101
    Private Const VERSION_AREA_LAST As Integer = 1200
    ' パターン領域
    Private Const PATTERN_AREA_FIRST As Integer = 8001
    Private Const PATTERN_AREA_LAST As Integer = 8200
    ' セグメントの窓 (運転情報はセグメント番号1に保持)
    Private Const SEGMENT_AREA_FIRST As Integer = 8101
    Private Const SEGMENT_AREA_LAST As Integer = 8180
    ' パターンの使用セグメント数
    Private Const KEY_USE_SEG As String = "PNO_PTN_USE_SEG_D"
    Private Const MENU_PREFIX As String = "PNO_MENU_"
    Private Const DP_END As Integer = &HFFFF

    Private _table As ParameterTable
    Private _dllNameSeriesList As IL5A_Host.ModelDLLReference
    Private _enabledImportParameter As Boolean
    Private _defaultDLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    Private _tmpDLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    Private _languageID As Integer
    ' PARA_VER → (pno → data)
    Private _values As New Dictionary(Of String, Dictionary(Of Integer, String))
    ' PARA_VER|ptn|seg → (pno → data)
    Private _ptnValues As New Dictionary(Of String, Dictionary(Of Integer, String))
    ' DLLType|PARA_VER taken into use by PAR_SetInitializeDLL
    Private _inUse As New List(Of String)

    ''' <summary>
    ''' A plain menu: the rows of one register area (DReg in blocks of 100).
    ''' </summary>
    Private Class Menu
        Public Name As String
        Public Rows As New List(Of ParameterTable.Row)
    End Class
    Private _menus As List(Of Menu)
    ' レジスタ領域のメニューの数 (その後ろは MENU 行の画面)
    Private _areaCount As Integer

    Sub New()
        _table = ParameterTable.LoadBesideAssembly()
        _menus = BuildMenus()
    End Sub

#Region "Property"
    Public ReadOnly Property PluginInfo() As IL5A_LLP.PluginInformation Implements IL5A_LLP.PluginInfo
        Get
            Dim info As New IL5A_LLP.PluginInformation()
            info.Name = "LLP (stand-in)"
            info.Version = GetType(LLP).Assembly.GetName().Version
            info.Description = "Parameter table stand-in: " & ParameterTable.FILE_NAME
            Return info
        End Get
    End Property

    Public Property DLLNameSeriesList() As IL5A_Host.ModelDLLReference Implements IL5A_LLP.DLLNameSeriesList
        Get
            Return _dllNameSeriesList
        End Get
        Set(ByVal value As IL5A_Host.ModelDLLReference)
            _dllNameSeriesList = value
        End Set
    End Property

    Public Property EnabledImportParameter() As Boolean Implements IL5A_LLP.EnabledImportParameter
        Get
            Return _enabledImportParameter
        End Get
        Set(ByVal value As Boolean)
            _enabledImportParameter = value
        End Set
    End Property

    Public Property DefaultDLLType() As IL5A_Host.DLLType Implements IL5A_LLP.DefaultDLLType
        Get
            Return _defaultDLLType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _defaultDLLType = value
        End Set
    End Property

    Public Property TmpDLLType() As IL5A_Host.DLLType Implements IL5A_LLP.TmpDLLType
        Get
            Return _tmpDLLType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _tmpDLLType = value
        End Set
    End Property
#End Region

#Region "Method (DLL)"
    ''' <summary>
    ''' -1: the temporary type, else the default type, else the configuration type of the table.
    ''' </summary>
    Public Function GetDLLType(ByVal x_dllType As IL5A_Host.DLLType) As IL5A_Host.DLLType Implements IL5A_LLP.GetDLLType
        If x_dllType <> IL5A_Host.DLLType.None Then
            Return x_dllType
        End If
        If _tmpDLLType <> IL5A_Host.DLLType.None Then
            Return _tmpDLLType
        End If
        If _defaultDLLType <> IL5A_Host.DLLType.None Then
            Return _defaultDLLType
        End If
        For Each v As ParameterTable.VersionLine In _table.Versions
            If v.DLLType = CInt(IL5A_Host.DLLType.CFG) Then
                Return IL5A_Host.DLLType.CFG
            End If
        Next
        If _table.Versions.Count > 0 Then
            Return CType(_table.Versions(0).DLLType, IL5A_Host.DLLType)
        End If
        Return IL5A_Host.DLLType.None
    End Function

    ''' <summary>
    ''' The DLL names the series list gives for the type, when the table has a version of it.
    ''' </summary>
    Public Function GetDLLFileBySeries(ByVal dllType As IL5A_Host.DLLType) As String() Implements IL5A_LLP.GetDLLFileBySeries
        Dim result As New List(Of String)
        Dim type As IL5A_Host.DLLType = GetDLLType(dllType)
        If VersionsOf(type).Count = 0 Then
            Return result.ToArray()
        End If
        If Not IsNothing(_dllNameSeriesList) AndAlso Not IsNothing(_dllNameSeriesList.DLLNameSeries) Then
            For Each item As IL5A_Host.ModelDLLReference.DLLNameSeriesItem In _dllNameSeriesList.DLLNameSeries
                If item.Series = CInt(type) AndAlso Not String.IsNullOrEmpty(item.DLLName) Then
                    result.Add(item.DLLName & ".dll")
                End If
            Next
        End If
        Return result.ToArray()
    End Function

    Public Function ExistPARA_VER(ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As Boolean Implements IL5A_LLP.ExistPARA_VER
        If String.IsNullOrEmpty(DLLVersion) Then Return False
        Return VersionsOf(GetDLLType(dllType)).Contains(DLLVersion.Trim())
    End Function

    ''' <summary>
    ''' The highest PARA_VER of the type ("" when the table has none).
    ''' </summary>
    Public Function GetLatestPARA_VER(ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As String Implements IL5A_LLP.GetLatestPARA_VER
        Dim list As List(Of String) = VersionsOf(GetDLLType(dllType))
        If list.Count = 0 Then
            Return String.Empty
        End If
        Return list(list.Count - 1)
    End Function

    Public Function NPTPAR_LIST(ByVal dllType As IL5A_Host.DLLType, ByVal enabledCustom As Boolean) As String() Implements IL5A_LLP.NPTPAR_LIST
        Return VersionsOf(GetDLLType(dllType)).ToArray()
    End Function

    Public Sub PAR_SetLanguageID(ByVal langID As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) Implements IL5A_LLP.PAR_SetLanguageID
        _languageID = langID
    End Sub

    ''' <summary>
    ''' The first call for a type and version (GetALLRegister, once its registers are read) takes the DLL
    ''' into use with the values already set; every later call (closing the data, aborting the wizard)
    ''' returns the values of the version to the initial values of the table.
    ''' </summary>
    Public Function PAR_SetInitializeDLL(ByVal DLLVersion As String, ByVal DLLType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_SetInitializeDLL
        Dim ver As String = ResolveVersion(DLLVersion, DLLType)
        Dim useKey As String = GetDLLType(DLLType).ToString() & "|" & ver
        If Not _inUse.Contains(useKey) Then
            _inUse.Add(useKey)
            Return ExistPARA_VER(ver, DLLType, True)
        End If
        If _values.ContainsKey(ver) Then
            _values.Remove(ver)
        End If
        For Each key As String In _ptnValues.Keys.ToList()
            If key.StartsWith(ver & "|") Then
                _ptnValues.Remove(key)
            End If
        Next
        Return ExistPARA_VER(ver, DLLType, True)
    End Function

    ''' <summary>
    ''' The stand-in reads its parameters from its table only: each DLL handed in is reported as
    ''' not identified as a parameter DLL.
    ''' </summary>
    Public Sub ImportCustomParameterDLL(ByVal dllFiles As List(Of String), ByVal err1List As List(Of IL5A_LLP.ErrorImportDLL), ByVal err2List As List(Of IL5A_LLP.ErrorImportDLL)) Implements IL5A_LLP.ImportCustomParameterDLL
        For Each file As String In dllFiles
            Dim err As New IL5A_LLP.ErrorImportDLL()
            err.Path = file
            err.ErrorType = IL5A_LLP.DLLImportErrType.IDENTIFICATIONERROR
            err1List.Add(err)
        Next
    End Sub
#End Region

#Region "Method (PAR)"
    Public Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetMenuInfoByName
        Dim index As Integer = IndexOfMenu(menuName)
        If index < 0 Then Return False
        Dim m As Menu = _menus(index)
        sheetNo = 1
        menuIndex = index
        paramNum = m.Rows.Count
        groupNum = 1
        paramNo = m.Rows(0).PNo
        dispAtr = AttributeOf(m.Rows(0))
        Return True
    End Function

    ''' <summary>
    ''' The screenParaIndex-th (from 1) parameter of the menu shown at the display level (all of
    ''' them when skipCheck is 1).
    ''' </summary>
    Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, ByVal DLLVersion As String, ByVal skipCheck As Integer) As Boolean Implements IL5A_LLP.PAR_GetParaInfoByScreen
        If menuIndex < 0 OrElse menuIndex >= _menus.Count OrElse groupNum <> 1 Then Return False
        Dim count As Integer = 0
        For Each r As ParameterTable.Row In _menus(menuIndex).Rows
            If skipCheck = 0 AndAlso r.Level > CInt(displayLevel) Then Continue For
            count += 1
            If count = screenParaIndex Then
                paramIndex = r.PNo
                paramName = r.Key
                Attribute = AttributeOf(r)
                Return True
            End If
        Next
        Return False
    End Function

    Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetParameter
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        pData = GetValue(ResolveVersion(DLLVersion, dllType), r)
        Return True
    End Function

    Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetParameterDetails
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        pSign = r.Sign
        pName = r.Sign
        pData = GetValue(ResolveVersion(DLLVersion, dllType), r)
        pUnit = r.Unit
        pKeyName = r.Key
        pDCUName = r.Sign
        pUpper = r.Upper
        pLower = r.Lower
        Dim writable As Boolean = IsWritable(r)
        Dim inPattern As Boolean = IsPatternArea(r)
        Flg_UpDate = IIf(writable, 1, 0)
        Flg_Para = IIf(inPattern OrElse r.DReg <= STATUS_AREA_LAST, 0, 1)
        Flg_LadLD = IIf(inPattern, 0, 1)
        Flg_LadST = IIf(inPattern, 0, 1)
        Flg_dbf = 0
        Flg_Mnt = 1
        Flg_Profile = 0
        CanWriteDreg = IIf(writable, 0, 1)
        pAttr = AttributeOf(r)
        Return True
    End Function

    Public Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetParameterNoByName
        Dim r As ParameterTable.Row = _table.FindByKey(pName)
        If IsNothing(r) Then Return False
        pno = r.PNo
        Return True
    End Function

    Public Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetParameterNoBySign
        Dim r As ParameterTable.Row = _table.FindBySign(pSign)
        If IsNothing(r) Then Return False
        pno = r.PNo
        Return True
    End Function

    Public Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef canRead As Integer, ByRef canWrite As Integer, ByRef isFloat As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetParaNoByDregNo
        Dim r As ParameterTable.Row = _table.FindByDReg(DRegNo)
        If IsNothing(r) Then Return False
        pno = r.PNo
        isCommVisible = 0
        canRead = 0
        canWrite = IIf(IsWritable(r), 0, 1)
        isFloat = IIf(r.IsFloat, 0, 1)
        Return True
    End Function

    ''' <summary>
    ''' The table has no internal relays.
    ''' </summary>
    Public Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef CanRead As Integer, ByRef CanWrite As Integer, ByRef bitno As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetParaNoByIRelayNo
        Return False
    End Function

    ''' <summary>
    ''' Item is the name of selection sno; dispselection lists every name in value order as
    ''' 'name'@'name'... (from the fiducial, the lowest value).
    ''' </summary>
    Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetSelectionName
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) OrElse Not r.HasSelection Then Return False
        Dim index As Integer = r.SelectionValues.IndexOf(sno)
        If index < 0 Then Return False
        Item = r.SelectionNames(index)
        dispselection = SelectionList(r)
        Return True
    End Function

    Public Function PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetSelectionName_NoLimit
        Return PAR_GetSelectionName(pno, sno, Item, dispselection, DLLVersion, dllType)
    End Function

    ''' <summary>
    ''' Characters for text (two per register), registers for other types.
    ''' </summary>
    Public Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetSize
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        If r.IsString Then
            paraSize = r.Size * 2
        Else
            paraSize = r.Size
        End If
        Return True
    End Function

    ''' <summary>
    ''' The type of the table; a row with selection items is the selection type (TE_PARA_DEC0),
    ''' which is what the program treats as a selection.
    ''' </summary>
    Public Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetType
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        If r.HasSelection Then
            paraType = CInt(IL5A_Host.TE_PARA_TYPE.TE_PARA_DEC0)
        Else
            paraType = r.TypeValue()
        End If
        Return True
    End Function

    Public Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetUnitReal
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        pUnit = r.Unit
        Return True
    End Function

    ''' <summary>
    ''' True when the data is inside the limits: text no longer than Upper characters, a number
    ''' between Lower and Upper, a selection one of the items.
    ''' </summary>
    Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_IsNotLimitPara
        Return IsInLimit(_table.FindByNo(pno), pData)
    End Function

    Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal Attribute As Integer, ByVal DisplayLevel As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_IsNotSkipPara
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        Return r.Level <= DisplayLevel
    End Function

    Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_SetParameter
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        Dim ver As String = ResolveVersion(DLLVersion, IL5A_Host.DLLType.None)
        If Not _values.ContainsKey(ver) Then
            _values(ver) = New Dictionary(Of Integer, String)
        End If
        _values(ver)(pno) = CStr(IIf(IsNothing(pData), String.Empty, pData))
        Return True
    End Function

    Public Function PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetLimitParaNo
        If _table.Rows.Count = 0 Then Return False
        StartParaNo = _table.Rows.Min(Function(r) r.PNo)
        EndParaNo = _table.Rows.Max(Function(r) r.PNo)
        Return True
    End Function

    ''' <summary>
    ''' The decimal places of the table are fixed: the DP type is the number of places.
    ''' </summary>
    Public Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetDp
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        dpType = CType(r.DP, IL5A_Host.TE_PARA_DP)
        Return True
    End Function

    ''' <summary>
    ''' The DP table: one entry per row with decimal places, in table order; an entry has no
    ''' source parameter (src holds only the end mark).
    ''' </summary>
    Public Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByRef src As Integer(), ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetDpSourceInfo
        Dim rows As List(Of ParameterTable.Row) = _table.Rows.Where(Function(x) x.DP > 0).ToList()
        If dpIndex < 0 OrElse dpIndex >= rows.Count Then Return False
        pno = rows(dpIndex).PNo
        DRegNo = rows(dpIndex).DReg
        dpType = CType(rows(dpIndex).DP, IL5A_Host.TE_PARA_DP)
        src = New Integer() {DP_END}
        Return True
    End Function

    Public Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetDpRealWithSource
        If CInt(dpType) < 0 Then Return False
        dp = CInt(dpType)
        Return True
    End Function

    ''' <summary>
    ''' Type 0: the register resources (one line per row, then one per register area menu), in the
    ''' layout of NeptuneResource.Add. Type 1: the register map (one line per register area).
    ''' </summary>
    Public Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetResorceInfo
        If resIndex < 0 Then Return False
        Select Case ResorceType
            Case 0
                If resIndex < _table.Rows.Count Then
                    ResorceValue = ResourceLine(resIndex, _table.Rows(resIndex))
                    Return True
                End If
                Dim menuIndex As Integer = resIndex - _table.Rows.Count
                If menuIndex < _areaCount Then
                    ResorceValue = String.Join("|", New String() {resIndex.ToString(), _menus(menuIndex).Name, _menus(menuIndex).Name.Substring(MENU_PREFIX.Length), _
                                                                   _menus(menuIndex).Name.Substring(MENU_PREFIX.Length), "-1", "0", "-1", "0", "0", "0", "0", "0", "0", "0", "0", "0", "0", "0"})
                    Return True
                End If
                Return False
            Case 1
                If resIndex < _areaCount Then
                    Dim m As Menu = _menus(resIndex)
                    ' The map ranges count from 1 (the program looks up address - 1).
                    Dim first As Integer = m.Rows.Min(Function(r) r.DReg) + 1
                    Dim last As Integer = m.Rows.Max(Function(r) r.DReg + Math.Max(r.Size, 1) - 1) + 1
                    Dim area As String = m.Name.Substring(MENU_PREFIX.Length)
                    ResorceValue = String.Join("|", New String() {first.ToString(), last.ToString(), "1", "D Register", area, _
                                                                   "D" & (first - 1).ToString() & "-D" & (last - 1).ToString(), "0", "0"})
                    Return True
                End If
                Return False
        End Select
        Return False
    End Function

    Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetIRelayNo
        Return False
    End Function

    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetDispSelection
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) OrElse Not r.HasSelection Then Return False
        dispselection = SelectionList(r)
        Return True
    End Function

    Public Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetSelectionFiducial
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) OrElse Not r.HasSelection Then Return False
        selectionfiducial = r.SelectionValues.Min()
        Return True
    End Function

    Public Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        Return IsValidityMSCode(New Integer() {sys_mstype, sys_msmodel, sys_type1, sys_type2, sys_type3, sys_guide, sys_fixed, sys_output1, sys_output2, sys_ret, sys_rspdi, sys_lps, sys_hba, sys_e1, sys_e2, sys_e3, sys_e4, sys_pwr, sys_prog, sys_treat}, New Integer() {})
    End Function

    Public Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        Return IsValidityMSCode(New Integer() {sys_mstype, sys_msmodel, sys_type1, sys_type2, sys_type3, sys_guide, sys_fixed, sys_output1, sys_output2, sys_ret, sys_rspdi, sys_lps, sys_hba, sys_e1, sys_e2, sys_e3, sys_e4, sys_pwr, sys_prog, sys_treat}, New Integer() {option1})
    End Function

    Public Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal option2 As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        Return IsValidityMSCode(New Integer() {sys_mstype, sys_msmodel, sys_type1, sys_type2, sys_type3, sys_guide, sys_fixed, sys_output1, sys_output2, sys_ret, sys_rspdi, sys_lps, sys_hba, sys_e1, sys_e2, sys_e3, sys_e4, sys_pwr, sys_prog, sys_treat}, New Integer() {option1, option2})
    End Function

    Public Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_prog As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal option1 As Integer, ByVal option2 As Integer, ByVal option3 As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        Return IsValidityMSCode(New Integer() {sys_mstype, sys_msmodel, sys_type1, sys_type2, sys_type3, sys_guide, sys_fixed, sys_output1, sys_output2, sys_ret, sys_rspdi, sys_lps, sys_hba, sys_e1, sys_e2, sys_e3, sys_e4, sys_pwr, sys_prog, sys_treat}, New Integer() {option1, option2, option3})
    End Function
#End Region

#Region "Method (PAR, by register)"
    ''' <summary>
    ''' Dレジスタ範囲: DReg .. DReg+Size-1.
    ''' </summary>
    Public Function PAR_DRegNo(ByVal pno As Integer, ByRef DRegFrom As Integer, ByRef DRegTo As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_DRegNo
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        DRegFrom = r.DReg
        DRegTo = r.DReg + Math.Max(r.Size, 1) - 1
        Return True
    End Function

    ''' <summary>
    ''' The pattern and segment windows are the pattern data area; the rest is the parameter area (0).
    ''' </summary>
    Public Function PAR_GetArea(ByVal pno As Integer, ByRef area As IL5A_Host.TE_PARA_AREA, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetArea
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        If IsPatternArea(r) Then
            area = IL5A_Host.TE_PARA_AREA.PTN_AREA_DATA
        Else
            area = CType(0, IL5A_Host.TE_PARA_AREA)
        End If
        Return True
    End Function

    Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetDPReal
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        pDP = r.DP
        Return True
    End Function

    Public Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_LLP.PAR_GetLimitValue
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        pUpper = r.Upper
        pLower = r.Lower
        Return True
    End Function

    ''' <summary>
    ''' 初期値: the Init of the table and its length (characters for text, registers otherwise).
    ''' False, with both left unchanged, for an unknown number.
    ''' </summary>
    Public Function PAR_GetInitValue(ByVal pno As Integer, ByRef initValue As String, ByRef length As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_GetInitValue
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        initValue = r.InitialData()
        Return PAR_GetSize(pno, length, DLLVersion)
    End Function
#End Region

#Region "Method (PTN)"
    Public Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PTN_GetMenuInfoByIndex
        If menuIndex < 0 OrElse menuIndex >= _menus.Count Then Return False
        menuName = _menus(menuIndex).Name
        Dim sheet As Integer
        Return PAR_GetMenuInfoByName(menuName, sheet, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    Public Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PTN_GetMenuInfoByName
        Return PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, ByVal DLLVersion As String, ByVal skipCheck As Integer) As Boolean Implements IL5A_LLP.PTN_GetParaInfoByScreen
        Return PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, displayLevel, screenParaIndex, paramIndex, paramName, attrbute, DLLVersion, skipCheck)
    End Function

    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetParameter
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        Dim key As String = PatternKey(ResolveVersion(DLLVersion, dllType), a_ptnno, a_segno)
        If r.Key = KEY_USE_SEG Then
            pData = SegmentCount(ResolveVersion(DLLVersion, dllType), a_ptnno).ToString(CultureInfo.InvariantCulture)
        ElseIf _ptnValues.ContainsKey(key) AndAlso _ptnValues(key).ContainsKey(pno) Then
            pData = _ptnValues(key)(pno)
        Else
            pData = r.InitialData()
        End If
        Return True
    End Function

    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetParameterDetails
        If Not PAR_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType) Then
            Return False
        End If
        Return PTN_GetParameter(pno, pData, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetDPReal
        Return PAR_GetDPReal(pno, pDP, DLLVersion, dllType)
    End Function

    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, ByVal DLLVersion As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetUnitReal
        Return PAR_GetUnitReal(pno, pUnit, DLLVersion)
    End Function

    Public Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetSelectionName
        Return PAR_GetSelectionName(pno, sno, Item, dispselection, DLLVersion, dllType)
    End Function

    Public Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_GetLimitValue
        Return PAR_GetLimitValue(pno, pUpper, pLower, DLLVersion, dllType)
    End Function

    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_IsNotLimitPara
        Return IsInLimit(_table.FindByNo(pno), pData)
    End Function

    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, ByVal DLLVersion As String, ByVal a_inc As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean Implements IL5A_LLP.PTN_SetParameter
        Dim r As ParameterTable.Row = _table.FindByNo(pno)
        If IsNothing(r) Then Return False
        Dim key As String = PatternKey(ResolveVersion(DLLVersion, IL5A_Host.DLLType.None), a_ptnno, a_segno)
        If r.Key = KEY_USE_SEG Then
            ' Writing the segment count drops the segment values held above it.
            Dim count As Integer
            If Not Integer.TryParse(pData, count) Then Return False
            Dim head As String = ResolveVersion(DLLVersion, IL5A_Host.DLLType.None) & "|" & a_ptnno.ToString() & "|"
            For Each k As String In _ptnValues.Keys.ToList()
                If Not k.StartsWith(head) OrElse Integer.Parse(k.Substring(head.Length)) <= count Then Continue For
                For Each no As Integer In _ptnValues(k).Keys.ToList()
                    If IsSegmentArea(_table.FindByNo(no)) Then _ptnValues(k).Remove(no)
                Next
            Next
            Return True
        End If
        If Not _ptnValues.ContainsKey(key) Then
            _ptnValues(key) = New Dictionary(Of Integer, String)
        End If
        _ptnValues(key)(pno) = CStr(IIf(IsNothing(pData), String.Empty, pData))
        ' A segment value makes the pattern one in use, as the controller counts it.
        If IsSegmentArea(r) Then SetPatternUsed(ResolveVersion(DLLVersion, IL5A_Host.DLLType.None), a_ptnno)
        Return True
    End Function
#End Region

#Region "Private"
    ''' <summary>
    ''' The PARA_VERs of the type in the table, lowest first.
    ''' </summary>
    Private Function VersionsOf(ByVal dllType As IL5A_Host.DLLType) As List(Of String)
        Dim list As New List(Of String)
        For Each v As ParameterTable.VersionLine In _table.Versions
            If v.DLLType = CInt(dllType) AndAlso Not list.Contains(v.ParaVer) Then
                list.Add(v.ParaVer)
            End If
        Next
        list.Sort(StringComparer.Ordinal)
        Return list
    End Function

    ''' <summary>
    ''' An empty version is the latest version of the (resolved) type.
    ''' </summary>
    Private Function ResolveVersion(ByVal DLLVersion As String, ByVal dllType As IL5A_Host.DLLType) As String
        If String.IsNullOrEmpty(DLLVersion) OrElse DLLVersion.Trim().Length = 0 Then
            Return GetLatestPARA_VER(dllType, True)
        End If
        Return DLLVersion.Trim()
    End Function

    Private Function GetValue(ByVal ver As String, ByVal r As ParameterTable.Row) As String
        If _values.ContainsKey(ver) AndAlso _values(ver).ContainsKey(r.PNo) Then
            Return _values(ver)(r.PNo)
        End If
        Return r.InitialData()
    End Function

    Private Shared Function PatternKey(ByVal ver As String, ByVal ptnno As Integer, ByVal segno As Integer) As String
        Return ver & "|" & ptnno.ToString() & "|" & segno.ToString()
    End Function

    ''' <summary>
    ''' The segments held for the pattern: the highest segment number with a value of the segment window.
    ''' </summary>
    Private Function SegmentCount(ByVal ver As String, ByVal ptnno As Integer) As Integer
        Dim count As Integer = 0
        Dim head As String = ver & "|" & ptnno.ToString() & "|"
        For Each item As KeyValuePair(Of String, Dictionary(Of Integer, String)) In _ptnValues
            If Not item.Key.StartsWith(head) Then Continue For
            Dim segno As Integer = Integer.Parse(item.Key.Substring(head.Length))
            If segno <= count Then Continue For
            For Each pno As Integer In item.Value.Keys
                If IsSegmentArea(_table.FindByNo(pno)) Then
                    count = segno
                    Exit For
                End If
            Next
        Next
        Return count
    End Function

    ''' <summary>
    ''' Sets the pattern's bit of PNO_PTN_USE1..7 (16, 14, 16, 16, 16, 16 and 5 patterns a word).
    ''' </summary>
    Private Sub SetPatternUsed(ByVal ver As String, ByVal ptnno As Integer)
        Dim bits() As Integer = {16, 14, 16, 16, 16, 16, 5}
        Dim word As Integer = 0
        Dim bit As Integer = ptnno - 1
        While word < bits.Length - 1 AndAlso bit >= bits(word)
            bit -= bits(word)
            word += 1
        End While
        Dim r As ParameterTable.Row = _table.FindByKey("PNO_PTN_USE" & (word + 1).ToString())
        If IsNothing(r) Then Exit Sub
        Dim flags As Integer = 0
        Integer.TryParse(GetValue(ver, r), flags)
        PAR_SetParameter(r.PNo, (flags Or (1 << bit)).ToString(), ver)
    End Sub

    Private Shared Function IsSegmentArea(ByVal r As ParameterTable.Row) As Boolean
        Return Not IsNothing(r) AndAlso r.DReg >= SEGMENT_AREA_FIRST AndAlso r.DReg <= SEGMENT_AREA_LAST
    End Function

    Private Shared Function IsPatternArea(ByVal r As ParameterTable.Row) As Boolean
        Return r.DReg >= PATTERN_AREA_FIRST AndAlso r.DReg <= PATTERN_AREA_LAST
    End Function

    Private Shared Function IsWritable(ByVal r As ParameterTable.Row) As Boolean
        If r.DReg <= STATUS_AREA_LAST Then Return False
        If r.DReg >= VERSION_AREA_FIRST AndAlso r.DReg <= VERSION_AREA_LAST Then Return False
        Return True
    End Function

    ''' <summary>
    ''' 属性: bit0 communication setting parameter.
    ''' </summary>
    Private Shared Function AttributeOf(ByVal r As ParameterTable.Row) As Integer
        If r.DReg >= COMM_AREA_FIRST AndAlso r.DReg <= COMM_AREA_LAST Then
            Return 1
        End If
        Return 0
    End Function

    Private Shared Function SelectionList(ByVal r As ParameterTable.Row) As String
        Dim parts As New List(Of String)
        Dim low As Integer = r.SelectionValues.Min()
        Dim high As Integer = r.SelectionValues.Max()
        For value As Integer = low To high
            Dim index As Integer = r.SelectionValues.IndexOf(value)
            If index >= 0 Then
                parts.Add("'" & r.SelectionNames(index) & "'")
            Else
                parts.Add("'-'")
            End If
        Next
        Return String.Join("@", parts)
    End Function

    Private Shared Function IsInLimit(ByVal r As ParameterTable.Row, ByVal pData As String) As Boolean
        If IsNothing(r) Then Return False
        Dim data As String = CStr(IIf(IsNothing(pData), String.Empty, pData))
        If r.IsString Then
            Return data.TrimEnd().Length <= CInt(r.Upper)
        End If
        Dim value As Double
        If Not Double.TryParse(data.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
            Return False
        End If
        If value < r.Lower OrElse value > r.Upper Then
            Return False
        End If
        If r.HasSelection Then
            Return value = Math.Floor(value) AndAlso r.SelectionValues.Contains(CInt(value))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every model code item must be inside the limits of its PNO_SYS_ key; an option must be
    ''' accepted by one of the option keys.
    ''' </summary>
    Private Function IsValidityMSCode(ByVal items() As Integer, ByVal options() As Integer) As Boolean
        Dim keys() As String = {"PNO_SYS_MSTYPE", "PNO_SYS_MODEL", "PNO_SYS_TYPE1", "PNO_SYS_TYPE2", "PNO_SYS_TYPE3", "PNO_SYS_GUIDE", "PNO_SYS_FIXED", _
                                "PNO_SYS_OUTPUT1", "PNO_SYS_OUTPUT2", "PNO_SYS_RET", "PNO_SYS_RSPDI", "PNO_SYS_LPS", "PNO_SYS_HBA", "PNO_SYS_E1", "PNO_SYS_E2", _
                                "PNO_SYS_E3", "PNO_SYS_E4", "PNO_SYS_PWR", "PNO_SYS_PROG", "PNO_SYS_TREAT"}
        Dim optionKeys() As String = {"PNO_SYS_REMOTE_AI", "PNO_SYS_CP", "PNO_SYS_AL", "PNO_SYS_PT", "PNO_SYS_MDL", "PNO_SYS_RSP"}
        For i As Integer = 0 To keys.Length - 1
            Dim r As ParameterTable.Row = _table.FindByKey(keys(i))
            If IsNothing(r) Then Continue For
            If Not IsInLimit(r, items(i).ToString(CultureInfo.InvariantCulture)) Then Return False
        Next
        For Each value As Integer In options
            Dim accepted As Boolean = False
            For Each key As String In optionKeys
                Dim r As ParameterTable.Row = _table.FindByKey(key)
                If Not IsNothing(r) AndAlso IsInLimit(r, value.ToString(CultureInfo.InvariantCulture)) Then
                    accepted = True
                    Exit For
                End If
            Next
            If Not accepted Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' One line of NeptuneResource.Add: Index, KeyName, Name, Mark, DRegisterAddress,
    ''' RegisterCount, IRelayAddress, Attr, CanRead, CanWrite, AccessType, LowSelection and the six
    ''' tree flags.
    ''' </summary>
    Private Function ResourceLine(ByVal index As Integer, ByVal r As ParameterTable.Row) As String
        Dim low As Integer = 0
        If r.HasSelection Then low = r.SelectionValues.Min()
        Dim inPattern As Boolean = IsPatternArea(r)
        Dim fields() As String = { _
            index.ToString(), r.Key, r.Sign, r.Sign, r.DReg.ToString(), Math.Max(r.Size, 1).ToString(), "-1", _
            AttributeOf(r).ToString(), "0", IIf(IsWritable(r), "0", "1"), _
            IIf(r.IsFloat, CInt(IL5A_Host.TE_ACC_TYPE.ACC_FLOAT).ToString(), "0"), low.ToString(), _
            IIf(inPattern OrElse r.DReg <= STATUS_AREA_LAST, "0", "1"), IIf(inPattern, "0", "1"), IIf(inPattern, "0", "1"), "1", "1", "0"}
        Return String.Join("|", fields)
    End Function

    ''' <summary>
    ''' Plain menus: one per register area (blocks of 100 D registers), named PNO_MENU_D&lt;first&gt;,
    ''' then one per screen of the table (MENU lines).
    ''' </summary>
    Private Function BuildMenus() As List(Of Menu)
        Dim menus As New List(Of Menu)
        Dim byBlock As New SortedDictionary(Of Integer, Menu)
        For Each r As ParameterTable.Row In _table.Rows
            Dim block As Integer = (r.DReg - 1) \ AREA_SIZE
            If Not byBlock.ContainsKey(block) Then
                Dim m As New Menu()
                m.Name = MENU_PREFIX & "D" & (block * AREA_SIZE + 1).ToString("00000")
                byBlock.Add(block, m)
            End If
            byBlock(block).Rows.Add(r)
        Next
        menus.AddRange(byBlock.Values)
        _areaCount = menus.Count
        For Each screen As KeyValuePair(Of String, String()) In _table.Menus
            Dim m As New Menu()
            m.Name = screen.Key
            For Each key As String In screen.Value
                m.Rows.Add(_table.FindByKey(key))
            Next
            menus.Add(m)
        Next
        Return menus
    End Function

    Private Function IndexOfMenu(ByVal menuName As String) As Integer
        If IsNothing(menuName) Then Return -1
        For i As Integer = 0 To _menus.Count - 1
            If _menus(i).Name.Equals(menuName.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function
#End Region

End Class
