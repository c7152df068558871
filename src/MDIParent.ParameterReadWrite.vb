' Moves parameter and pattern (step) data between this form's in-memory structures and the
' parameter DLL, which is reached through the PAR_ and PTN_ host calls. When reading,
' GetParaDataDLL turns each register resource key into a ParameterInfomation, then lets
' Commit_ParameterDP fill in decimal points from the DLL's DP table. GetParaDataDLLByStep takes
' key names from the first available pattern and reads every pattern and segment value through
' readPtnParamInfo. When writing, WriteParaDataDLL and WritePtnDataDLL convert each value with
' ProcessingDivision and IntegerToF32WriteData, check its limits, and only then call
' PAR_SetParameter or PTN_SetParameter. The parameter path also writes linked RDV, PYS and
' double-write values, and when no exception occurs it replaces the caller's data with a fresh
' read of the DLL.
Imports jp.co.welbetor.il.PTN_File
Imports jp.co.welbetor.il.PRN_File
Imports jp.co.welbetor.il.El_List
Imports System.Globalization
Imports jp.co.welbetor.il.ParamObjectSEC

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region " Private Variables "

#End Region

#Region " DLL 00版 Interface implement"

    ''' <summary>
    ''' Fills ParaDecimalPoint for every parameter in ParameterData, and optionally for the status
    ''' and segment parameters of each pattern, from the DLL's DP table. It first caches the values
    ''' of all source parameters the table refers to, then has the DLL compute each entry's decimal
    ''' point from those values, then appends fixed entries for DP types 0 to 5, and finally looks
    ''' up each parameter's DP type in the combined list. ParameterData.paramInfo must already be
    ''' filled, because it supplies both the source values and the targets.
    ''' </summary>
    Private Sub Commit_ParameterDP(ByRef ParameterData As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.L5A_DataParameter,
                                   ByVal DLLVersion As String,
                                   Optional ByRef PatternDatas As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternData() = Nothing)

        ' Maps a source parameter number to that parameter's ParaData, converted to Integer, or to
        ' 0 when no entry in ParameterData has that number. It is shared by every DP entry, so
        ' each source is looked up only once.
        Dim dp_src_obj As New Hashtable
        Dim cnt As Integer
        Dim iRtn As Integer
        cnt = 0
        Dim iLP As Integer = 0

        'DPTABの取得
        Dim cnt_dplist As Integer = 0
        ' Holds one element per DP table entry, plus the six fixed entries appended later; it
        ' grows by one slot for each successful read.
        Dim dplist() As L5A_MNG.IL5A_Host.DPList
        Dim dp_name As L5A_MNG.IL5A_Host.TE_PARA_DP
        Do
            'DPTABの情報を取得
            ReDim Preserve dplist(cnt)
            ' The table is read by index until PAR_GetDpSourceInfo reports failure, so a failed
            ' call is also how the end of the table is detected; the slot just allocated for that
            ' call ends up unused.
            iRtn = PAR_GetDpSourceInfo(cnt, dplist(cnt).PNo, dplist(cnt).DRegNo, dplist(cnt).DPType, dplist(cnt).src, DLLVersion)
            If iRtn = False Then
                Exit Do 'DPTABの処理中にエラーが発生した場合は処理を中止する
            End If

            'パラメータ№に紐づくDP計算の中間値をSetしていく
            ReDim dplist(cnt).srcDP(dplist(cnt).src.Length - 1)
            ' A value of &HFFFF ends a source list; positions from the first terminator onward are
            ' not cached.
            For i = 0 To dplist(cnt).src.Length - 1
                If dplist(cnt).src(i) >= &HFFFF Then Exit For
                ' A source already cached by an earlier DP entry is not searched again, so a
                ' source number shared by several entries is resolved once.
                If dp_src_obj.ContainsKey(dplist(cnt).src(i)) = False Then
                    Dim src As Integer = 0
                    ' Linear search of ParameterData. When several entries share the number the
                    ' last one wins, and when none match the cached value stays 0.
                    For j1 As Integer = 0 To ParameterData.paramInfo.Length - 1
                        If dplist(cnt).src(i).Equals(ParameterData.paramInfo(j1).paramNo) Then
                            src = ParameterData.paramInfo(j1).ParaData
                        End If
                    Next
                    dp_src_obj.Add(dplist(cnt).src(i), src)
                End If
            Next i
            cnt += 1
        Loop
        ' Drops the slot allocated for the failed read. If the very first read failed, cnt is 0
        ' and the array becomes empty, so no computed entries take part.
        ReDim Preserve dplist(cnt - 1)

        'パラメータ№に紐づくDP計算を開始する
        For i = 0 To dplist.Length - 1
            'パラメータ№に紐づくDP計算を開始する
            For j2 As Integer = 0 To dplist(i).src.Length - 1
                ' srcDP mirrors src position by position: real sources get their cached value, and
                ' terminator positions are set to &HFFFF.
                If dplist(i).src(j2) < &HFFFF Then
                    dplist(i).srcDP(j2) = dp_src_obj(dplist(i).src(j2))
                Else
                    dplist(i).srcDP(j2) = &HFFFF
                End If
            Next
        Next
        For i2 As Integer = 0 To dplist.Length - 1
            ' The DLL turns each entry's DP type and source values into its decimal point, written
            ' into DPNum. iRtn is not examined, so an entry whose computation fails keeps its
            ' current DPNum.
            iRtn = PAR_GetDpRealWithSource(dplist(i2).DPType, dplist(i2).srcDP, dplist(i2).DPNum, DLLVersion)
        Next

        '上記で算出したDPとDP計算とを適用させる
        cnt_dplist = dplist.Length
        ' Six fixed entries follow the computed ones. For example, with 3 computed entries the
        ' array grows to indices 0 to 8, and slots 3 to 8 get DPType and DPNum 0 to 5. Because the
        ' lookups below stop at the first match, a computed entry with the same DPType takes
        ' precedence over a fixed one.
        ReDim Preserve dplist(cnt_dplist + 5)
        For i As Integer = 0 To 5
            dplist(cnt_dplist + i).DPType = 0 + (i)
            dplist(cnt_dplist + i).DPNum = 0 + (i)
        Next

        'パラメタファイルの取得
        dp_name = CType(0, L5A_MNG.IL5A_Host.TE_PARA_DP)
        For j As Integer = 0 To ParameterData.paramInfo.Length - 1
            ' PAR_GetDp gives the parameter's DP type. When it fails, or when no entry in dplist
            ' has that type, ParaDecimalPoint is left unchanged.
            If PAR_GetDp(ParameterData.paramInfo(j).paramNo, dp_name, DLLVersion) Then
                For k As Integer = 0 To dplist.Length - 1
                    If dp_name = dplist(k).DPType Then
                        ParameterData.paramInfo(j).ParaDecimalPoint = dplist(k).DPNum
                        Exit For
                    End If
                Next
            End If
        Next j
        ' Pattern data is optional; when given, the same type lookup is applied to each pattern's
        ' status parameters and then to each segment's parameters.
        If Not IsNothing(PatternDatas) Then
            For i As Integer = 0 To PatternDatas.Length - 1
                If Not IsNothing(PatternDatas(i).PROG_STAT.paramInfo) Then
                    For j As Integer = 0 To PatternDatas(i).PROG_STAT.paramInfo.Length - 1
                        If PAR_GetDp(PatternDatas(i).PROG_STAT.paramInfo(j).paramNo, dp_name, DLLVersion) Then
                            For k As Integer = 0 To dplist.Length - 1
                                If dp_name = dplist(k).DPType Then
                                    PatternDatas(i).PROG_STAT.paramInfo(j).ParaDecimalPoint = dplist(k).DPNum
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    ' Segments are visited only inside the check on PROG_STAT.paramInfo, so a
                    ' pattern without status parameters also keeps its segments' decimal points
                    ' unchanged.
                    For j As Integer = 0 To PatternDatas(i).PROG_SEG.Length - 1
                        If IsNothing(PatternDatas(i).PROG_SEG(j).paramInfo) Then Continue For
                        For k As Integer = 0 To PatternDatas(i).PROG_SEG(j).paramInfo.Length - 1
                            If PAR_GetDp(PatternDatas(i).PROG_SEG(j).paramInfo(k).paramNo, dp_name, DLLVersion) Then
                                For m As Integer = 0 To dplist.Length - 1
                                    If dp_name = dplist(m).DPType Then
                                        PatternDatas(i).PROG_SEG(j).paramInfo(k).ParaDecimalPoint = dplist(m).DPNum
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If
            Next
        End If
    End Sub

#End Region

#Region "パラメタ、パターンデータ指定の関数"

    ''' <summary>
    ''' パラメータDLLの内容からパラメータデータを生成する
    ''' </summary>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <param name="IsDisplayData">Trueなら表示用に整えたデータ(PAR_GetParameter)、Falseなら DLLの値のまま</param>
    ''' <param name="IsIncludeLadder">Trueならラダー(LD/ST)のツリーに表示するパラメータも含める</param>
    ''' <param name="IsSkipCheck">Trueならスキップ対象をIsSkipに設定する</param>
    ''' <returns>パラメータデータ（リソース順）</returns>
    ''' <remarks>
    ''' 対象はレジスタリソース(GetALLRegister)にあるキーのうち、パラメータのツリーに表示する
    ''' もの(Flg_Para≠0)。属性(pAttr)のbit0は通信設定パラメータ。小数点位置はDPテーブルから求め、
    ''' カスタム表示のパラメータには印を付ける。
    ''' </remarks>
    Public Function GetParaDataDLL(ByVal DLLVersion As String, ByVal IsDisplayData As Boolean, ByVal IsIncludeLadder As Boolean, ByVal IsSkipCheck As Boolean) As L5A_MNG.IL5A_PAR.L5A_DataParameter Implements L5A_MNG.IL5A_Host.GetParaDataDLL
        Dim result As New L5A_MNG.IL5A_PAR.L5A_DataParameter()
        ' Collected in register resource order and converted to the result array once all keys
        ' have been processed.
        Dim list As New List(Of L5A_MNG.IL5A_PAR.ParameterInfomation)
        Dim keyNames As New List(Of String)

        ' Holds all register resources for this DLL version. When there are none, the result is
        ' returned with paramInfo as the constructor left it, and without decimal point or custom
        ' display processing.
        Dim nept As L5A_MNG.IL5A_Host.NeptuneResource = GetALLRegister(DLLVersion)
        If IsNothing(nept) OrElse IsNothing(nept.Items) Then
            Return result
        End If

        For Each item As L5A_MNG.IL5A_Host.NeptuneResource In nept.Items
            ' A key can appear once per register range, so only its first entry is taken.
            If String.IsNullOrEmpty(item.KeyName) OrElse keyNames.Contains(item.KeyName) Then
                Continue For
            End If
            keyNames.Add(item.KeyName)

            Dim pno As Integer = 0
            ' Keys that the DLL cannot map to a parameter number are left out.
            If Not PAR_GetParameterNoByName(item.KeyName, pno, DLLVersion) Then
                Continue For
            End If

            Dim sign As String = String.Empty, name As String = String.Empty, data As String = String.Empty
            Dim unit As String = String.Empty, keyName As String = String.Empty, dcuName As String = String.Empty
            Dim upper As Double = 0, lower As Double = 0
            Dim flgUpDate, flgPara, flgLadLD, flgLadST, flgDbf, flgMnt, flgProfile, canWriteDreg, attr As Integer
            ' Mark, name, unit, limits, the tree and ladder LD/ST flags and the attribute all come
            ' back through ByRef arguments; a parameter whose details cannot be read is left out.
            If Not PAR_GetParameterDetails(pno, sign, name, data, unit, keyName, dcuName, upper, lower, flgUpDate, flgPara, flgLadLD, flgLadST, flgDbf, flgMnt, flgProfile, canWriteDreg, attr, DLLVersion) Then
                Continue For
            End If

            ' パラメータ／ラダーの対象
            If Not (flgPara <> 0 Or (IsIncludeLadder And (flgLadLD <> 0 Or flgLadST <> 0))) Then
                ' Reached when the parameter is not in the parameter tree and, unless
                ' IsIncludeLadder is set, is also not counted for the LD or ST ladder trees. For
                ' example, flgPara 0 with flgLadST 1 is kept only when IsIncludeLadder is True.
                Continue For
            End If

            Dim paraType As Integer = 0
            ' The return values of PAR_GetType and PAR_GetSize are not checked; on failure, type
            ' and size stay 0.
            PAR_GetType(pno, paraType, DLLVersion)
            Dim paraSize As Integer = 0
            PAR_GetSize(pno, paraSize, DLLVersion)

            ' データ
            data = String.Empty
            ' Display data comes from this class's PAR_GetParameter, while raw data goes straight
            ' to the plugin with DLLType.None.
            If IsDisplayData Then
                PAR_GetParameter(pno, data, DLLVersion)
            Else
                pluginLLP.PAR_GetParameter(pno, data, DLLVersion, L5A_MNG.IL5A_Host.DLLType.None)
            End If
            ' A Nothing result becomes an empty string, so the Trim here and the PadRight on write
            ' have a string to work on.
            If IsNothing(data) Then data = String.Empty
            ' Text (type 8) keeps its blanks; every other type is trimmed.
            If paraType <> L5A_MNG.IL5A_PAR.L5A_DataParameter.ParameterType.ParaTypeVariableLength Then
                data = data.Trim()
            End If

            Dim info As New L5A_MNG.IL5A_PAR.ParameterInfomation
            info.paraKeyName = item.KeyName
            info.paramNo = pno
            info.ParaID = pno.ToString()
            info.ParaData = data
            info.ParaType = CType(paraType, L5A_MNG.IL5A_Host.TE_PARA_TYPE)
            ' Left at 0 here; Commit_ParameterDP fills it from the DP table after the loop.
            info.ParaDecimalPoint = 0
            info.ParaAttr = attr
            ' The byte length counts the terminator, so text is padded to ParaMaxByteLength - 1.
            info.ParaMaxByteLength = paraSize + 1
            ' Mark and display name are stored trimmed.
            info.ParaMark = Trim(sign)
            info.ParaDispName = Trim(name)
            ' IsFloat follows the F32 format, which is the same type test IntegerToF32WriteData
            ' uses to scale values on write.
            info.IsFloat = (info.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_F32)
            info.IsSkip = False
            If IsSkipCheck Then
                ' IsSkip is True when PAR_IsNotSkipPara rejects the parameter at the ADVANCED
                ' level; without IsSkipCheck every parameter is marked as not skipped.
                info.IsSkip = Not PAR_IsNotSkipPara(pno, attr, L5A_MNG.IL5A_Host.LEVL_PARAMETER.ADVANCED, DLLVersion)
            End If
            ' Bit 0 of the attribute decides in which pass WriteParaDataDLL writes this parameter.
            info.IsCommunicationSettingParameter = ((attr And &H1) <> 0)
            ' Reset here; setCustomDispParameterFlag sets it after the loop.
            info.IsCustomDispParameter = False
            info.Flg_UpDate = (flgUpDate <> 0)
            list.Add(info)
        Next

        ' paramInfo must be assigned before Commit_ParameterDP and setCustomDispParameterFlag run,
        ' because both work on the completed list in place.
        result.paramInfo = list.ToArray()

        ' 小数点位置(DPテーブル)とカスタム表示の印
        Commit_ParameterDP(result, DLLVersion)
        setCustomDispParameterFlag(result, DLLVersion)

        Return result
    End Function

    ''' <summary>
    ''' パラメータDLLの内容からパターン(ステップ)データを生成する
    ''' </summary>
    ''' <param name="IsAllPattern">Trueなら最大パターン数まで全パターン、Falseなら指定／使用中のパターン</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <param name="cancel_skipcheck">Falseならスキップ対象のパラメータを除く</param>
    ''' <param name="PatternNum">パターン番号の一覧(1～)。NothingならDLLの使用中パターン(PNO_PTN_USE)</param>
    ''' <returns>パターンデータ</returns>
    ''' <remarks>
    ''' 運転情報・セグメントのキー名は一時データ、なければ編集中データの最初のパターンにあるものを
    ''' 使い、値はDLLから(パターン番号、セグメント番号で)読む。セグメント数はDLLの使用セグメント数。
    ''' </remarks>
    Public Function GetParaDataDLLByStep(ByVal IsAllPattern As Boolean, ByVal DLLVersion As String, ByVal cancel_skipcheck As Boolean, ByVal PatternNum As List(Of Integer)) As L5A_MNG.IL5A_STP.L5A_DataStep
        Dim result As New L5A_MNG.IL5A_STP.L5A_DataStep()

        ' パターン番号
        Dim maxPattern As Integer = 0
        Dim usedCount As Integer = 0
        ' Returns one use flag per pattern, with index 0 for pattern 1, and reports the maximum
        ' pattern count and the count in use through ByRef arguments.
        Dim ptnUse() As Boolean = GetPTN_USE(DLLVersion, maxPattern, usedCount)
        Dim ptnNoList As New List(Of Integer)
        ' IsAllPattern takes priority over PatternNum, which takes priority over the use flags.
        ' For example, flags {True, False, True} without PatternNum give patterns 1 and 3.
        ' PatternNum is taken as given, without range or duplicate checks.
        If IsAllPattern Then
            For i As Integer = 1 To maxPattern
                ptnNoList.Add(i)
            Next
        ElseIf Not IsNothing(PatternNum) Then
            ptnNoList.AddRange(PatternNum)
        Else
            For i As Integer = 0 To ptnUse.Length - 1
                If ptnUse(i) Then ptnNoList.Add(i + 1)
            Next
        End If

        ' キー名のひな形
        Dim template As L5A_MNG.IL5A_STP.PatternData = Nothing
        ' Key names come from the first non-Nothing pattern of the temporary data, or of the
        ' working data when the temporary data has none. If both lack patterns, statKeys and
        ' segKeys stay Nothing and every pattern gets Nothing parameter lists.
        For Each source As L5AData In New L5AData() {_L5ATempData, _L5AWorkData}
            If IsNothing(source) OrElse IsNothing(source.StepData) OrElse IsNothing(source.StepData.PatternDatas) Then Continue For
            For Each ptn As L5A_MNG.IL5A_STP.PatternData In source.StepData.PatternDatas
                If Not IsNothing(ptn) Then
                    template = ptn
                    Exit For
                End If
            Next
            If Not IsNothing(template) Then Exit For
        Next

        Dim statKeys() As L5A_MNG.IL5A_PAR.ParameterInfomation = Nothing
        Dim segKeys() As L5A_MNG.IL5A_PAR.ParameterInfomation = Nothing
        If Not IsNothing(template) Then
            If Not IsNothing(template.PROG_STAT) Then statKeys = template.PROG_STAT.paramInfo
            ' Only the first segment supplies segment key names, so every segment of every pattern
            ' is read with the same key list.
            If Not IsNothing(template.PROG_SEG) AndAlso template.PROG_SEG.Length > 0 AndAlso Not IsNothing(template.PROG_SEG(0)) Then
                segKeys = template.PROG_SEG(0).paramInfo
            End If
        End If

        Dim pnameNo As Integer = 0
        ' The return value is ignored; if the name is unknown, pnameNo stays 0 and pattern names
        ' are read with parameter number 0.
        PAR_GetParameterNoByName("PNO_PTN_PNAME", pnameNo, DLLVersion)
        ' Read once for all patterns; each pattern is given the result of Clone() rather than this
        ' shared object.
        Dim baseParameter As L5A_MNG.IL5A_STP.BaseParameter = pluginSTP.GetPTNBaseParameter(DLLVersion, L5A_MNG.IL5A_Host.DLLType.None)

        Dim patterns As New List(Of L5A_MNG.IL5A_STP.PatternData)
        For Each ptnNo As Integer In ptnNoList
            Dim ptn As New L5A_MNG.IL5A_STP.PatternData
            ptn.PTN_No = ptnNo
            Dim pname As String = String.Empty
            ' The pattern name is read at segment 1, the same segment number used for the status
            ' parameters.
            PTN_GetParameter(pnameNo, pname, DLLVersion, , ptnNo, 1)
            ptn.PTN_PNAME = pname
            If Not IsNothing(baseParameter) Then
                ptn.BaseParameter = CType(baseParameter.Clone(), L5A_MNG.IL5A_STP.BaseParameter)
            End If

            ' 運転情報（セグメント番号1）
            ptn.PROG_STAT = New L5A_MNG.IL5A_STP.DataSTAT
            ptn.PROG_STAT.paramInfo = readPtnParamInfo(statKeys, DLLVersion, ptnNo, 1, cancel_skipcheck)

            ' セグメント
            Dim segCount As Integer = GetPTN_USE_SEG(DLLVersion, ptnNo)
            ' A negative count from the DLL is treated as 0. ReDim to index -1 then leaves an
            ' empty, non-Nothing segment array, which WritePtnDataDLL's segment loop iterates zero
            ' times.
            If segCount < 0 Then segCount = 0
            ReDim ptn.PROG_SEG(segCount - 1)
            For segNo As Integer = 1 To segCount
                ptn.PROG_SEG(segNo - 1) = New L5A_MNG.IL5A_STP.DataSEG
                ' Segment numbers are 1-based for the DLL and 0-based in PROG_SEG.
                ptn.PROG_SEG(segNo - 1).paramInfo = readPtnParamInfo(segKeys, DLLVersion, ptnNo, segNo, cancel_skipcheck)
            Next
            patterns.Add(ptn)
        Next

        result.PatternDatas = patterns.ToArray()
        ' PatternNum records the pattern numbers actually used, in the same order as PatternDatas.
        result.PatternNum = New List(Of Integer)(ptnNoList)
        Return result
    End Function

    ''' <summary>
    ''' キー名の一覧の各パラメータをパターン番号・セグメント番号でDLLから読む
    ''' </summary>
    ''' <returns>読めたパラメータ（keysがNothingならNothing）</returns>
    Private Function readPtnParamInfo(ByVal keys() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal DLLVersion As String, ByVal ptnNo As Integer, ByVal segNo As Integer, ByVal cancel_skipcheck As Boolean) As L5A_MNG.IL5A_PAR.ParameterInfomation()
        ' Returning Nothing rather than an empty array is what lets WritePtnDataDLL's Nothing
        ' checks skip the list.
        If IsNothing(keys) Then
            Return Nothing
        End If
        Dim list As New List(Of L5A_MNG.IL5A_PAR.ParameterInfomation)
        For Each key As L5A_MNG.IL5A_PAR.ParameterInfomation In keys
            If IsNothing(key) OrElse String.IsNullOrEmpty(key.paraKeyName) Then Continue For
            Dim pno As Integer = 0
            ' Template keys that this DLL version does not know are dropped, so the result can be
            ' shorter than keys.
            If Not PAR_GetParameterNoByName(key.paraKeyName, pno, DLLVersion) Then Continue For

            ' The clone keeps the template's attribute, byte length and flags. paramNo, data, type
            ' and decimal point are then replaced from the DLL, each only when its read succeeds;
            ' otherwise the template's value remains.
            Dim info As L5A_MNG.IL5A_PAR.ParameterInfomation = CType(key.Clone(), L5A_MNG.IL5A_PAR.ParameterInfomation)
            info.paramNo = pno
            ' The skip check uses the template's attribute; with cancel_skipcheck True, every
            ' known key is kept.
            If Not cancel_skipcheck AndAlso Not PAR_IsNotSkipPara(pno, info.ParaAttr, L5A_MNG.IL5A_Host.LEVL_PARAMETER.ADVANCED, DLLVersion) Then
                Continue For
            End If
            Dim data As String = String.Empty
            If PTN_GetParameter(pno, data, DLLVersion, , ptnNo, segNo) Then
                info.ParaData = Trim(data)
            End If
            Dim paraType As Integer = 0
            If PAR_GetType(pno, paraType, DLLVersion) Then
                info.ParaType = CType(paraType, L5A_MNG.IL5A_Host.TE_PARA_TYPE)
            End If
            Dim dp As Integer = 0
            ' The decimal point is read per pattern and segment, not from the DP table that
            ' Commit_ParameterDP uses.
            If PTN_GetDPReal(pno, dp, DLLVersion, , ptnNo, segNo) Then
                info.ParaDecimalPoint = dp
            End If
            list.Add(info)
        Next
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' paramInfo内に指定されているパラメータ情報にてパラメータオブジェクトを取得する
    ''' </summary>
    ''' <param name="readParaInfo"></param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetReadParameter(readParaInfo As L5A_MNG.IL5A_PAR.L5A_DataParameter, Optional ByVal DLLVersion As String = "") As L5A_MNG.IL5A_PAR.L5A_DataParameter

        '返り値用パラメータ生成
        Dim rtnParaInfo As New L5A_MNG.IL5A_PAR.L5A_DataParameter()

        ' Next free index in the result; the array grows by one for each key name the DLL
        ' resolves.
        Dim inCnt As Integer = 0
        Dim iRtn As Integer = 0

        'パラメータ名の指定があればパラメータ№、パラメータ情報に置き換えを行う
        For i As Integer = 0 To UBound(readParaInfo.paramInfo)

            ' iRtn receives the parameter number. Entries with an unknown key name are left out,
            ' so result indexes need not match the input's.
            If PAR_GetParameterNoByName(readParaInfo.paramInfo(i).paraKeyName, iRtn, DLLVersion) Then

                ReDim Preserve rtnParaInfo.paramInfo(inCnt)
                Dim addParaInfo As New L5A_MNG.IL5A_PAR.ParameterInfomation

                '取得していると推測されるパラメータ情報の追加
                addParaInfo = readParaInfo.paramInfo(i)
                ' Only paramNo is newly resolved; key name and data are carried over from the
                ' input element.
                addParaInfo.paramNo = iRtn              'パラメータ№の追加
                addParaInfo.paraKeyName = readParaInfo.paramInfo(i).paraKeyName     'パラメータキー名
                addParaInfo.ParaData = readParaInfo.paramInfo(i).ParaData
                rtnParaInfo.paramInfo(inCnt) = addParaInfo
                inCnt += 1

            End If


        Next

        ' When no name resolves, paramInfo is whatever the L5A_DataParameter constructor set.
        Return rtnParaInfo

    End Function

    ''' <summary>
    ''' データをfloat32に変換する（書込み前処理）
    ''' </summary>
    ''' <param name="Data">書込みデータ</param>
    ''' <param name="dataType">データタイプ</param>
    ''' <param name="dp">小数点位置データ</param>
    ''' <returns>変換後の書込みデータ</returns>
    ''' <remarks>PMD_PID</remarks>
    Private Function IntegerToF32WriteData(ByVal Data As String, ByVal dataType As L5A_MNG.IL5A_Host.TE_PARA_TYPE, ByVal dp As Integer) As String

        ' Types other than F32 return Data unchanged.
        Dim F32WriteData As String = Data

        '書込みタイプがfloatであればdpの値だけ除算する
        If dataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_F32 Then
            ' For example, Data "1234" with dp 2 gives 1234 × 10^-2 = 12.34, returned as "12.34";
            ' dp 0 leaves the value unchanged. Parsing and ToString use the current culture, and
            ' non-numeric Data throws FormatException to the caller.
            Dim convData As Double = Double.Parse(F32WriteData)
            convData *= (10.0 ^ (0 - dp))
            F32WriteData = convData.ToString
        End If

        Return F32WriteData

    End Function

    ''' <summary>
    ''' パラメータデータの書込みを行う（DLL）
    ''' </summary>
    ''' <param name="PARA_VER">DLLバージョン</param>
    ''' <param name="paraData">パラメータデータ</param>
    ''' <param name="CancelErrMsg">PAR_SetParameterの結果エラーとしない場合はTrue</param>
    ''' <remarks></remarks>
    Private Sub WriteParaDataDLL(ByVal PARA_VER As String, ByRef paraData As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.L5A_DataParameter, Optional ByVal CancelErrMsg As Boolean = False)

        ' Any exception ends the remaining writes with a message; writes already made stay, and
        ' paraData is not replaced by the GetParaDataDLL result.
        Try
            '本処理で使用するRDV, PYS, Alarm設定に関するリストの生成
            'RDV
            Dim i, j, k As Integer
            ' The RDV and PYS checkers are first given every parameter, so their decisions during
            ' the write passes can depend on parameters that appear later in paraData. After all
            ' passes, paraData is replaced by a fresh display read of the DLL that includes ladder
            ' parameters and has no skip marks.
            Dim rdv_check As New RDV_Check
            For i = 0 To paraData.paramInfo.Length - 1
                rdv_check.SetRDV_Value(paraData.paramInfo(i).paraKeyName, paraData.paramInfo(i).paramNo,
                                       paraData.paramInfo(i).ParaData, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)
            Next i

            ' Four PYS checkers, created with 1 to 4; each one receives every parameter, including
            ' its IsSkip flag.
            Dim pys_check(3) As PYS_Check
            pys_check(0) = New PYS_Check(1)
            pys_check(1) = New PYS_Check(2)
            pys_check(2) = New PYS_Check(3)
            pys_check(3) = New PYS_Check(4)
            For i = 0 To paraData.paramInfo.Length - 1
                For j = 0 To pys_check.Length - 1
                    pys_check(j).SetValue(paraData.paramInfo(i).paraKeyName, paraData.paramInfo(i).paramNo,
                                          paraData.paramInfo(i).ParaData, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint, paraData.paramInfo(i).IsSkip)
                Next j
            Next i

            '二重Write禁止の判定
            Dim Do_write As New DoubleWriteParamList
            ' Set per parameter by CanDoubleWrite; when True, item_doubleW holds a high and a low
            ' parameter to write.
            Dim f_DoubleW As Boolean
            Dim item_doubleW As DoubleWriteParamList.doubleWriteParam
            Dim F32WriteData As String
            'パラメータ内容未設定の場合の対策
            For k = 0 To 2
                '原因でバグが発生しているため、include_specialParam_datasに渡していないデータは後述の処理を行わない
                For i = 0 To UBound(paraData.paramInfo)

                    ' Three passes over paraData. k = 0 writes parameters that are not
                    ' communication settings, k = 1 writes those that are (CBool(1) is True), and
                    ' k = 2 again takes non-communication ones (2 Mod 2 = 0), now limited to
                    ' custom display parameters. A custom display parameter that is not a
                    ' communication setting is therefore written twice: once before and once after
                    ' the communication settings.
                    If paraData.paramInfo(i).IsCommunicationSettingParameter = CBool(k Mod 2) Then
                        If k = 2 And Not paraData.paramInfo(i).IsCustomDispParameter Then
                            '2度目のforはカスタム表示対象パラメータのみ処理する
                            Continue For
                        End If
                        Dim paramInfo As L5A_MNG.IL5A_PAR.ParameterInfomation = paraData.paramInfo(i)

                        ' BCD and INFO values are passed on as they are. ASCII is padded with
                        ' blanks to ParaMaxByteLength - 1 characters (a size of 8 gives 9, padded
                        ' to 8). Other types go through ProcessingDivision, where ParaData in
                        ' parentheses sends a copy to the ByRef dispValue, so only the converted
                        ' write value comes back into paramInfo.ParaData.
                        If paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_BCD Or paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_INFO Then
                            'BCD, INFOは処理済のためなにもしない
                        ElseIf paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_ASCII Then
                            'ASCIIの場合、右側に半角スペースで手当する
                            paramInfo.ParaData = paramInfo.ParaData.PadRight(paramInfo.ParaMaxByteLength - 1, " "c)
                        Else
                            'いままでにない特殊処理用としては本ルーチンを使用する
                            ProcessingDivision(paramInfo.ParaAttr And &HF8, (paramInfo.ParaData), paramInfo.ParaData, _L5ATempData.SystemData.PARA_VER)
                        End If
                        'パラメーターの小数点位置をF32書込み時の数値に変換する()
                        F32WriteData = IntegerToF32WriteData(paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint)
                        item_doubleW = New DoubleWriteParamList.doubleWriteParam
                        ' Evaluated before the limit check, but the double write itself only
                        ' happens when the limit check below passes.
                        f_DoubleW = Do_write.CanDoubleWrite(paramInfo.paraKeyName, paramInfo.paramNo, paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint, item_doubleW)

                        'RTCはここで日付変換を行う。それ以外は何もしない
                        If PAR_IsNotLimitPara(paramInfo.paramNo, F32WriteData, _L5ATempData.SystemData.PARA_VER) Then
                            ' Everything from here to the double write runs only when
                            ' PAR_IsNotLimitPara accepts the scaled value; otherwise neither this
                            ' parameter nor its linked values are written.
                            Dim flg_PYS As Boolean = False
                            'マルチレンジの場合にPMD値を書込む
                            '動的レンジを考慮
                            For j = 0 To pys_check.Length - 1
                                ' A parameter that is the PMD key of any PYS checker is excluded
                                ' from the direct write of its own value below.
                                If pys_check(j).IsPMD_PYS(paramInfo.paraKeyName) Then
                                    flg_PYS = True
                                    Exit For
                                End If
                            Next
                            Dim rdv_res As RDVCheckResult
                            ' Can_Write_RDV writes the RDV value first and then the parameter.
                            ' Not_Write suppresses the parameter's own write, and any other result
                            ' writes only the parameter.
                            rdv_res = rdv_check.CanWritePID(paramInfo.paraKeyName)
                            If rdv_res = RDVCheckResult.Can_Write_RDV Then
                                F32WriteData = IntegerToF32WriteData(rdv_check.RDV_Value, rdv_check.RDV_TYPE, rdv_check.RDV_DP)
                                PAR_SetParameter(rdv_check.RDV_No, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                            End If
                            If rdv_res <> RDVCheckResult.Not_Write Then
                                If flg_PYS = False Then
                                    F32WriteData = IntegerToF32WriteData(paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint)
                                    PAR_SetParameter(paramInfo.paramNo, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                                End If
                            End If
                            For j = 0 To pys_check.Length - 1
                                ' The first PYS checker whose indexer returns True for this key
                                ' writes its PMD value, then up to 11 pairs of values from
                                ' GetValue(True) and GetValue(False), skipping Nothing results.
                                ' Exit For stops later checkers from also writing for the same
                                ' key.
                                If pys_check(j)(paramInfo.paraKeyName) Then
                                    F32WriteData = IntegerToF32WriteData(pys_check(j).PMD_Value, pys_check(j).PMD_TYPE, pys_check(j).PMD_DP)
                                    PAR_SetParameter(pys_check(j).PMD_No, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                                    For n As Integer = 1 To 11 Step 1
                                        Dim item As CheckParameter = pys_check(j).GetValue(True)
                                        If Not IsNothing(item) Then
                                            F32WriteData = IntegerToF32WriteData(item.Value, item.Para_Type, item.DP)
                                            PAR_SetParameter(item.ParamNo, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                                        End If
                                        item = pys_check(j).GetValue(False)
                                        If Not IsNothing(item) Then
                                            F32WriteData = IntegerToF32WriteData(item.Value, item.Para_Type, item.DP)
                                            PAR_SetParameter(item.ParamNo, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next

                            'パラメータ情報をDLLへ書込む
                            If f_DoubleW = True Then
                                ' The high value is written before the low value.
                                F32WriteData = IntegerToF32WriteData(item_doubleW.HiValue, item_doubleW.HiParamType, item_doubleW.HiDP)
                                PAR_SetParameter(item_doubleW.HiParamNo, F32WriteData, _L5ATempData.SystemData.PARA_VER)

                                F32WriteData = IntegerToF32WriteData(item_doubleW.LowValue, item_doubleW.LowParamType, item_doubleW.LowDP)
                                PAR_SetParameter(item_doubleW.LowParamNo, F32WriteData, _L5ATempData.SystemData.PARA_VER)
                            End If
                        End If 'パラメータ内容未設定の場合は以降の処理を行わない

                        paramInfo = Nothing

                    End If 'パラメータの抽出
                Next    'パラメータデータ数
            Next

            '一時データの再取得
            'ES1030257 2017.09.10  パラメータ操作時の内部データの不整合を改善するため、
            '                      一時保管データデータの再取得処理を書込み前に移動
            paraData = GetParaDataDLL(PARA_VER, True, True, False)

        Catch ex As Exception
            NeptuneMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' パターンデータの書込みを行う（DLL）
    ''' </summary>
    ''' <param name="PARA_VER">DLLバージョン</param>
    ''' <param name="paraData">パラメータデータ</param>
    ''' <param name="CancelErrMsg">PAR_SetParameterの結果エラーとしない場合はTrue</param>
    ''' <remarks></remarks>
    Private Sub WritePtnDataDLL(ByVal PARA_VER As String, ByRef paraData As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep, Optional ByVal CancelErrMsg As Boolean = False)

        Try

            Dim PatternNoParaNO As Integer      'パターンNo
            Dim i, c As Integer
            Dim iPtnNo As Integer

            'パターン名称のパラメータ№を先に取得
            PatternNoParaNO = 0
            ' Looked up once for all patterns; if the name is unknown, the number stays 0.
            PAR_GetParameterNoByName("PNO_PTN_PNAME", PatternNoParaNO, PARA_VER)

            For i = 0 To UBound(paraData.PatternDatas)

                'Nothingの場合はそれ以降の処理を行わない
                If paraData.PatternDatas(i) Is Nothing Then Continue For

                ' The pattern number sent to the DLL comes from PTN_No, not from the array index.
                iPtnNo = paraData.PatternDatas(i).PTN_No

                'パターン名称の書込み
                PTN_SetParameter(PatternNoParaNO, paraData.PatternDatas(i).PTN_PNAME, PARA_VER, 0, iPtnNo, 1)

                'パターンステータスパラメータの書込み
                If Not (paraData.PatternDatas(i).PROG_STAT.paramInfo Is Nothing) Then
                    ' Only parameters whose IsCommunicationSettingParameter is False are written,
                    ' for the status list and for each segment list; status parameters go to
                    ' segment 1.
                    WritePtnDataDLLByParaInfo(paraData.PatternDatas(i).PROG_STAT.paramInfo, False, iPtnNo, 1, PARA_VER)
                End If

                For c = 0 To UBound(paraData.PatternDatas(i).PROG_SEG)
                    If paraData.PatternDatas(i).PROG_SEG(c).paramInfo IsNot Nothing Then

                        ' Array index c corresponds to segment number c + 1.
                        WritePtnDataDLLByParaInfo(paraData.PatternDatas(i).PROG_SEG(c).paramInfo, False, iPtnNo, c + 1, PARA_VER)

                    End If
                Next

            Next

        Catch ex As Exception
            ' An exception stops the remaining patterns; patterns written before it stay written.
            NeptuneMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' パターンデータの書込みを行う（DLL）
    ''' </summary>
    ''' <param name="paraInfo">パラメータ情報群</param>
    ''' <param name="IsCommunicationSettingParameter">通信設定パラメータならTrue</param>
    ''' <param name="iPtnNo">パターン番号</param>
    ''' <param name="iSegNo">セグメント番号</param>
    ''' <param name="PARA_VER">DLLバージョン</param>
    ''' <remarks></remarks>
    Private Sub WritePtnDataDLLByParaInfo(ByRef paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal IsCommunicationSettingParameter As Boolean, ByVal iPtnNo As Integer, ByVal iSegNo As Integer, ByVal PARA_VER As String)
        ' A new DoubleWriteParamList is created on every call, so nothing in it carries over
        ' between segments or patterns.
        Dim Do_write As New DoubleWriteParamList
        Dim i As Integer
        Dim F32WriteData As String
        Dim f_DoubleW As Boolean
        Dim item_doubleW As DoubleWriteParamList.doubleWriteParam

        For i = 0 To UBound(paraInfo)
            ' Parameters whose communication flag differs from the argument are skipped entirely.
            If paraInfo(i).IsCommunicationSettingParameter = IsCommunicationSettingParameter Then

                Dim paramInfo As L5A_MNG.IL5A_PAR.ParameterInfomation = paraInfo(i)

                ' Unlike WriteParaDataDLL, ALM values are also passed through unchanged here.
                ' ASCII is padded, and other types go through ProcessingDivision with the caller's
                ' PARA_VER.
                If paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_BCD Or paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_INFO Or paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_ALM Then
                    'BCD, INFO, ALARMは処理済のためなにもしない
                ElseIf paramInfo.ParaType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_ASCII Then
                    'ASCIIの場合、右側に半角スペースで手当する
                    paramInfo.ParaData = paramInfo.ParaData.PadRight(paramInfo.ParaMaxByteLength - 1, " "c)
                Else
                    'いままでにない特殊処理用としては本ルーチンを使用する
                    ProcessingDivision(paramInfo.ParaAttr And &HF8, (paramInfo.ParaData), paramInfo.ParaData, PARA_VER)
                End If
                'パラメーターの小数点位置をF32書込み時の数値に変換する()
                F32WriteData = IntegerToF32WriteData(paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint)
                ' A value is written with PTN_SetParameter only when PTN_IsNotLimitPara accepts it
                ' for this pattern and segment; no RDV or PYS values are written on this path.
                item_doubleW = New DoubleWriteParamList.doubleWriteParam
                f_DoubleW = Do_write.CanDoubleWrite(paramInfo.paraKeyName, paramInfo.paramNo, paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint, item_doubleW)
                'パターンデータの場合、ここで規定範囲のみ書込む
                If PTN_IsNotLimitPara(paramInfo.paramNo, F32WriteData, PARA_VER, , iPtnNo, iSegNo) Then
                    'パラメーターの小数点位置をF32書込み時の数値に変換する()
                    F32WriteData = IntegerToF32WriteData(paramInfo.ParaData, paramInfo.ParaType, paramInfo.ParaDecimalPoint)
                    'パラメータ情報をDLLへ書込む
                    PTN_SetParameter(paramInfo.paramNo, F32WriteData, PARA_VER, 0, iPtnNo, iSegNo)
                End If

                paramInfo = Nothing

            End If
        Next
    End Sub


#End Region

#Region "特定データ書込み処理"

    ''' <summary>
    ''' Turns a display value into the value written to the DLL according to specialValue, and for
    ''' some codes rewrites dispValue into its display form. writeData starts as the trimmed display
    ''' value and stays that way for 0 and for codes not handled here. errorFlg reports input that
    ''' could not be converted.
    ''' </summary>
    Public Sub ProcessingDivision(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String, ByVal DLLVersion As String, Optional ByRef errorFlg As Boolean = False, Optional ByRef hexFlg As Boolean = False)

        If dispValue.IndexOf(",") > 0 Then
            writeData = Trim(dispValue)
        Else
            writeData = Trim(dispValue)
        End If


        ' Codes 1, 2, 13, 14 and 19 map zero to a label, code 3 handles hex, codes 4, 12, 13 and
        ' 14 handle time values, code 18 handles SD, and codes 20 to 27 go to their own helper
        ' routines.
        If specialValue <> 0 Then
            Dim progTmuVal As Integer = -1
            Dim progTmuNum As String = "0"
            If specialValue = 1 Then
                'OFFのチェック
                ZeroDataChange(0, dispValue, writeData)
            ElseIf specialValue = 2 Then
                'AUTOのチェック
                ZeroDataChange(1, dispValue, writeData)
            ElseIf specialValue = 3 Then
                ' Code 3: hexFlg or a non-numeric entry means dispValue is hex. Convert.ToInt32
                ' with base 16 turns "FF" into 255, and a bad digit sets errorFlg while writeData
                ' keeps the trimmed input.
                If hexFlg Or Not IsNumeric(dispValue) Then
                    '16進表示の場合
                    Try
                        writeData = Convert.ToInt32(dispValue, 16)
                    Catch ex As Exception
                        errorFlg = True
                    End Try
                Else
                    '数値の場合（入力OK）
                    writeData = dispValue
                    ' A decimal entry is written as typed and displayed as hex with at least two
                    ' digits: "10" becomes "A", then "0A".
                    dispValue = Hex(dispValue)
                    If dispValue.Length < 2 Then
                        dispValue = "0" & dispValue
                    End If
                End If
            ElseIf specialValue = 4 Then
                'TMY 時間形式のデータの場合
                TimeFormatChange(0, dispValue, writeData, errorFlg)
            ElseIf specialValue = 12 Then
                'PNO_PROG_TMUの取得
                Me.PAR_GetParameterNoByName("PNO_PROG_TMU", progTmuVal, DLLVersion)
                ' The current PNO_PROG_TMU value selects the time base for TimeFormatChange. If it
                ' is not an integer, Integer.Parse throws and the exception leaves this method.
                Me.PAR_GetParameter(progTmuVal, progTmuNum, DLLVersion)
                TimeFormatChange(Integer.Parse(progTmuNum), dispValue, writeData, errorFlg)
            ElseIf specialValue = 13 Then
                'OFFのチェック
                ZeroDataChange(0, dispValue, writeData)
                ' Code 13: a zero value becomes OFF and is written as 0 without time conversion;
                ' other values are converted as for code 12.
                If dispValue.Equals("OFF") Then
                    Exit Sub
                End If
                'PNO_PROG_TMUの取得
                Me.PAR_GetParameterNoByName("PNO_PROG_TMU", progTmuVal, DLLVersion)
                Me.PAR_GetParameter(progTmuVal, progTmuNum, DLLVersion)
                TimeFormatChange(Integer.Parse(progTmuNum), dispValue, writeData, errorFlg)
            ElseIf specialValue = 14 Then
                'No Monitorのチェック
                ZeroDataChange(2, dispValue, writeData)
                ' Code 14 works like code 13, with "-" as the zero label.
                If dispValue.Equals("-") Then
                    Exit Sub
                End If
                'PNO_PROG_TMUの取得
                Me.PAR_GetParameterNoByName("PNO_PROG_TMU", progTmuVal, DLLVersion)
                Me.PAR_GetParameter(progTmuVal, progTmuNum, DLLVersion)
                TimeFormatChange(Integer.Parse(progTmuNum), dispValue, writeData, errorFlg)
            ElseIf specialValue = 18 Then
                'SD, maxの時の小数点位置
                If dispValue.IndexOf(",") > 0 Then
                    ' Code 18: a comma is read as a decimal point. "-5.1" and "SD" both write -5.1
                    ' and display SD; any other value is written as trimmed and displayed with the
                    ' current culture's separator. For example, "1,5" becomes "1.5" and, under a
                    ' culture whose separator is a comma, is displayed as "1,5" again.
                    dispValue = Trim(dispValue).Replace(",", ".")
                End If
                If Trim(dispValue).Equals("-5.1") Or Trim(dispValue).Equals("SD") Then
                    writeData = "-5.1"
                    dispValue = "SD"
                Else
                    dispValue = dispValue.Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                End If
            ElseIf specialValue = 19 Then
                '-R-パラメータの処理
                ZeroDataChange(3, dispValue, writeData)
            ElseIf specialValue = 20 Then
                'PMD_BAR -----------
                special_TMU_BAR_65535(specialValue, dispValue, writeData, errorFlg)
            ElseIf specialValue = 21 Then
                'DI_FIL---------
                special_CONT_1000(specialValue, dispValue, writeData)
            ElseIf specialValue = 22 Then
                'OUT_RANGE1
                special_CONT_M20000(specialValue, dispValue, writeData)
            ElseIf specialValue = 25 Then
                '対象が警報設定（該当データのみ）
                special_CONT_OFF(specialValue, dispValue, writeData)
            ElseIf specialValue = 26 Then
                '時間形式のデータ（０＝ＯＦＦ）
                special_TMRT(specialValue, dispValue, writeData)
            ElseIf specialValue = 27 Then
                '-1対応の秒表示
                special_TMU_BAR_MINUS_1(specialValue, dispValue, writeData, errorFlg)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Maps a zero value to a label and back: mode 0 is OFF, 1 is AUTO, 2 is "-" and 3 is R.
    ''' </summary>
    Private Sub ZeroDataChange(ByVal changeMode As Integer, ByRef dispValue As String, ByRef writeData As String)
        Dim arg As String = ""
        Select Case changeMode
            Case 0 : arg = "OFF"
            Case 1 : arg = "AUTO"
            Case 2 : arg = "-"
            Case 3 : arg = "R"
        End Select
        ' Exactly "0" is written as 0 and shown as the label. The label itself is written as 0 and
        ' shown unchanged.
        If dispValue.Equals("0") Then
            writeData = dispValue
            dispValue = arg
        ElseIf dispValue.Equals(arg) Then
            writeData = "0"
        Else
            ' Other text is parsed with the current culture. A numeric zero such as "0.0" is shown
            ' as the label while writeData keeps its prior value, a non-zero number changes
            ' nothing, and unparseable text empties writeData.
            Try
                If Double.Parse(dispValue).Equals(0) Then
                    dispValue = arg
                End If
            Catch ex As Exception
                writeData = String.Empty
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Converts an upper.lower entry (time_h and time_m) into a total count of lower units for
    ''' writeData, and normalises dispValue to upper.lower with two lower digits. An empty writeData
    ''' with errorFlg set means the entry was rejected.
    ''' </summary>
    Private Sub TimeFormatChange(ByVal progTmu As Integer, ByRef dispValue As String, ByRef writeData As String, ByRef errorFlg As Boolean) Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TimeFormatChange
        Try
            ' Lower units per upper unit: 60 by default, 24 when progTmu is 2.
            Dim tenniru As Integer = 60
            Dim time_h As Integer
            Dim time_m As Integer

            dispValue = ExPeriodNumberToGlobalNumber(dispValue)

            '数字じゃなければエラー
            If Not IsNumeric(dispValue) Then
                errorFlg = True
                writeData = String.Empty
                Return
            End If

            If progTmu = 2 Then tenniru = 24

            ' Accepted only when the value is non-negative and the decimal separator is neither
            ' the first nor the last character, so ".5" and "5." are rejected.
            If Double.Parse(dispValue) >= 0 And Not InStr(dispValue, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) = 1 And Not InStr(dispValue, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) = dispValue.Length Then
                If InStr(dispValue, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) = 0 Then
                    '小数点なし
                    writeData = Integer.Parse(dispValue).ToString()
                    ' Without a separator, the number is already in lower units: "125" with base
                    ' 60 writes 125 and displays "2.05".
                    dispValue = Fix(Integer.Parse(dispValue) / tenniru).ToString() & "." & (Integer.Parse(dispValue) Mod tenniru).ToString("00")
                Else

                    '小数点あり
                    time_h = Integer.Parse(Mid(dispValue, 1, InStr(dispValue, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) - 1))
                    ' Only the first two digits after the separator count as the lower part, so
                    ' "1.5" means 1 and 5 (write 65, display "1.05"). An overflowing lower part
                    ' carries: "1.75" gives 2 and 15, written as 135 and displayed as "2.15".
                    time_m = Integer.Parse(Mid(dispValue, InStr(dispValue, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) + 1, 2))
                    If (Fix(time_m / tenniru)) >= 1 Then
                        time_h += Integer.Parse(Fix(time_m / tenniru).ToString())
                        time_m = Integer.Parse(time_m.ToString()) Mod tenniru
                    End If
                    writeData = (time_h * tenniru + time_m).ToString()
                    ' The display always uses a period, whatever the culture's decimal separator.
                    dispValue = time_h.ToString() & "." & time_m.ToString("00")

                End If

            Else
                errorFlg = True
                writeData = String.Empty
            End If


        Catch ex As Exception
            ' Any parse failure or overflow in the steps above is reported as an entry error with
            ' an empty writeData.
            errorFlg = True
            writeData = String.Empty
        End Try

    End Sub

#End Region


End Class
