' Implements the host side of the parameter-access interface, which passes parameter, pattern and
' selection queries to the pluginLLP object and adjusts values on the way in and out. Before most
' calls, setDebugDllVer refreshes the status-bar labels for the default and temporary PARA_VER,
' skipping the rewrite when the text has not changed. The default and temporary DLL types are kept
' in pluginLLP, and the default type is also saved to the property XML. Pattern menu handlers
' first commit edits with UpdateData, then get the selection through the STP plugin's dialog, then
' copy UI data back with SynchronizeParameterDLLbyStep before saving. GetPTN_USE builds the
' per-pattern in-use flags from a chain of bitmask parameters.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class MDIParent
    Inherits Form
    Implements IL5A_Host

#Region "DllVerでのデバッグ用コード"

#End Region

#Region "デバッグ用プロジェクターゲット切り替え"


#End Region

#Region "Specifized Dllver"

    ''' <summary>
    ''' The value -1 means "no DLL type". It leaves before anything is set, but Finally still runs
    ''' displayDLLType, and _nept is not cleared on that path. A default type is stored in pluginLLP
    ''' and saved to the property XML as an integer. A temporary type is kept only in pluginLLP and
    ''' is not saved. Exceptions are not caught here, so they reach the caller after the display
    ''' refresh.
    ''' </summary>
    Public Sub SetDLLTypeByType(ByVal setDLLType As IL5A_Host.DLLType, Optional ByVal isDefaultDLL As Boolean = True) Implements IL5A_Host.SetDLLTypeByType
        Try
            If setDLLType = CType(-1, LL50A.L5A_MNG.IL5A_Host.DLLType) Then
                Exit Sub
            End If
            If isDefaultDLL Then
                If Not IsNothing(pluginLLP) Then
                    pluginLLP.DefaultDLLType = setDLLType
                End If
                ''XML保存
                If Not IsNothing(_l5aProperty) Then
                    _l5aProperty.SelectedDLLSeries = CInt(setDLLType)
                    _l5aProperty.Save()
                End If
            Else
                If Not IsNothing(pluginLLP) Then
                    pluginLLP.TmpDLLType = setDLLType
                End If
            End If
        Finally
            displayDLLType()
        End Try

        _nept = Nothing
    End Sub

    Public Sub DeleteDLLType(ByVal isDefaultDLLType As Boolean) Implements IL5A_Host.DeleteDLLType

        If isDefaultDLLType Then
            ' Resetting the type to -1 makes setDebugDllVer treat it as unset, so the matching
            ' label stops following the version in use.
            pluginLLP.DefaultDLLType = CType(-1, IL5A_Host.DLLType)
            'デバッグ用Label消しDefault
            initDebugParaVer(True)
        Else
            pluginLLP.TmpDLLType = CType(-1, IL5A_Host.DLLType)
            'デバッグ用Label消し一時
            initDebugParaVer(False)
        End If

        ' The display and the cached _nept are refreshed on both branches so that later lookups do
        ' not use data for the removed type.
        displayDLLType()

        _nept = Nothing
    End Sub

    ''' <summary>
    ''' 指定機種に対応するPARA_VERか
    ''' </summary>
    ''' <param name="model">機種</param>
    ''' <param name="dllType">PARA_VER</param>
    Public Function IsModelCorresponding(ByVal model As String, ByVal dllType As IL5A_Host.DLLType) As Boolean Implements IL5A_Host.IsModelCorresponding
        Dim indx As Integer
        Dim dllVer As String = String.Empty
        ' When indexOfNeptData reports -1 for this type, the language ID is set in the plugin
        ' before any parameter is read. Only the low byte of the Language setting is sent; for
        ' example, &H0411 gives &H11.
        indx = indexOfNeptData(dllType, dllVer)

        If indx = -1 Then
            Dim selectedLang As Integer = Me._l5aProperty.Language And &HFF
            pluginLLP.PAR_SetLanguageID(selectedLang, dllVer, dllType)
        End If

        '機種名
        Dim sys As Integer = 0
        ' First gets the number of the PNO_SYS_MODEL parameter for this type. The model string is
        ' then checked against that parameter's limits, so a model counts as supported when
        ' PAR_IsNotLimitPara accepts it.
        If (Not PAR_GetParameterNoByName("PNO_SYS_MODEL", sys, "", dllType)) Then
            Return False
        End If

        If Me.PAR_IsNotLimitPara(sys, model, "", dllType) Then
            Return True
        End If

        Return False
    End Function


    Public Function GetDllType(ByVal x_dllType As IL5A_Host.DLLType) As LL50A.L5A_MNG.IL5A_Host.DLLType Implements IL5A_Host.GetDllType
        ' When no plugin is loaded, the value 0, cast to the enum, is returned instead of a
        ' lookup.
        If IsNothing(pluginLLP) Then
            Return CType(0, LL50A.L5A_MNG.IL5A_Host.DLLType)
        Else
            Return pluginLLP.GetDLLType(x_dllType)
        End If
    End Function
#End Region

#Region "IL5A_Host"

#Region "PlguinLLPから呼び出すMDIParentのインターフェースメソッド関数"

    ''' <summary>
    ''' Updates the debug labels only when the caller gives no DLL type (-1); calls for an explicit
    ''' type leave both labels as they are. An empty version is replaced by the plugin's latest
    ''' PARA_VER for the type.
    ''' </summary>
    Private Sub setDebugDllVer(Optional ByVal dllVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType))

        Dim dllVerCup As String = dllVer
        Dim dllTypeCup As IL5A_Host.DLLType = dllType

        If IsNothing(pluginLLP) Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(dllVerCup) Then
            dllVerCup = pluginLLP.GetLatestPARA_VER(dllType, True)
        End If

        ' When a temporary type is active, the temporary label follows the version. When it is
        ' not, the default label follows it, but only if a default type is set. The before*ParaVer
        ' fields cache the last text shown, so an unchanged version does not rewrite the label.
        If dllType = CType(-1, IL5A_Host.DLLType) Then
            If pluginLLP.TmpDLLType = CType(-1, IL5A_Host.DLLType) Then
                If Not pluginLLP.DefaultDLLType = CType(-1, IL5A_Host.DLLType) Then
                    If Not beforeDefParaVer.Equals(dllVerCup) Then
                        beforeDefParaVer = dllVerCup
                        ToolStripStatusLabelDefParaVer.Text = DEBUGLABEL_PARAVER & dllVerCup
                    End If
                End If
            Else
                If Not beforeTempParaVer.Equals(dllVerCup) Then
                    beforeTempParaVer = dllVerCup
                    ToolStripStatusLabelTempParaVer.Text = DEBUGLABEL_PARAVER & dllVerCup
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets both the cache and the label to the initial text. Because the cache is reset, the
    ''' next setDebugDllVer call with a real version differs from it and writes the label again.
    ''' </summary>
    Private Sub initDebugParaVer(ByVal isDef As Boolean)
        If isDef Then
            beforeDefParaVer = DEBUGLABEL_PARAVER_INIT
            ToolStripStatusLabelDefParaVer.Text = DEBUGLABEL_PARAVER & beforeDefParaVer
        Else
            beforeTempParaVer = DEBUGLABEL_PARAVER_INIT
            ToolStripStatusLabelTempParaVer.Text = DEBUGLABEL_PARAVER & beforeTempParaVer
        End If
    End Sub

    ''' <summary>
    ''' 画面(メニュー)に表示するパラメータの一覧
    ''' </summary>
    ''' <param name="menuName">メニューのキー名</param>
    ''' <param name="DisplayLevel">表示レベル</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <param name="cancel_skipcheck">Trueならスキップ対象も含める</param>
    ''' <returns>キー名と属性。1つもなければNothing</returns>
    Public Function GetAllParaInfoByScreen(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation()

        ' Starts as a one-element array. The first slot is filled only when a parameter is found,
        ' and the IsNothing test on it at the end decides whether Nothing is returned.
        Dim pInfo(0) As IL5A_PAR.ParameterInfomation
        Dim sheetNo As Integer, menuIndex As Integer, paramNum As Integer, groupNum As Integer
        Dim paramNo As Integer, dispAtr As Integer

        ' The menu is looked up by key name and gives the sheet, the menu index and the number of
        ' groups. The other outputs are not used here.
        If Not PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion) Then
            Return Nothing
        End If

        Dim i As Integer, j As Integer = 0
        Dim ParaName As String = ""
        Dim PNoOnScreen As Integer, PAttr As Integer

        'グループごとに画面上の順でパラメータを取得する
        Dim cnt As Integer = 1
        ' Screen positions in each group are queried from 1 upward until PAR_GetParaInfoByScreen
        ' returns False, and cnt is reset for the next group. j keeps counting across groups, so
        ' two groups with 3 and 2 parameters fill indices 0 to 4 of one five-element array.
        For i = 1 To groupNum
            While (PAR_GetParaInfoByScreen(sheetNo, menuIndex, i, DisplayLevel, cnt, PNoOnScreen, ParaName, PAttr, DLLVersion, cancel_skipcheck))
                ReDim Preserve pInfo(j)
                pInfo(j) = New L5A_MNG.IL5A_PAR.ParameterInfomation
                pInfo(j).paraKeyName = ParaName
                pInfo(j).ParaAttr = PAttr
                cnt = cnt + 1
                j = j + 1
            End While
            cnt = 1
        Next

        If IsNothing(pInfo(0)) Then
            Return Nothing
        End If
        Return pInfo

    End Function

    ''' <summary>
    ''' ツールに表示するパラメータか
    ''' </summary>
    ''' <param name="PAttr">パラメータの属性</param>
    ''' <returns>属性のbit1(ツール非表示)が立っていなければTrue</returns>
    Private Function IsDisplayToolParameter(ByVal PAttr As Integer) As Boolean
        ' Tests bit 1 of the attribute. For example, an attribute of 3 (binary 11) gives False,
        ' and 5 (binary 101) gives True.
        Return (PAttr And &H2) = 0
    End Function

    Public Function GetAllParaInfoByScreenByPTN(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation() Implements IL5A_Host.GetAllParaInfoByScreenByPTN

        Dim pInfo(0) As IL5A_PAR.ParameterInfomation
        ' ptnno and segment are passed ByRef, so these are only starting values.
        ' PTN_GetMenuInfoByName overwrites them with the menu's pattern number and segment count,
        ' and its return value is not checked.
        Dim ptnno As Integer = -1
        Dim segment As Integer = 1
        Dim ScreenNo As Integer, Pcount As Integer, PNoOnScreen As Integer
        Dim SystemPtn As Integer, ScreenDispNo As Integer
        Dim PAttr As Integer

        PTN_GetMenuInfoByName(menuName, ScreenNo, ptnno, SystemPtn, segment, ScreenDispNo, Pcount, DLLVersion)

        Dim i As Integer, j As Integer, ParaName As String = ""

        '表示されているすべてのパラメータ-について
        '基本的に表示パラメータの取得を行う
        'LLPのなかで、パラメータの参照ができないのであればこちらに書いてもらう。
        Dim cnt As Integer = 1
        For i = 1 To segment
            While (PTN_GetParaInfoByScreen(ScreenNo, ptnno, i, DisplayLevel, cnt, PNoOnScreen, ParaName, PAttr, DLLVersion, cancel_skipcheck))

                ' A parameter hidden from the tool is skipped, but cnt must still advance. Without
                ' that, the While loop would query the same screen position again and never end.
                If (IsDisplayToolParameter(PAttr) = False) Then
                    cnt = cnt + 1
                    Continue While
                End If

                ReDim Preserve pInfo(j)
                pInfo(j) = New L5A_MNG.IL5A_PAR.ParameterInfomation
                pInfo(j).paraKeyName = ParaName
                pInfo(j).ParaAttr = PAttr
                cnt = cnt + 1
                j = j + 1
            End While
            cnt = 1
        Next

        If IsNothing(pInfo(0)) Then
            Return Nothing
        End If
        Return pInfo

    End Function

    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, _
                                                ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, _
                                                ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, _
                                                ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, _
                                                ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, _
                                                Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), _
                                                Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameterDetails


        ' The debug label is refreshed before the lookup, so it changes even when the lookup
        ' fails.
        setDebugDllVer(DLLVersion, dllType)

        If Not pluginLLP.PTN_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, _
                                            Flg_LadLD, Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType, _
                                            a_ptnno, a_segno) Then
            ' On failure the ByRef outputs keep whatever the plugin wrote, and ZeroCorrespondence
            ' is not applied.
            Return False
        End If

        '2013/9/13 if  入力禁止(0)は、0(0%)表示とする
        pData = Me.ZeroCorrespondence(pno, pData, DLLVersion, dllType)
        Return True

    End Function

    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetDPReal


        setDebugDllVer(DLLVersion, dllType)

        Return pluginLLP.PTN_GetDPReal(pno, pDP, DLLVersion, dllType, a_ptnno, a_segno)

    End Function

    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", _
                                     Optional a_inc As Integer = 0, _
                                    Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_SetParameter


        ' Called without a DLL type, so the labels are updated under the default-type rules.
        setDebugDllVer(DLLVersion)
        Dim dispData As String = pData
        Dim Type As Integer = 0
        ' The return value of PAR_GetType is ignored. If it fails, Type stays 0 and the conversion
        ' below still runs. Only type code 8 is passed to the plugin unchanged.
        PAR_GetType(pno, Type, DLLVersion)
        If Type <> 8 Then
            dispData = Me.ExGlobalNumberToPeriodNumber(pData)
        End If
        Return pluginLLP.PTN_SetParameter(pno, dispData, DLLVersion, a_inc, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", _
                                    Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetUnitReal
        ' Passes straight through to the plugin. The only extra step is the debug label refresh.
        setDebugDllVer(DLLVersion)
        Return pluginLLP.PTN_GetUnitReal(pno, pUnit, DLLVersion, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameter

        setDebugDllVer(DLLVersion, dllType)

        If Not pluginLLP.PTN_GetParameter(pno, pData, DLLVersion, dllType, a_ptnno, a_segno) Then
            Return False
        End If

        '2013/9/13 if  入力禁止(0)は、0(0%)表示とする
        pData = Me.ZeroCorrespondence(pno, pData, DLLVersion, dllType)

        Return True
    End Function

    Public Function PTN_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items() As IL5A_Host.SelectionItem, _
                                               Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, _
                                               Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetALLSelectionNamesByName

        Dim Item As String, pno As Integer = 0, pKeyName As String, pName1 As String, pSign As String, i As Integer
        Dim pAttr As Integer, pBaseData As String, pUnit As String, imin As Integer, imax As Integer
        Dim pUpper As Double, pLower As Double
        Dim Flg_UpDate As Integer, Flg_Para As Integer, Flg_LadLD As Integer, Flg_LadST As Integer, Flg_dbf As Integer, Flg_Mnt As Integer, Flg_Profile As Integer, CanWriteDreg As Integer
        Dim cnt As Integer, setflg As Integer, Type As Integer

        ' The 128-character space strings are starting values for the ByRef buffers that
        ' PTN_GetParameterDetails fills.
        pSign = Space(128) : pName1 = Space(128) : pBaseData = Space(128) : pUnit = Space(128) : pKeyName = Space(128) : Item = Space(128)
        pUpper = 0.0# : pLower = 0.0#

        imax = 0 : imin = 0 : Flg_UpDate = 0 : Flg_Para = 0 : Flg_LadLD = 0 : Flg_LadST = 0

        Flg_dbf = 0 : Flg_Mnt = 0 : Flg_Profile = 0 : CanWriteDreg = 0 : pAttr = 0

        cnt = 0
        ' Items stays Nothing on every early False return, and also when no index in the range
        ' gives a selection name.
        Items = Nothing

        setDebugDllVer(DLLVersion, dllType)

        If PAR_GetParameterNoByName(pName, pno, DLLVersion, dllType) Then

            If Not PAR_GetType(pno, Type, DLLVersion, dllType) Then
                Return False
            End If
            ' Only type codes 0, 9 and 14 have selection lists here; any other type returns False.
            Select Case Type
                Case 0, 9, 14
                Case Else
                    Return False
            End Select

            ' Item is passed in the pDCUName position and receives that output. It is not read
            ' afterwards before PTN_GetSelectionName overwrites its counterpart.
            If Not PTN_GetParameterDetails(pno, pSign, pName1, pBaseData, pUnit, pKeyName, Item, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, _
                                        Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType, a_ptnno, a_segno) Then
                Return False
            End If

            ' The upper and lower limits from the details become the range of selection indices.
            ' CType rounds to the nearest integer (banker's rounding) rather than cutting off the
            ' fraction.
            imax = CType(pUpper, Integer)
            imin = CType(pLower, Integer)

            Dim pRealAddStr As String = String.Empty
            Dim dispSelectet As String = String.Empty

            ' In no-limit mode the lower bound is replaced by the LowSelection of the register
            ' whose KeyName matches. If no register matches, the lower limit from the details is
            ' kept.
            If IsNoLimit Then
                Dim allreg As IL5A_Host.NeptuneResource = GetALLRegister(DLLVersion, dllType)
                For i = 0 To UBound(allreg.Items)
                    If allreg.Items(i).KeyName.Equals(pKeyName) Then
                        'パラメータ名からKeyNameを取得し、LOW端子設定値を取得
                        imin = allreg.Items(i).LowSelection
                        Exit For
                    End If
                Next
            End If

            ' Indices whose lookup fails are skipped, so Value does not always match the position
            ' in Items. For example, a range of 0 to 3 where index 2 fails gives Values 0, 1 and 3
            ' at positions 0, 1 and 2.
            For i = imin To imax

                Select Case Type
                    Case 0, 14
                        If PTN_GetSelectionName(pno, i, pRealAddStr, dispSelectet, DLLVersion, IsNoLimit, dllType, a_ptnno, a_segno) Then
                            ' setflg is reset to 0 before each PAR_GetSelectionFiducial call, so a
                            ' failed call does not carry the previous index's flag into
                            ' GetDispSelection.
                            setflg = 0
                            Call PAR_GetSelectionFiducial(pno, setflg, DLLVersion, dllType)


                            ReDim Preserve Items(cnt)
                            Items(cnt).Item = pRealAddStr

                            Items(cnt).Value = i
                            Items(cnt).DispItem = Me.GetDispSelection(dispSelectet, i, setflg)
                            cnt = cnt + 1
                        End If
                    Case 9
                        ' For type 9, the stored item is the index itself as text, and only the
                        ' display string comes from the lookup.
                        If PAR_GetDispSelection(pno, i, imin, dispSelectet, DLLVersion) Then
                            ReDim Preserve Items(cnt)
                            Items(cnt).Item = i.ToString()

                            Items(cnt).Value = i

                            Items(cnt).DispItem = dispSelectet
                            cnt = cnt + 1
                        End If
                End Select


            Next i

            ' True means the parameter was found and has a selection type, even if Items is still
            ' Nothing.
            Return True
        Else
            Return False
        End If

    End Function

    Public Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, _
                                         Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, _
                                         Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetSelectionName
        Dim ans As Boolean = False
        If IsNoLimit Then
            ' The no-limit lookup does not take the pattern and segment numbers, so a_ptnno and
            ' a_segno only affect the normal branch.
            ans = pluginLLP.PAR_GetSelectionName_NoLimit(pno, sno, Item, dispselection, DLLVersion, dllType)
            setDebugDllVer(DLLVersion, dllType)
        Else
            ans = pluginLLP.PTN_GetSelectionName(pno, sno, Item, dispselection, DLLVersion, dllType, a_ptnno, a_segno)
            setDebugDllVer(DLLVersion, dllType)
        End If

        Return ans
    End Function

    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_IsNotLimitPara
        setDebugDllVer(DLLVersion, dllType)
        ' Uses the same conversion rule as PTN_SetParameter (type code 8 unchanged), but here the
        ' type is looked up with the given dllType.
        Dim dispData As String = pData
        Dim Type As Integer = 0
        PAR_GetType(pno, Type, DLLVersion, dllType)
        If Type <> 8 Then
            dispData = Me.ExGlobalNumberToPeriodNumber(pData)
        End If
        Return pluginLLP.PTN_IsNotLimitPara(pno, dispData, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, _
                                      Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetLimitValue
        ' The label refresh uses the default type (-1), while the dllType argument is still passed
        ' to the plugin lookup.
        setDebugDllVer(DLLVersion)
        Return pluginLLP.PTN_GetLimitValue(pno, pUpper, pLower, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

#End Region


#End Region

#Region "PatternMenu"

    Private Sub PatternDEL_All_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatternDEL_All_ToolStripMenuItem.Click

        Dim msg As String = My.Resources.MSG_Q_PATTERN_DEL_ALL
        ' Deletion needs two steps: a Yes answer here, then the password check.
        Dim msgres As MsgBoxResult = NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

        If msgres = MsgBoxResult.Yes Then

            'パスワード確認
            Using passDlg As New PasswordDialog
                passDlg.Host = Me
                ' The dialog compares input against the MD5 hash of NEPTUNE_INITIALIZED_PATTERN.
                ' Only an OK result opens the communication dialog that performs the delete. Using
                ' disposes the dialog on every path.
                passDlg.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(NEPTUNE_INITIALIZED_PATTERN)
                If passDlg.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmProgramPattern) = Windows.Forms.DialogResult.OK Then

                    ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Delete_Pattern)
                End If
            End Using
        End If

    End Sub

    Private Sub PatternDEL_One_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatternDEL_One_ToolStripMenuItem.Click
        ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Delete_Pattern_One)
    End Sub

    Private Sub FileSave_Pattern_One_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSave_Pattern_One_ToolStripMenuItem.Click

        Try

            ' Pending edits are committed first, and a False result cancels the save before any
            ' dialog opens.
            If Not UpdateData(False, False, String.Empty, False, True, False) Then
                Exit Sub
            End If

            ' The base parameters and segment data come from the current work data's PARA_VER with
            ' the default DLL type (-1).
            Dim baseParam As IL5A_STP.BaseParameter = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER, CType(-1, IL5A_Host.DLLType))

            Dim SelectedPTN As Integer = 0

            Dim PtnSegment() As IL5A_STP.PatternSelectData = pluginSTP.GetSegmentData(_L5AWorkData.SystemData.PARA_VER, CType(-1, IL5A_Host.DLLType))

            Dim SelectList As New List(Of Boolean)()
            Dim selectResult As DialogResult = pluginSTP.ShowPatternSelectDialog(baseParam, Nothing, _
                                                                                PtnSegment, Nothing, _
                                                                                IL5A_STP.L5A_DataStep.PatternSelectType.One, _
                                                                                SelectList, _
                                                                                Nothing, Me, Nothing, -1)


            If selectResult = System.Windows.Forms.DialogResult.OK Then
                ' In One mode the first True entry gives the pattern, turned from a 0-based index
                ' into a 1-based number. For example, a list of False, False, True gives pattern
                ' 3. SelectedPTN stays 0 when nothing is checked, and then nothing is saved.
                For i As Integer = 0 To SelectList.Count - 1
                    If SelectList(i) = True Then
                        SelectedPTN = i + 1
                        Exit For
                    End If
                Next


                If Not SelectedPTN = 0 Then

                    'パターンデータをUIから取得
                    SynchronizeParameterDLLbyStep()

                    Dim UPModel As Boolean

                    ' This test accepts only SYS_MODEL 6 and 7, while IsUPModel also accepts 8 and
                    ' 9. Changing one does not change the other.
                    UPModel = _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL = 6 Or _
                        _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL = 7


                    _L5AWorkData.StepData.SavePattern_One(SelectedPTN, UPModel, _l5aProperty.FolderInfo.PatternFolder)
                End If

            End If

        Catch ex As Exception
            ' Any exception from the lookups, the dialogs or the save ends the handler with a
            ' message box instead of reaching the form.
            NeptuneMsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub FileSave_Pattern_All_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSave_Pattern_All_ToolStripMenuItem.Click
        Try

            If Not UpdateData(False, False, String.Empty, False, True, False) Then
                Exit Sub
            End If

            Dim baseParam As IL5A_STP.BaseParameter = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER, CType(-1, IL5A_Host.DLLType))

            Dim PtnSegment() As IL5A_STP.PatternSelectData = pluginSTP.GetSegmentData(_L5AWorkData.SystemData.PARA_VER, CType(-1, IL5A_Host.DLLType))


            Dim SelectList As New List(Of Boolean)()

            ' In All mode the handler does not read SelectList afterwards. The choice that matters
            ' is the OK result.
            Dim selectResult As DialogResult = pluginSTP.ShowPatternSelectDialog(baseParam, Nothing, _
                                                                                PtnSegment, Nothing, _
                                                                                IL5A_STP.L5A_DataStep.PatternSelectType.All, _
                                                                                SelectList, Nothing, Me, Nothing, -1)


            If selectResult = System.Windows.Forms.DialogResult.OK Then

                'パターンデータをUIから取得
                SynchronizeParameterDLLbyStep()

                Dim UPModel As Boolean

                UPModel = _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL = 6 Or _
                        _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL = 7

                Dim filePath() As String = Nothing
                Dim fileExt As String = Nothing

                ' The model test picks which resource extension SaveAllPattern offers for the
                ' saved files.
                If UPModel Then
                    fileExt = My.Resources.FILE_EXTENSION_PTN5

                Else
                    fileExt = My.Resources.FILE_EXTENSION_PTN3

                End If

                Dim BACNO() As Integer = Nothing
                ' SaveAllPattern fills filePath and BACNO ByRef. Any result other than OK leaves
                ' before anything is written.
                If Not SaveAllPattern(_l5aProperty.FolderInfo.PatternFolder, My.Resources.PTN_SAVEFOLDER_DESCRIPTION, fileExt, _
                                      _L5AWorkData.SystemData.PARA_VER, filePath, BACNO) = System.Windows.Forms.DialogResult.OK Then
                    Return
                End If


                _L5AWorkData.StepData.SavePattern(filePath, BACNO)
            End If

        Catch ex As Exception
            NeptuneMsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function IsUPModel(ByVal SYS_MODEL As Integer) As Boolean Implements IL5A_Host.IsUPModel
        ' Membership test. For example, 8 gives True and 5 gives False.
        Dim UpModels() As Integer = New Integer() {6, 7, 8, 9}
        Return UpModels.Contains(SYS_MODEL)
    End Function

    Private Sub SaveCSV_Parameter_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCSV_Parameter_ToolStripMenuItem.Click


        Dim inputPath As String = _l5aStatus.FilePath

        Dim ErrMsg As String = String.Empty

        Dim isSaveAs As Boolean

        ' When the document has no file path yet, UpdateData is told to work as Save As. Otherwise
        ' isSaveAs keeps its default of False.
        If String.IsNullOrEmpty(inputPath) Then
            isSaveAs = True
        End If

        If Not UpdateData(False, isSaveAs, ErrMsg, False, False, False) Then
            Exit Sub
        End If

        ' Runs only after UpdateData succeeds, so the CSV output reflects the committed data.
        PrintSelectionDialog_ExePutCSV()

    End Sub

#End Region

#Region "パターン取得・設定関連"

    ''' <summary>
    ''' TMUBARとTMU(MSEC)解説=65535,-1,-の場合
    ''' </summary>
    Private Sub special_TMU_BAR_65535(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String, ByRef errorFlg As Boolean)
        ' Each special_* helper acts only when specialValue equals its own code, and leaves both
        ' strings alone otherwise. That lets a caller run them one after another on the same
        ' value. Inputs are trimmed, so " - " also matches.
        If specialValue = 20 Then
            If Trim(dispValue).Equals("65535") Or Trim(dispValue).Equals("-") Then
                dispValue = "-"
                writeData = "65535"
            ElseIf Trim(dispValue).Equals("-1") Then
                dispValue = "-"
                writeData = "-1"
            Else
                ' Any other text goes through TimeFormatChange with 0 as its first argument, which
                ' fills writeData and may set errorFlg.
                TimeFormatChange(0, dispValue, writeData, errorFlg)

            End If
        End If
    End Sub

    ''' <summary>
    ''' 連続運転(CONT)=1000,
    ''' </summary>
    Private Sub special_CONT_1000(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String)
        If specialValue = 21 Then
            ' Input that is neither form leaves dispValue and writeData as the caller passed them.
            If Trim(dispValue).Equals("1000") Or Trim(dispValue).Equals("CONT") Then
                dispValue = "CONT"
                writeData = "1000"
            End If
        End If
    End Sub

    ''' <summary>
    ''' 連続運転(CONT)=-20000
    ''' </summary>
    Private Sub special_CONT_M20000(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String)
        If specialValue = 22 Then
            If Trim(dispValue).Equals("-20000") Or Trim(dispValue).Equals("CONT") Then
                dispValue = "CONT"
                writeData = "-20000"
            End If
        End If
    End Sub

    ''' <summary>
    ''' ON.OFF(CONT)=0,255,0%(OFF)
    ''' </summary>
    Private Sub special_CONT_OFF(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String)
        If specialValue = 25 Then
            ' Both spellings of each state are accepted. For example, "255" and "CONT" both give
            ' display "CONT" and write "255".
            If Trim(dispValue).Equals("0") Or Trim(dispValue).Equals("OFF") Then
                dispValue = "OFF"
                writeData = "0"
            ElseIf Trim(dispValue).Equals("255") Or Trim(dispValue).Equals("CONT") Then
                dispValue = "CONT"
                writeData = "255"
            End If
        End If
    End Sub

    ''' <summary>
    ''' TMRT=-20000？
    ''' </summary>
    Private Sub special_TMRT(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String)
        If specialValue = 26 Then
            Dim dispValue_int As Double = 0.0
            ' Any value that parses as negative is written as the original, untrimmed text and
            ' shown as "-". For example, "-5.5" writes "-5.5" and shows "-". Text that is not a
            ' number, and values of zero or more, are not changed. Parsing uses the current
            ' culture.
            If Double.TryParse(Trim(dispValue), dispValue_int) Then
                If dispValue_int < 0 Then
                    writeData = dispValue
                    dispValue = "-"

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' TMUBAR=-1
    ''' </summary>
    Private Sub special_TMU_BAR_MINUS_1(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String, ByRef errorFlg As Boolean)

        If specialValue = 27 Then

            ' Unlike the 65535 helper, "-" maps to a write value of "-1" here.
            If Trim(dispValue).Equals("-1") Or Trim(dispValue).Equals("-") Then

                dispValue = "-"
                writeData = "-1"
            Else
                TimeFormatChange(0, dispValue, writeData, errorFlg)
            End If
        End If
    End Sub

#End Region

    Public Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef maxPattern As Integer = 0, Optional ByRef patternCount As Integer = 0) As Boolean() Implements IL5A_Host.GetPTN_USE


        Dim userno As Integer = 0
        Dim userdata As String = String.Empty
        patternCount = 0

        ' The pattern count comes from the PNO_PRG_PTN_MAX parameter, converted by
        ' ConvertPRG_PTN_MAX, and sets the size of the flag array. The return values of both
        ' lookups are ignored.
        Me.PAR_GetParameterNoByName("PNO_PRG_PTN_MAX", userno, DLLVersion)
        Me.PAR_GetParameter(userno, userdata, DLLVersion)

        maxPattern = LL50ACommon.ConvertPRG_PTN_MAX(userdata)

        Dim useFlags(maxPattern - 1) As Boolean

        Dim flgCount As Integer = 0

        Dim lastLoop As Integer = 1
        ' Entry k-1 is the number of bits read from parameter PNO_PTN_USEk. The first parameter
        ' gives 16 flags, the second 14, and so on.
        Dim paraHead As Integer() = New Integer() {16, 14, 16, 16, 16, 16, 5}
        Do

            Dim keyname As String = "PNO_PTN_USE" & lastLoop.ToString


            Me.PAR_GetParameterNoByName(keyname, userno, DLLVersion)
            Me.PAR_GetParameter(userno, userdata, DLLVersion)
            ' Each PNO_PTN_USEn value is parsed as an integer bitmask. Integer.Parse throws when
            ' the text is not a whole number.
            Dim userNum As Integer = Integer.Parse(userdata)

            Dim f As Integer
            For no As Integer = 0 To paraHead(lastLoop - 1) - 1
                ' Shift binds tighter than And, so this reads bit "no". For example, for a value
                ' of 5 (binary 101), bits 0 and 2 give True and bit 1 gives False.
                f = CInt(userNum >> no And &H1I)
                If f = 1 Then
                    patternCount = patternCount + 1
                End If
                useFlags(flgCount) = f = 1
                flgCount = flgCount + 1
                ' Flags are filled in order across the parameters. With maxPattern 20, USE1 bits 0
                ' to 15 give patterns 1 to 16, and USE2 bits 0 to 3 give patterns 17 to 20.
                ' patternCount then holds the number of set bits read.
                If flgCount >= maxPattern Then Exit For
            Next

            If flgCount >= maxPattern Then Exit Do

            lastLoop = lastLoop + 1
        Loop

        Return useFlags
    End Function

End Class
