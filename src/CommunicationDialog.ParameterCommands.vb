' Builds the read/write step sequences that the dialog runs for a parameter download and for an
' initialization, and reacts to replies while an initialization runs.
' SetCommand_Download_Parameter fills a CommExecType with ordered steps, each holding a list of
' key/value addresses. It calls SetCommand_Download_CommunicationParameter to add an optional step
' for communication-setting parameters. SetCommand_Download_Initialize builds a short
' write-then-read sequence. Recived_Exec_Initialize looks at the step reached by entry 3 of
' _CommExecType: it starts a polling timer at step 0, and at step 1 it finishes on a zero read or
' gives up when that timer expires.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ポーリングをいつまで投げるか。タイムアウト管理
    ''' </summary>
    Private _pollingTimeout As pollingtimeout

    ''' <summary>
    ''' Takes CommExec by value, marks it as a download and returns it with a fixed order of steps:
    ''' read CTLMD and LADDER_SELECT, set PNO_NPT_WRITTING, switch LADDER_SELECT and CTLMD, write
    ''' SMP, one large parameter write step, then an optional communication step.
    ''' </summary>
    Private Function SetCommand_Download_Parameter(ByVal CommExec As IL5A_Host.CommExecType, _
                                                   ByVal DLLVersion As String _
                                                   ) As IL5A_Host.CommExecType

        ' Index is the step slot being filled; it moves forward one step at a time, and only the
        ' communication helper can step it back.
        Dim Index As Integer = 0
        Dim nptlist As IL5A_PAR.L5A_DataParameter
        Dim L5A_DataParameter As Integer
        Dim doubleWriteCheck = New DoubleWriteParamList()

        ' Every entry of nptlist.paramInfo is scanned twice below, and its order sets the order of
        ' addresses in the main write step.
        nptlist = Host.GetParaDataDLL(DLLVersion, False, True, True)

        CommExec.Type = IL5A_Host.CommunicationTypes.Download
        ' The returned sequence starts at step 0.
        CommExec.Index = 0
        ' Nine slots (0 to 8) are reserved. Steps 0 to 6 are always filled here and step 7 only by
        ' the communication helper; the ReDim Preserve before the return cuts the array back to
        ' the last index used.
        ReDim CommExec._CommMode(8)

        'PNO_CTLMD PMDのデータがPSTのデータと異なる場合はPMD⇒PYSコマンドが必要
        'PNO_LADDER_SELECT
        Index = 0
        ' Step 0 only reads PNO_CTLMD and PNO_LADDER_SELECT; no data is set on these addresses.
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.ReadData
        CommExec._CommMode(Index).Text = String.Empty
        ReDim Preserve CommExec._CommMode(Index).AdrList(1)
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_CTLMD"
        CommExec._CommMode(Index).AdrList(1).KeyName = "PNO_LADDER_SELECT"

        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = String.Empty
        ReDim Preserve CommExec._CommMode(Index).AdrList(0)
        ' Step 1 sets PNO_NPT_WRITTING to 1. A matching write of 0 is appended to the last write
        ' step only when the system configuration block near the end runs.
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_NPT_WRITTING"
        With CommExec._CommMode(Index).AdrList(0)
            .Data = 1
        End With

        ' Both branches need an UP model; which one applies depends on whether the dialog is a
        ' simple parameter download or a Download All.
        If _mdi.IsUPModel(_L5ATempData.SystemData.GetModel()) And _dialogType = CommunicationDialogType.Download_Parameter Then
            'Up model で シンプルダウンロード時 NPTからSEGTを取得したSEGTが異なる場合にコマンド生成
            If LL50A_SEGT <> _SEGT And _RST_PRG_LOC_REM = 1 Then
                ' Grows step 1 from one address to two, so PNO_RST_PRG_LOC_REM=0 is sent in the
                ' same write as PNO_NPT_WRITTING=1.
                ReDim Preserve CommExec._CommMode(Index).AdrList(1)
                CommExec._CommMode(Index).AdrList(1).KeyName = "PNO_RST_PRG_LOC_REM"
                With CommExec._CommMode(Index).AdrList(1)
                    .Data = 0
                End With
            End If
        ElseIf _mdi.IsUPModel(_L5ATempData.SystemData.GetModel()) And _dialogType = CommunicationDialogType.Download_All Then
            'Up model で Download All時
            If _RST_PRG_LOC_REM = 1 Then
                ' Unlike the simple download branch, this one clears _RST_PRG_LOC_REM afterwards.
                ' A later build in the same dialog will not add the reset again unless the flag
                ' becomes 1 once more.
                ReDim Preserve CommExec._CommMode(Index).AdrList(1)
                CommExec._CommMode(Index).AdrList(1).KeyName = "PNO_RST_PRG_LOC_REM"
                With CommExec._CommMode(Index).AdrList(1)
                    .Data = 0
                End With

                ' 値を初期化
                _RST_PRG_LOC_REM = 0
            End If
        End If

        ' Steps 2 to 4 write LADDER_SELECT=0, then CTLMD, then LADDER_SELECT=0 again, all showing
        ' the CTLMD status text.
        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_CHANGE_CTLMD
        ReDim Preserve CommExec._CommMode(Index).AdrList(0)
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_LADDER_SELECT"
        With CommExec._CommMode(Index).AdrList(0)
            .Data = 0
        End With

        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_CHANGE_CTLMD
        ReDim Preserve CommExec._CommMode(Index).AdrList(0)
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_CTLMD"
        With CommExec._CommMode(Index).AdrList(0)
            .Data = _L5ATempData.SystemData.CTLMD
        End With
        ' Only this step receives the CTLMD timeout; the other steps keep whatever
        ' TimeoutMilliSecond they already have.
        CommExec._CommMode(Index).TimeoutMilliSecond = _commCondition.CTLMDTimeOut

        'ポーリングのインデクス
        Index += 1
        ' Records this step, always 4 here, in _download_ladderselectIndex so other code in the
        ' class can find the second LADDER_SELECT write, which the comment above calls the polling
        ' index.
        _download_ladderselectIndex = Index
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_CHANGE_CTLMD
        ReDim Preserve CommExec._CommMode(Index).AdrList(0)
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_LADDER_SELECT"
        With CommExec._CommMode(Index).AdrList(0)
            .Data = 0
        End With

        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_DOWNLOAD_PARAMETER
        ReDim Preserve CommExec._CommMode(Index).AdrList(0)
        ' Step 5 writes SMP alone, before the main parameter step.
        CommExec._CommMode(Index).AdrList(0).KeyName = "PNO_SMP"
        With CommExec._CommMode(Index).AdrList(0)
            .Data = _L5ATempData.SystemData.SMP
        End With

        ' Four PYS_Check instances, built with 1 to 4, each see the whole parameter list. Their
        ' state drives both the PMD insertion for each parameter and the trailing PYS block after
        ' the main loop.
        Dim PYSCKeck As PYS_Check() = New PYS_Check(3) {New PYS_Check(1), New PYS_Check(2), New PYS_Check(3), New PYS_Check(4)}


        ' rdvcheck collects RDV values in the first pass so that the second pass can decide, for
        ' each parameter, whether an RDV write must come first.
        Dim rdvcheck As New RDV_Check

        'RDVを全て拾い出す
        For i As Integer = 0 To nptlist.paramInfo.Length - 1
            ' This first pass sees every entry, skipped ones included, so the checkers know all
            ' values before any address is added.
            rdvcheck.SetRDV_Value(nptlist.paramInfo(i).paraKeyName, _
                                  nptlist.paramInfo(i).paramNo, _
                                  nptlist.paramInfo(i).ParaData, _
                                  nptlist.paramInfo(i).paraType, _
                                  nptlist.paramInfo(i).ParaDecimalPoint)

            For j As Integer = 0 To PYSCKeck.Length - 1
                ' Only the PYS checkers receive IsSkip; rdvcheck gets the same data without it.
                PYSCKeck(j).SetValue(nptlist.paramInfo(i).paraKeyName, _
                                                  nptlist.paramInfo(i).paramNo, _
                                                  nptlist.paramInfo(i).ParaData, _
                                                  nptlist.paramInfo(i).paraType, _
                                                  nptlist.paramInfo(i).ParaDecimalPoint, _
                                                  nptlist.paramInfo(i).IsSkip)
            Next
        Next

        ' Step 6 is the main write. ParamCount is both the number of addresses so far and the next
        ' free slot, so every append is a ReDim Preserve to ParamCount followed by ParamCount +=
        ' 1.
        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_DOWNLOAD_PARAMETER
        Dim ParamCount = 0
        For L5A_DataParameter = 0 To nptlist.paramInfo.Length - 1

            ' Skipped entries add nothing to any list, including RDV, PMD or double-write
            ' addresses.
            If nptlist.paramInfo(L5A_DataParameter).IsSkip Then
                Continue For
            End If

            ' Communication-setting parameters are left out here; the communication helper writes
            ' them in their own step.
            If Not nptlist.paramInfo(L5A_DataParameter).IsCommunicationSettingParameter Then

                Dim isPYS As Boolean = False
                For j As Integer = 0 To PYSCKeck.Length - 1
                    ' isPYS is True if any of the four checkers claims this key as a PMD/PYS
                    ' parameter.
                    If PYSCKeck(j).IsPMD_PYS(nptlist.paramInfo(L5A_DataParameter).paraKeyName) Then
                        isPYS = True
                        Exit For
                    End If
                Next

                ' Can_Write_RDV puts rdvcheck's RDV key/value ahead of the parameter, Not_Write
                ' drops the parameter, and any other result writes the parameter alone. For
                ' example, Can_Write_RDV with isPYS False moves ParamCount from n to n+2: the RDV
                ' first, then the parameter.
                Dim ret = rdvcheck.CanWritePID(nptlist.paramInfo(L5A_DataParameter).paraKeyName)
                If ret = RDVCheckResult.Can_Write_RDV Then
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = rdvcheck.RDV_KeyName
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = rdvcheck.RDV_Value
                    ParamCount += 1
                End If

                ' A parameter claimed by a PYS checker is never added itself here, even when
                ' rdvcheck allows it; an RDV address found above is still kept.
                If Not ret = RDVCheckResult.Not_Write AndAlso Not isPYS Then

                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    'Neptuneに対する通信のための処理
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = nptlist.paramInfo(L5A_DataParameter).paraKeyName
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = nptlist.paramInfo(L5A_DataParameter).ParaData

                    'ダウンロードされるデータの格納位置へカウンタを移動
                    ParamCount += 1
                End If

                'PYSが指定されているか
                For i As Integer = 0 To PYSCKeck.Length - 1
                    'PYS指定があり かつ SKIP指定ではない
                    If PYSCKeck(i)(nptlist.paramInfo(L5A_DataParameter).paraKeyName) AndAlso Not PYSCKeck(i).PMD_IsSkip Then
                        'データ出力する前にPYS指定なら、まず最初に、その第1データをPSTに書き込み
                        ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                        ' Because of Exit For, at most one PMD key/value is added for each
                        ' parameter: that of the first checker whose indexer is True for this key
                        ' and whose PMD_IsSkip is False.
                        CommExec._CommMode(Index).AdrList(ParamCount).KeyName = PYSCKeck(i).PMD_KeyName
                        CommExec._CommMode(Index).AdrList(ParamCount).Data = PYSCKeck(i).PMD_Value
                        ParamCount += 1
                        Exit For
                    End If
                Next

                ' When CanDoubleWrite accepts the parameter it fills doubleWriteValue, and two
                ' addresses follow: KeyNames(0) with HiValue, then KeyNames(1) with LowValue.
                Dim doubleWriteValue As New DoubleWriteParamList.doubleWriteParam()
                If doubleWriteCheck.CanDoubleWrite(nptlist.paramInfo(L5A_DataParameter).paraKeyName, _
                                                   0, _
                                                   nptlist.paramInfo(L5A_DataParameter).ParaData, _
                                                   nptlist.paramInfo(L5A_DataParameter).paraType, _
                                                   nptlist.paramInfo(L5A_DataParameter).ParaDecimalPoint, _
                                                   doubleWriteValue) Then
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = doubleWriteValue.KeyNames(0)
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = doubleWriteValue.HiValue
                    ParamCount += 1
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = doubleWriteValue.KeyNames(1)
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = doubleWriteValue.LowValue
                    ParamCount += 1
                End If

            End If
        Next

        'PYSが指定されているか
        For i As Integer = 0 To PYSCKeck.Length - 1
            'PYS指定があり かつ SKIP指定ではない かつ PMD_IsSkipはFalse
            If PYSCKeck(i).PYS_SEL_IsSkip And Not PYSCKeck(i).PMD_IsSkip Then
                ' For each checker with PYS_SEL_IsSkip True and PMD_IsSkip False, the PMD value
                ' comes first. Then eleven rounds of GetValue(True) and GetValue(False) follow, so
                ' each such checker adds 1 + 22 = 23 addresses at the end of step 6.
                ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                CommExec._CommMode(Index).AdrList(ParamCount).KeyName = PYSCKeck(i).PMD_KeyName
                CommExec._CommMode(Index).AdrList(ParamCount).Data = PYSCKeck(i).PMD_Value
                ParamCount += 1
                For j As Integer = 1 To 11
                    ' Each call's returned KeyName and Value become the next address, so the order
                    ' of the 22 calls is the order they are written.
                    Dim SetData As CheckParameter = PYSCKeck(i).GetValue(True)
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = SetData.KeyName
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = SetData.Value
                    ParamCount += 1

                    SetData = PYSCKeck(i).GetValue(False)
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = SetData.KeyName
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = SetData.Value
                    ParamCount += 1

                Next
            End If
        Next

        ' The extra addresses below are added only for Download All, and they go into the same
        ' step 6.
        If _dialogType = CommunicationDialogType.Download_All Then

            ' PNO_LADDER_SELECT is added only when LADDER_USE is 0, so the value written here is
            ' always 0.
            If _L5ATempData.SystemData.LADDER_USE = 0 Then
                'PNO_LADDER_SELECT
                'LADDER_USEの設定値をセットする
                ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_LADDER_SELECT"
                With CommExec._CommMode(Index).AdrList(ParamCount)
                    .Data = _L5ATempData.SystemData.LADDER_USE
                End With
                ParamCount += 1
            End If

            ' Grows AdrList by two slots at once, ParamCount and ParamCount+1, so both
            ' PNO_FILE_NAME and PNO_LOCATION_ID fit without a second ReDim.
            ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount + 1)
            CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_FILE_NAME"
            CommExec._CommMode(Index).AdrList(ParamCount).Data = _LL50AFilename

            ParamCount += 1
            CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_LOCATION_ID"
            With CommExec._CommMode(Index).AdrList(ParamCount)
                .Data = _L5ATempData.SystemData.LCID
            End With
            ParamCount += 1
        End If

        '■ システムコンフィギュレーションパラメータ
        If _dialogType = CommunicationDialogType.Download_Parameter Or _
             (_dialogType = CommunicationDialogType.Download_All _
                And _L5ATempData.SystemData.LADDER_USE = 0 _
                And _
                    (_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 6 _
                    And _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 7 _
                    And _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 8 _
                    And _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 9) _
             ) Then

            ' The block runs for every simple parameter download, and for Download All only when
            ' LADDER_USE is 0 and SYS_MODEL is outside 6 to 9. Example: Download All with
            ' LADDER_USE 0 and SYS_MODEL 7 skips it, so no communication step is built and no
            ' PNO_NPT_WRITTING=0 is appended.
            Dim COMWRValue = String.Empty
            'NPTに通信関連の設定情報がある場合、コマンドを作成する
            SetCommand_Download_CommunicationParameter(CommExec, Index, COMWRValue, DLLVersion)

            'PNO_NPT_WRITTING
            ParamCount = CommExec._CommMode(Index).AdrList.Length
            ' Index is where the helper left it: 7 when it added a communication step, otherwise
            ' still 6. PNO_NPT_WRITTING=0 therefore lands at the end of the last write step either
            ' way. ParamCount is recounted from AdrList.Length because the helper kept its own
            ' count.
            ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
            CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_NPT_WRITTING"
            CommExec._CommMode(Index).AdrList(ParamCount).Data = 0
            ' PNO_COMWR follows PNO_NPT_WRITTING=0 in the same step, and only when the helper
            ' found a non-empty value.
            If Not String.IsNullOrEmpty(COMWRValue) Then
                ParamCount = CommExec._CommMode(Index).AdrList.Length
                ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_COMWR"
                CommExec._CommMode(Index).AdrList(ParamCount).Data = COMWRValue
            End If

        End If

        '余分な配列を減らす
        ReDim Preserve CommExec._CommMode(Index)

        ' By now _CommMode holds Index+1 entries, 7 or 8 steps. The trim drops the unused reserved
        ' slots, including a slot the helper started and then abandoned.
        Return CommExec
    End Function

    ''' <summary>
    ''' パラメータのコマンドを作成する
    ''' </summary>
    ''' <returns>NPTに通信パラメータのKeyName/Valueが１つでも存在する場合Trueを返す</returns>
    Private Function SetCommand_Download_CommunicationParameter(ByRef CommExec As IL5A_Host.CommExecType, _
                                                                ByRef Index As Integer, _
                                                                ByRef COMWRValue As String, _
                                                                ByVal DLLVersion As String _
                                                                ) As Boolean
        ' Reads the parameter list again, with the last flag False where the main builder passes
        ' True. It then opens a write step at Index+1; Index and CommExec are ByRef, so the caller
        ' sees both the step and the new index.
        Dim nptlist As IL5A_PAR.L5A_DataParameter = Host.GetParaDataDLL(DLLVersion, False, True, False)

        ' Reset first, so the caller gets an empty string unless a communication-setting PNO_COMWR
        ' entry turns up.
        COMWRValue = String.Empty
        Index += 1
        CommExec._CommMode(Index).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        CommExec._CommMode(Index).Text = My.Resources.STATUS_MSG_DOWNLOAD_COMMPARAMETER

        Dim ParamCount As Integer = 0
        Dim isNPTESW_E3 As Boolean = False

        ' Both flags gather conditions during the loop; their addresses are appended only after
        ' all communication entries.
        Dim E3_BACNET_Execute As Boolean = False
        For L5A_DataParameter As Integer = 0 To nptlist.paramInfo.Length - 1
            If nptlist.paramInfo(L5A_DataParameter).IsCommunicationSettingParameter Then
                ' PNO_COMWR is held back here and returned through COMWRValue for the caller to
                ' append last. If several such entries exist, the last one wins.
                If nptlist.paramInfo(L5A_DataParameter).paraKeyName.Equals("PNO_COMWR") Then
                    COMWRValue = nptlist.paramInfo(L5A_DataParameter).ParaData
                Else
                    ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
                    'Neptuneに対する通信のための処理
                    CommExec._CommMode(Index).AdrList(ParamCount).KeyName = nptlist.paramInfo(L5A_DataParameter).paraKeyName
                    CommExec._CommMode(Index).AdrList(ParamCount).Data = nptlist.paramInfo(L5A_DataParameter).ParaData
                    ' The presence of PNO_IP1_E3 among the written entries triggers a PNO_ESW_E3=1
                    ' write after the loop.
                    If nptlist.paramInfo(L5A_DataParameter).paraKeyName.Equals("PNO_IP1_E3") Then
                        isNPTESW_E3 = True
                    End If

                    ParamCount += 1
                End If
            Else

                ' Among entries that are not communication settings, only PNO_B_BPS_E3 matters.
                ' Its presence sets the flag to whether SYS_TYPE3 is -1; for example, SYS_TYPE3 0
                ' gives False and no PNO_BACNET_SW_E3 write.
                If nptlist.paramInfo(L5A_DataParameter).paraKeyName.Equals("PNO_B_BPS_E3") Then
                    E3_BACNET_Execute = (_NPTl5adatasystem.SYSCODE_STD.SYS_TYPE3 = -1)
                End If


            End If
        Next

        If isNPTESW_E3 Then
            'PNO_ESW_E3
            ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
            CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_ESW_E3"
            With CommExec._CommMode(Index).AdrList(ParamCount)
                .Data = 1
            End With
            ParamCount += 1
        End If

        ' This flag alone can make the step non-empty, since it does not depend on any
        ' communication-setting entry being written.
        If E3_BACNET_Execute Then

            'PNO_BACNET_SW_E3
            ReDim Preserve CommExec._CommMode(Index).AdrList(ParamCount)
            CommExec._CommMode(Index).AdrList(ParamCount).KeyName = "PNO_BACNET_SW_E3"
            With CommExec._CommMode(Index).AdrList(ParamCount)
                .Data = 1
            End With
            ParamCount += 1
        End If

        ' When nothing was added, stepping Index back leaves the caller on its previous step.
        ' Example: with no communication entries and no PNO_B_BPS_E3, Index goes from 7 back to 6
        ' and the result is False.
        If ParamCount = 0 Then
            'データが1つも存在しないコマンドは生成しない
            Index -= 1
        End If

        ' SetCommand_Download_Parameter ignores this result and relies on the updated Index
        ' instead.
        Return ParamCount > 0
    End Function

    ''' <summary>
    ''' Replaces CommExec's steps with a write of keyName followed by a read of the same key.
    ''' PNO_PARA_INIT and PNO_USER_INIT add a third step, a PNO_WDT_TEST write. Any earlier steps
    ''' are discarded because the first ReDim has no Preserve.
    ''' </summary>
    Private Sub SetCommand_Download_Initialize(ByRef CommExec As IL5A_Host.CommExecType, _
                                                ByVal keyName As String, _
                                                ByVal Value As Integer, _
                                                ByVal StatusText As String)

        ReDim CommExec._CommMode(1)

        Dim isUP_WDT_doing As Boolean = False

        'Uniサブキーではなく &H2000 00 パラメータの場合 WDT実行？？
        If keyName.Equals("PNO_PARA_INIT") Or keyName.Equals("PNO_USER_INIT") Then
            ' Resizing to three entries happens before any step is filled, so dropping Preserve
            ' loses nothing built here.
            isUP_WDT_doing = True
            ReDim CommExec._CommMode(2)
        End If

        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
        ' A single retry and the UTAdvancedInitializedTimeOut apply to this write. Value is sent
        ' as text, so 5 becomes "5".
        CommExec._CommMode(0).RetryMax = 1
        CommExec._CommMode(0).Text = StatusText
        ReDim CommExec._CommMode(0).AdrList(0)
        With CommExec._CommMode(0)
            .AdrList(0).KeyName = keyName
            .AdrList(0).Data = Value.ToString
            .TimeoutMilliSecond = _commCondition.UTAdvancedInitializedTimeOut
        End With

        'UniサブキーUPD/注：データはSetされない
        CommExec._CommMode(1).CommFuncCode = IL5A_Host.CommFuncCode.ReadData
        ' When this sequence runs as entry 3 of _CommExecType, Recived_Exec_Initialize reads this
        ' step's nData and treats 0 as completion.
        ReDim CommExec._CommMode(1).AdrList(0)
        CommExec._CommMode(1).Text = StatusText
        With CommExec._CommMode(1)
            .AdrList(0).KeyName = keyName
        End With

        If isUP_WDT_doing Then

            'READY
            CommExec._CommMode(2).CommFuncCode = IL5A_Host.CommFuncCode.WriteData
            ' The third step writes "1" to PNO_WDT_TEST, also with a single retry; no timeout is
            ' set for it here.
            CommExec._CommMode(2).RetryMax = 1
            CommExec._CommMode(2).Text = StatusText
            ReDim CommExec._CommMode(2).AdrList(0)
            With CommExec._CommMode(2)
                .AdrList(0).KeyName = "PNO_WDT_TEST"
                .AdrList(0).Data = 1.ToString
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns False once a final message (completion or timeout) has been shown, and True
    ''' otherwise. It looks only at entry 3 of _CommExecType and its current Index.
    ''' </summary>
    Private Function Recived_Exec_Initialize(ByVal CompleteMessage As String, ByVal FailedMessage As String) As Boolean

        Dim Index As Integer = _CommExecType(3).Index
        Select Case Index

            Case 0
                ' Reaching index 0 starts the polling deadline. Index 1 reads this object, so
                ' index 0 must be handled before index 1.
                _pollingTimeout = New pollingtimeout(_commCondition.PollingTimeOut)
            Case 1


                ' nData of the first address at step 1 is the polled reply; 0 means the operation
                ' is done.
                Dim retdata As Integer = _CommExecType(3)._CommMode(Index).AdrList(0).nData
                If retdata = 0 Then
                    'LINE_STATUS を Offline にする
                    RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)

                    'ダイアログの終了
                    SetCommControlEnabled(False)
                    _host.NeptuneMsgBox(CompleteMessage, MsgBoxStyle.Information)

                    ' Moves the index past the read step before returning False, so it is not
                    ' rechecked.
                    _CommExecType(3).Index += 1
                    Return False
                Else
                    'Polling TimeOutのチェック
                    If _pollingTimeout.IsTimeout Then
                        ' On expiry the timer is dropped, the line is shown offline and the
                        ' controls are disabled, as on success but with FailedMessage and an
                        ' exclamation icon; the index is left unchanged.
                        _pollingTimeout = Nothing
                        'LINE_STATUS を  Offline にする
                        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)

                        'ダイアログの終了
                        SetCommControlEnabled(False)
                        _host.NeptuneMsgBox(FailedMessage, MsgBoxStyle.Exclamation)
                        Return False
                    End If

                    ' While _Disconnect is not True, the index goes back from 1 to 0 and True is
                    ' returned, which keeps the sequence from moving past the read. When
                    ' _Disconnect is True, the index stays at 1.
                    If _Disconnect <> True Then
                        'デフォルトではOFFLINEのため実行しないつもり
                        _CommExecType(3).Index -= 1
                    End If
                End If

        End Select
        ' Every path not ended above, including any index other than 0 or 1, returns True.
        Return True
    End Function

End Class
