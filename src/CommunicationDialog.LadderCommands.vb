' Builds the command sequences this dialog passes to the host for ladder transfer: a ladder
' download sequence, a ladder upload sequence and a parameter upload sequence. Each method sets
' the CommExecType to DR_SINGLEWRITE with index 0 and fills an ordered _CommMode array. Every step
' in that array carries a function code, a status text, and either a list of parameter key names
' (with data for writes) or a DR block at address 23000. The download reads values from the shared
' _L5ATempData, _dialogType, _NeptuneDllType and _download_ladder_pass. The uploads only name the
' keys to read, and the parameter upload first refreshes _L5ATempData.ParameterData.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports L5A_DataLadder = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region "DECLARE COMMON VARIABLE"

#End Region

#Region "SET COMMAND"
    ''' <summary>
    ''' Builds the download sequence: an optional lock write, a control-mode read, a stop/erase
    ''' write, an erase-status read, the compiled ladder block, and then one large write step. Seven
    ''' step slots are reserved here and trimmed at the end to the number actually used.
    ''' </summary>
    Private Sub SetCommand_Download_Ladder(ByRef CommExec As IL5A_Host.CommExecType, ByVal DLLVersion As String)

        Dim idx As Integer = 0
        Dim Cnt As Integer = 0
        Dim TmpList As System.Collections.Generic.List(Of String)
        Dim limit_cnt As Integer = 0
        Dim param_name_time As String = String.Empty
        Dim addr_in_cnt As Integer = 0

        CommExec.Type = IL5A_Host.CommunicationTypes.DR_SINGLEWRITE
        CommExec.Index = 0

        ReDim CommExec._CommMode(6)
        ' Only a ladder-only download opens with PNO_NPT_WRITTING=1, so the later steps start at
        ' idx 1 instead of 0, and the final step index ends as 5 instead of 4.
        If Me._dialogType = CommunicationDialog.CommunicationDialogType.Download_Ladder Then
            idx = 0
            'stop communication 
            CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_WRITE
            CommExec._CommMode(idx).Text = String.Empty
            ReDim Preserve CommExec._CommMode(idx).AdrList(0)
            CommExec._CommMode(idx).AdrList(0).KeyName = "PNO_NPT_WRITTING"
            CommExec._CommMode(idx).AdrList(0).Data = (1).ToString
            idx += 1
        End If
        'try control mode
        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_READ
        CommExec._CommMode(idx).Text = String.Empty
        ReDim CommExec._CommMode(idx).AdrList(0)
        CommExec._CommMode(idx).AdrList(0).KeyName = "PNO_CTLMD"
        idx += 1

        'Stop Tool and Erase Ladder
        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_WRITE
        CommExec._CommMode(idx).Text = My.Resources.STATUS_MSG_ERASING_LADDER
        ' Three keys are sent in one write: stop the tool, select the ladder from
        ' SystemData.LADDER_USE, and trigger the erase.
        ReDim CommExec._CommMode(idx).AdrList(2)
        CommExec._CommMode(idx).AdrList(0).KeyName = "PNO_STOP_TOOL"
        CommExec._CommMode(idx).AdrList(0).Data = (1).ToString
        CommExec._CommMode(idx).AdrList(1).KeyName = "PNO_LADDER_SELECT"
        CommExec._CommMode(idx).AdrList(1).Data = _L5ATempData.SystemData.LADDER_USE.ToString
        CommExec._CommMode(idx).AdrList(2).KeyName = "PNO_LADDER_ERASER"
        CommExec._CommMode(idx).AdrList(2).Data = (1).ToString
        idx += 1


        'Send erase status
        ' Make "3:ERASING" the only status! If it send the ladder behide it causes error
        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_READ
        ' Reads PNO_LADDER_ERASER back as its own step, after the erase write and before the
        ' ladder block is sent.
        CommExec._CommMode(idx).Text = My.Resources.STATUS_MSG_ERASING_LADDER
        ReDim CommExec._CommMode(idx).AdrList(0)
        CommExec._CommMode(idx).AdrList(0).KeyName = "PNO_LADDER_ERASER"
        idx += 1

        ' The compiled ladder is sent as one DR block starting at 23000, with its size taken from
        ' CompileData's length.
        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_DR_READ
        CommExec._CommMode(idx).Text = My.Resources.STATUS_MSG_DOWNLOAD_LADDER
        CommExec._CommMode(idx).DRStartAdr = 23000
        CommExec._CommMode(idx).DRSize = _L5ATempData.LadderData.CompileData.Length
        CommExec._CommMode(idx).DRData = _L5ATempData.LadderData.CompileData
        idx += 1


        'Setting ladder program name
        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_WRITE
        CommExec._CommMode(idx).Text = My.Resources.STATUS_MSG_DOWNLOAD_LADDER
        ' idx is not incremented after this step, so every append below and the final trim work on
        ' it. AdrList grows by ReDim Preserve as each group is added, and addr_in_cnt always
        ' points at the next free slot.
        ReDim CommExec._CommMode(idx).AdrList(1)

        CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_LADDER_NAME"
        CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.ProgramName
        addr_in_cnt += 1

        CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_LADDER_PASS"
        CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _download_ladder_pass
        addr_in_cnt += 1

        'set pv_bo_sel and rsp_bo_sel
        If _NeptuneDllType = IL5A_Host.DLLType.NEPTUNEDLL_STD Or _NeptuneDllType = IL5A_Host.DLLType.NEPTUNEDLL_RPT _
            Or _NeptuneDllType = IL5A_Host.DLLType.NEPTUNEDLL_P2RI Then
            Dim updown_list_param() As String
            ' Four slots are reserved for the two-line PV/RSP burnout keys, and the loop pairs
            ' BurnOutData(i) with the ith name. If there are fewer than four values, the next
            ' resize, which is based on addr_in_cnt, drops the unused slots. Only these three DLL
            ' types send burnout selections.
            ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt + 3)   '4-1
            updown_list_param = New String(3) {"PNO_PV_BOSEL_STS_L1", "PNO_RSP_BOSEL_STS_L1" _
                                               , "PNO_PV_BOSEL_STS_L2", "PNO_RSP_BOSEL_STS_L2"}
            For idx_temp = 0 To _L5ATempData.LadderData.BurnOutData.Length - 1
                CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = updown_list_param(idx_temp)
                CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.BurnOutData(idx_temp).ToString()
                addr_in_cnt += 1
            Next
        End If


        'Send PNO_IN_LDR_CNT, PNO_OUT_LDR_CNT
        ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt + 1)    '1+1
        CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_IN_LDR_CNT"
        CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.LadderCampasData(0).StepNum.ToString
        addr_in_cnt += 1

        CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_OUT_LDR_CNT"
        CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.LadderCampasData(1).StepNum.ToString
        addr_in_cnt += 1

        'set decimal place for const reg.
        TmpList = IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstDecimal(_NeptuneDllType)
        limit_cnt = L5A_DataLadder.GetMaxCount_LADDERCONST(_NeptuneDllType)

        ' Caps the constant-register count at the smaller of the DLL maximum and the registers
        ' held. For example, a maximum of 10 with 6 registers sends 6 decimal-place keys and then
        ' 6 data keys, matched by index to the two name lists.
        If _L5ATempData.LadderData.ConstRegister.Length < limit_cnt Then
            limit_cnt = _L5ATempData.LadderData.ConstRegister.Length
        End If

        ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt + limit_cnt - 1)
        For Cnt = 0 To limit_cnt - 1
            CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = TmpList(Cnt)
            CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.ConstRegister(Cnt).DecimalPlace.ToString
            addr_in_cnt += 1
        Next
        TmpList = IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstData(_NeptuneDllType)

        ' Data keys are appended one slot at a time, after all decimal-place keys.
        For Cnt = 0 To limit_cnt - 1
            ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt)
            CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = TmpList(Cnt)
            CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = _L5ATempData.LadderData.ConstRegister(Cnt).Data.ToString
            addr_in_cnt += 1
        Next

        param_name_time = String.Empty
        ' is_upmodel combined with Download_All decides three things below: whether communication
        ' parameters are added, whether PNO_NPT_WRITTING is reset, and whether PNO_COMWR is sent.
        Dim is_upmodel As Boolean = Me._mdi.IsUPModel(Me._L5ATempData.SystemData.SYSCODE_STD.SYS_MODEL)

        If (Me._dialogType) = CommunicationDialog.CommunicationDialogType.Download_All And is_upmodel = False Then
            SetCommand_Download_CommunicationParameter(CommExec, idx, param_name_time, DLLVersion)
        End If

        ' The length is re-read rather than relying on addr_in_cnt, so any entries the
        ' communication-parameter call appended are kept and not overwritten.
        addr_in_cnt = CommExec._CommMode(idx).AdrList.Length
        ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt)
        ' Releases the tool stop that was set to 1 in the erase step.
        CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_STOP_TOOL"
        CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = (0).ToString
        addr_in_cnt += 1

        ' PNO_NPT_WRITTING is cleared at the end of every download except an all-download to an up
        ' model. This includes download types that did not set it at the start.
        If Not (is_upmodel And Me._dialogType = CommunicationDialog.CommunicationDialogType.Download_All) Then
            ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt)
            CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_NPT_WRITTING"
            CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = (0).ToString
            addr_in_cnt += 1
        End If


        ' param_name_time is emptied before the communication-parameter call and passed nowhere
        ' else, so PNO_COMWR is sent only if that call gives it a value.
        If (Me._dialogType) = CommunicationDialog.CommunicationDialogType.Download_All And is_upmodel = False _
               AndAlso Not String.IsNullOrEmpty(param_name_time) Then
            addr_in_cnt = CommExec._CommMode(idx).AdrList.Length
            ReDim Preserve CommExec._CommMode(idx).AdrList(addr_in_cnt)
            CommExec._CommMode(idx).AdrList(addr_in_cnt).KeyName = "PNO_COMWR"
            CommExec._CommMode(idx).AdrList(addr_in_cnt).Data = param_name_time
            addr_in_cnt += 1
        End If

        ' Trims _CommMode to idx + 1 entries, dropping the unused slots of the seven reserved.
        ReDim Preserve CommExec._CommMode(idx)

    End Sub

    ''' <summary>
    ''' Builds a two-step ladder upload. The first is a read step naming the ladder name, max step,
    ''' burnout selections, step counts and constant-register decimals and data; the second is a DR
    ''' block of 3070 entries from 23000. Only key names are set here.
    ''' </summary>
    Private Sub SetCommand_Upload_Ladder(ByRef CommExec As IL5A_Host.CommExecType)

        Dim idx As Integer = 0
        Dim ConstDecimalTemp, ConstDataTemp As System.Collections.Generic.List(Of String)
        Dim limit_cnt As Integer

        CommExec.Type = IL5A_Host.CommunicationTypes.DR_SINGLEWRITE
        CommExec.Index = 0

        ReDim CommExec._CommMode(1)
        CommExec._CommMode(0).Text = My.Resources.STATUS_MSG_UPLOAD_LADDER
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_READ


        ReDim CommExec._CommMode(0).AdrList(1)
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_LADDER_NAME"
        idx += 1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_LADDER_MAX_STEP"
        idx += 1

        'get value pv_bo_sel and rsp_bo_sel
        ReDim Preserve CommExec._CommMode(0).AdrList(idx + 3)   '4-1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_PV_BOSEL_STS_L1"
        idx += 1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_RSP_BOSEL_STS_L1"
        idx += 1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_PV_BOSEL_STS_L2"
        idx += 1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_RSP_BOSEL_STS_L2"
        idx += 1

        ReDim Preserve CommExec._CommMode(0).AdrList(idx + 1)
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_IN_LDR_CNT"
        idx += 1
        CommExec._CommMode(0).AdrList(idx).KeyName = "PNO_OUT_LDR_CNT"
        idx += 1

        'set decimal place for const reg.
        _L5ATempData.LadderData.InitializeConstRegistInfo(Me.Host, Me._NPTl5adatasystem.PARA_VER, True, Me._NeptuneDllType)
        ConstDecimalTemp = IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstDecimal(Me._NeptuneDllType)
        ' The decimal-place keys use the full list count, while the data keys below use
        ' GetMaxCount_LADDERCONST, so the two groups can differ in length.
        ReDim Preserve CommExec._CommMode(0).AdrList(idx + ConstDecimalTemp.Count - 1)
        For Cnt = 0 To ConstDecimalTemp.Count - 1
            CommExec._CommMode(0).AdrList(idx).KeyName = ConstDecimalTemp(Cnt)
            idx += 1
        Next

        ConstDataTemp = IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstData(Me._NeptuneDllType)
        limit_cnt = L5A_DataLadder.GetMaxCount_LADDERCONST(Me._NeptuneDllType)
        ReDim Preserve CommExec._CommMode(0).AdrList(idx + limit_cnt - 1)
        For Idx1 As Integer = 0 To limit_cnt - 1
            CommExec._CommMode(0).AdrList(idx).KeyName = ConstDataTemp(Idx1)
            idx += 1
        Next

        ' Uses CODE_DR_WRITE at the same start address where the download uses CODE_DR_READ.
        CommExec._CommMode(1).CommFuncCode = IL5A_Host.CommFuncCode.CODE_DR_WRITE
        CommExec._CommMode(1).Text = My.Resources.STATUS_MSG_UPLOAD_LADDER
        CommExec._CommMode(1).DRStartAdr = 23000
        CommExec._CommMode(1).DRSize = 3070
        ' One AdrList slot per DR entry, indexes 0 to 3069.
        ReDim CommExec._CommMode(1).AdrList(CommExec._CommMode(1).DRSize - 1)

    End Sub

    ''' <summary>
    ''' Reloads the parameter info and builds a single read step for PNO_SMP followed by every
    ''' parameter key; the built value is returned.
    ''' </summary>
    Private Function SetCommand_Upload_Parameter(ByVal CommExec As IL5A_Host.CommExecType, ByVal DLLVersion As String, IsALL As Boolean) As IL5A_Host.CommExecType

        ' For an all-upload, system data is written to the DLL first, before the parameter list
        ' below is fetched.
        If (IsALL) Then
            Me._mdi.WriteSystemDataToDLL(Me._NPTl5adatasystem, True)
        End If

        ' The third argument is True only for an all-upload where _NPTl5adatasystem.LADDER_USE is
        ' nonzero; every other case passes False.
        If Not IsALL Or Me._NPTl5adatasystem.LADDER_USE = 0 Then
            _L5ATempData.ParameterData = Me.Host.GetParaDataDLL(DLLVersion, True, False, False)
        Else
            _L5ATempData.ParameterData = Me.Host.GetParaDataDLL(DLLVersion, True, True, False)
        End If

        CommExec.Type = IL5A_Host.CommunicationTypes.DR_SINGLEWRITE
        CommExec.Index = 0
        ReDim CommExec._CommMode(0)
        Dim idx As Integer = 0

        CommExec._CommMode(idx).CommFuncCode = IL5A_Host.CommFuncCode.CODE_P_READ
        CommExec._CommMode(idx).Text = My.Resources.STATUS_MSG_UPLOAD_PARAMETER

        ' Allocates Length + 1 slots: slot 0 holds PNO_SMP and parameter i goes to slot i + 1. For
        ' example, 3 parameters give 4 keys.
        ReDim Preserve CommExec._CommMode(idx).AdrList(_L5ATempData.ParameterData.paramInfo.Length)
        CommExec._CommMode(idx).AdrList(0).KeyName = "PNO_SMP"

        For Cnt = 0 To _L5ATempData.ParameterData.paramInfo.Length - 1
            CommExec._CommMode(idx).AdrList(Cnt + 1).KeyName = _L5ATempData.ParameterData.paramInfo(Cnt).paraKeyName
        Next

        Return CommExec

    End Function


#End Region

End Class
