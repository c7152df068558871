' Builds the command list for uploading stored patterns and their segments into a CommExecType,
' for the pattern numbers the caller passes in. For each pattern it adds a write that selects the
' pattern (segment "0") and then a read of 28 pattern keys. It then adds a select-write and a read
' of 71 keys for each segment from 1 to the SegNum recorded in HXSSegData. Afterwards it calls
' Host.SetCommunicationAddress for _CommExecType(3) and sizes the progress bar to the number of
' commands built.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports CommunicationTypes = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommunicationTypes

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region "通信モード定義"
    ''' -----------------------------------------------
    '''  モニタ・状態表示で扱うパラメータのキー名
    '''  （CommList.KeyName と比較し、ListView の行キーにも使う）
    ''' -----------------------------------------------
    Private Const KEYNAME_PNO_CTLMD As String = "PNO_CTLMD"
    ''' <summary>
    ''' Each constant's value is spelled the same as its name, but matching is done on the string
    ''' value, so changing a value changes which row or key it matches, while renaming the constant
    ''' does not.
    ''' </summary>
    Private Const KEYNAME_PNO_LOAD As String = "PNO_LOAD"
    Private Const KEYNAME_PNO_LOAD_MAX As String = "PNO_LOAD_MAX"
    Private Const KEYNAME_PNO_ADERROR_STS1 As String = "PNO_ADERROR_STS1"
    Private Const KEYNAME_PNO_PARAERR_STS As String = "PNO_PARAERR_STS"
    Private Const KEYNAME_PNO_OPTERR_STS As String = "PNO_OPTERR_STS"
    Private Const KEYNAME_PNO_LADDERERR_STS As String = "PNO_LADDERERR_STS"
    Private Const KEYNAME_PNO_SMP As String = "PNO_SMP"
    Private Const KEYNAME_PNO_COMWR As String = "PNO_COMWR"
    Private Const KEYNAME_PNO_PROG_SEGT As String = "PNO_PROG_SEGT"
    Private Const KEYNAME_PNO_PRG_PTN_MAX As String = "PNO_PRG_PTN_MAX"
    Private Const KEYNAME_PNO_PTN_USE1 As String = "PNO_PTN_USE1"
    Private Const KEYNAME_PNO_PTN_USE2 As String = "PNO_PTN_USE2"
    Private Const KEYNAME_PNO_RST_PRG_LOC_REM As String = "PNO_RST_PRG_LOC_REM"
    Private Const KEYNAME_PNO_NOKORI_SEG As String = "PNO_NOKORI_SEG"
    Private Const KEYNAME_PNO_PRG_1PTN_SEG_MAX As String = "PNO_PRG_1PTN_SEG_MAX"
    Private Const KEYNAME_PNO_PRG_SEG_MAX As String = "PNO_PRG_SEG_MAX"
    Private Const KEYNAME_PNO_PTN_USE3 As String = "PNO_PTN_USE3"
    Private Const KEYNAME_PNO_PTN_USE4 As String = "PNO_PTN_USE4"
    Private Const KEYNAME_PNO_PTN_USE5 As String = "PNO_PTN_USE5"
    Private Const KEYNAME_PNO_PTN_USE6 As String = "PNO_PTN_USE6"
    Private Const KEYNAME_PNO_PTN_USE7 As String = "PNO_PTN_USE7"
    Private Const KEYNAME_PNO_PARA_VER As String = "PNO_PARA_VER"
    Private Const KEYNAME_PNO_SYS_MSTYPE As String = "PNO_SYS_MSTYPE"
    Private Const KEYNAME_PNO_SYS_MODEL As String = "PNO_SYS_MODEL"
    Private Const KEYNAME_PNO_MCU_VER As String = "PNO_MCU_VER"
    Private Const KEYNAME_PNO_DCU_VER As String = "PNO_DCU_VER"
    Private Const KEYNAME_PNO_ECU_VER_E1 As String = "PNO_ECU_VER_E1"
    Private Const KEYNAME_PNO_ECU_VER_E2 As String = "PNO_ECU_VER_E2"
    Private Const KEYNAME_PNO_ECU_VER_E3 As String = "PNO_ECU_VER_E3"
    Private Const KEYNAME_PNO_ECU_VER_E4 As String = "PNO_ECU_VER_E4"
    Private Const KEYNAME_PNO_SYS_HVER As String = "PNO_SYS_HVER"
    Private Const KEYNAME_PNO_SERIAL_NO1 As String = "PNO_SERIAL_NO1"
    Private Const KEYNAME_PNO_SERIAL_NO2 As String = "PNO_SERIAL_NO2"
    Private Const KEYNAME_PNO_LADDER_SELECT As String = "PNO_LADDER_SELECT"
    Private Const KEYNAME_PNO_LADDER_NAME As String = "PNO_LADDER_NAME"
#End Region

#Region "コマンドセット"

    ''' <summary>
    ''' Fills commexec in place: ReDim replaces the _CommMode array of the passed structure, so any
    ''' commands it held before are discarded. HXSPtnNum holds 1-based pattern numbers, and each one
    ''' is also used to index HXSSegData.
    ''' </summary>
    Private Sub SetCommand_Upload_Pattern(ByRef commexec As IL5A_Host.CommExecType, ByVal HXSPtnNum() As Integer)

        ' Set before any command is built. This method only ever sets the flag; it never clears
        ' it.
        _PatternCommunicationMode = True

        ' Slot of the next command in _CommMode. Because the last step of each block is "i += 1"
        ' with no ReDim after it, i ends equal to the number of commands built.
        Dim i As Integer
        ' Position within the current command's AdrList. It is reset to 0 at the start of every
        ' command so that each list is filled from index 0.
        Dim ii As Integer = 0       'KeyName番号
        ' Index into HXSPtnNum, not the pattern number itself.
        Dim j As Integer
        ' Segment number, counted from 1 up to the pattern's SegNum.
        Dim f As Integer

        '***** 通信の型を設定するための定義 *****
        '通信内容のコマンド数*****
        i = 0

        ' With i = 0 this leaves exactly one empty command. If HXSPtnNum is empty, that default
        ' element is all _CommMode holds and the progress maximum becomes 0.
        ReDim commexec._CommMode(i)  'コマンド1の型を定義する
        ' Marks the whole list as a pattern upload. Index is reset to 0 for the new list.
        commexec.Type = CommunicationTypes.UploadPattern
        commexec.Index = 0

        ' Each pattern contributes 2 commands plus 2 per segment, in strict write-then-read pairs.
        ' The order is preserved so that every read sits directly after the selection write for
        ' the same pattern and segment.
        For j = 0 To HXSPtnNum.Length - 1

            ' Resets the key position for the pattern-select write command.
            ii = 0      'KeyName初期化

            '***** PNP,PNO,PIDパラメータのコマンド情報 *****
            ReDim Preserve commexec._CommMode(i) 'コマンド1の型を再定義する

            ' First command of the pair: a cfc67h write that carries two values and no status
            ' text.
            commexec._CommMode(i).Text = String.Empty
            commexec._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.cfc67h '書込

            ' Upper bound 1 gives the two entries, 0 and 1, used just below.
            ReDim commexec._CommMode(i).AdrList(1)

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_PTNO_SEL"
            ' The pattern number is sent as its decimal text. For example, pattern 3 becomes "3".
            commexec._CommMode(i).AdrList(ii).Data = CStr(HXSPtnNum(j))
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_SEGNO_SEL"
            ' At pattern level the segment selector is written as "0". The segment loop below
            ' writes 1 to SegNum instead.
            commexec._CommMode(i).AdrList(ii).Data = "0"
            ii += 1
            ' Moves to the next command slot; ReDim Preserve on the following line grows the array
            ' to reach it.
            i += 1

            ' Resets the key position before the pattern read command is filled.
            ii = 0      'KeyName初期化
            ReDim Preserve commexec._CommMode(i) 'コマンド1の型を再定義する

            commexec._CommMode(i).Text = String.Empty
            ' Second command of the pair: a cfc66h read. Its AdrList carries only KeyNames, and no
            ' Data is set.
            commexec._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.cfc66h '読込

            ' The status text comes from the resource with @PTN@ replaced by the pattern number.
            ' For pattern 3, every @PTN@ becomes "3".
            commexec._CommMode(i).Text = My.Resources.Resources.STATUS_MSG_UPLOAD_PATTERN.Replace("@PTN@", HXSPtnNum(j).ToString)

            ' Bound 27 gives 28 entries, and exactly 28 keys follow: 3 leading keys, 5 groups of
            ' WZS/WZP/WZM/WT (20 keys) and 5 trailing keys. Adding a key without raising this
            ' bound throws IndexOutOfRangeException.
            ReDim commexec._CommMode(i).AdrList(27)

            ' The keys fill positions 0 to 27 in the order written here, so that order is the
            ' order of the entries in the read.
            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_SSP1"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_SSP2"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_STC"
            ii += 1

            ' The four keys WZS, WZP, WZM and WT repeat with suffixes 1 to 5. Keep the groups in
            ' this order when editing them.
            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZS1"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZP1"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZM1"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WT1"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZS2"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZP2"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZM2"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WT2"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZS3"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZP3"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZM3"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WT3"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZS4"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZP4"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZM4"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WT4"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZS5"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZP5"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WZM5"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_WT5"
            ii += 1

            ' The five trailing pattern keys start here.
            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_RCY"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_RST"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_RED"
            ii += 1

            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PTN_PNAME"
            ii += 1

            ' PNO_PROG_PTN_ERR is the last entry of both the pattern read and the segment read.
            commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_PTN_ERR"
            ii += 1

            ' Closes the pattern read; i now points past it.
            i += 1

            ' Indexes HXSSegData with the pattern number minus one. Pattern 1 maps to element 0,
            ' and a pattern number of 0 or one beyond the array bounds throws. A SegNum of 0 or
            ' less adds no segment commands.
            If HXSSegData(HXSPtnNum(j) - 1).SegNum > 0 Then
                ' For example, SegNum = 2 adds four commands: select 1, read 1, select 2, read 2.
                For f = 1 To HXSSegData(HXSPtnNum(j) - 1).SegNum
                    ' Grows _CommMode by one slot, keeping the commands already built.
                    ReDim Preserve commexec._CommMode(i) 'コマンド1の型を再定義する
                    ii = 0      'KeyName初期化
                    ' Segment-select write, built like the pattern-select write but with the real
                    ' segment number.
                    commexec._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.cfc67h '書込

                    'ＳＥＧ設定値アップロード命令w/pattern
                    commexec._CommMode(i).Text = My.Resources.Resources.STATUS_MSG_UPLOAD_PATTERNSEG.Replace("@PTN@", HXSPtnNum(j).ToString).Replace("@SEG@", f.ToString)


                    ' Two entries: the pattern selector and the segment selector.
                    ReDim commexec._CommMode(i).AdrList(1)

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_PTNO_SEL"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_SEGNO_SEL"
                    ii += 1

                    ' Data is assigned by fixed index after the keys are set. Index 0 must stay
                    ' the pattern key and index 1 the segment key.
                    commexec._CommMode(i).AdrList(0).Data = CStr(HXSPtnNum(j))
                    commexec._CommMode(i).AdrList(1).Data = CStr(f)
                    ' Moves past the segment-select write.
                    i += 1

                    ' Resets the key position before the segment read command is filled.
                    ii = 0      'KeyName初期化
                    ReDim Preserve commexec._CommMode(i) 'コマンド1の型を再定義する

                    commexec._CommMode(i).Text = String.Empty
                    ' Segment read command, which carries only KeyNames, like the pattern read.
                    commexec._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.cfc66h '読込

                    'ＳＥＧ設定値アップロード命令w/pattern
                    commexec._CommMode(i).Text = My.Resources.Resources.STATUS_MSG_UPLOAD_PATTERNSEG.Replace("@PTN@", HXSPtnNum(j).ToString).Replace("@SEG@", f.ToString)

                    ' Bound 70 gives 71 entries: 6 leading keys, 8 PTY/PEV pairs (16 keys), 16
                    ' TSC/TON/TOF triples (48 keys) and the error key. Any added key needs a
                    ' larger bound.
                    ReDim commexec._CommMode(i).AdrList(70)

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSP"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSP2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TIME"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TMRT"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_P_PID"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_JC"
                    ii += 1

                    ' PTY and PEV alternate for suffixes 1 to 8, occupying positions 6 to 21.
                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY1"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV1"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY3"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV3"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY4"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV4"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY5"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV5"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY6"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV6"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY7"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV7"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PTY8"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_PEV8"
                    ii += 1

                    ' TSC, TON and TOF repeat as triples for suffixes 1 to 16, occupying positions
                    ' 22 to 69.
                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC1"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON1"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF1"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF2"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC3"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON3"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF3"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC4"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON4"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF4"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC5"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON5"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF5"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC6"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON6"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF6"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC7"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON7"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF7"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC8"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON8"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF8"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC9"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON9"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF9"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC10"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON10"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF10"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC11"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON11"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF11"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC12"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON12"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF12"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC13"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON13"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF13"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC14"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON14"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF14"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC15"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON15"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF15"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TSC16"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TON16"
                    ii += 1

                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_SEG_TOF16"
                    ii += 1

                    ' Position 70, the final entry of the segment read.
                    commexec._CommMode(i).AdrList(ii).KeyName = "PNO_PROG_PTN_ERR"
                    ii += 1

                    ' Closes the segment read; the next segment or pattern starts in the new slot.
                    i += 1
                Next
            End If
        Next

        ' The host call receives _CommExecType(3) rather than commexec. It sees the commands built
        ' here only when the caller passed that same element ByRef.
        Host.SetCommunicationAddress(_CommExecType(3), False, _NPTl5adatasystem.PARA_VER, _NeptuneDllType, Nothing)

        ToolStripProgressBar1.Value = 0
        ' The maximum equals the command count. For patterns {3, 5}, with pattern 3 having 2
        ' segments and pattern 5 having 0, the count is (2 + 2 × 2) + 2 = 8.
        ToolStripProgressBar1.Maximum = i
        ' A step of 1 means the bar fills after one step per command.
        ToolStripProgressBar1.Step = 1

    End Sub

#End Region


End Class
