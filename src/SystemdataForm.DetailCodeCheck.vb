' Checks edits to system-code cells in a grid, decides whether a control mode (CTLMD) is allowed
' for a model, and copies system data from _neptune_l5adatasystem into the _mscodeSTD and
' _sysParam tables. CheckSysCodeType_DTL handles a cell-validating event: it compares the chosen
' value with two parameter records, may ask the user to confirm, and sets the shared _ExistMessage
' flag. CTLMDCheckSTD and CTLMDCheck are shared wrappers over private checks that get the series
' from ModelDLLReference.GetSeriesByModel and then test the mode against per-series lists.
' NeptuneModelcodeToMSCode runs three copy steps in a fixed order, each writing into parameter
' entries matched by KeyName.
Option Strict On
Option Explicit On
Imports DLLType = jp.co.welbetor.[Is].LL50A.L5A_MNG.IL5A_Host.DLLType, ModelDLLReference = jp.co.welbetor.[Is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference
Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returning False rejects the edited cell value and True accepts it. Param.Data is the current
    ''' value and tempParam.Data is the reference value; the cell's formatted text becomes a
    ''' selection value through Param.GetSelectionValue. Result starts as True, so unchanged values
    ''' and columns without a check are accepted.
    ''' </summary>
    Private Function CheckSysCodeType_DTL(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, ByVal Param As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE, ByVal tempParam As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE) As Boolean

        ' The resource template holds an "@PARA@" placeholder, which each prompt below replaces
        ' with the names of the parameters affected by the change.
        Dim msg As String = My.Resources.MSG_Q_CHANGE_MSTYPE
        Dim msgText As String = String.Empty
        Dim paramName As String = String.Empty
        Dim cur_v As String
        Dim Result As Boolean
        Dim y_v As String
        Dim sys_type1 As DLLType

        cur_v = Param.Data
        '###[ParaForm.vb]キーが変更されないパラメータの場合、そのパラメータデータがパネルの値と異なる場合は、メッセージ処理を行わない。
        y_v = tempParam.Data
        Dim tempV As Integer
        ' tempV is the numeric value of the chosen item, and every comparison uses its string
        ' form; picking an item whose value is 2 gives "2", which is compared with y_v and cur_v.
        tempV = Param.GetSelectionValue(e.FormattedValue.ToString)
        Result = True
        ' The series comes from the combo box text and decides which parameter names the column 7
        ' and 8 prompts list and which pattern limits column 13 uses.
        sys_type1 = convertSeriesToDLLType(cboSeries.Text)

        ' A prompt is only possible when the choice differs from tempParam's value; picking that
        ' same value again skips everything and returns True.
        If y_v.Equals(tempV.ToString) = False Then
            '前と違う値を選択した場合
            If cur_v.Equals(tempV.ToString) Then
                Return True
            End If

            ' The flag records that a warning is under way. Case Else clears it for columns with
            ' no message, while the early Return False paths below leave it True.
            _ExistMessage = True

            '### 警告メッセージ表示 #####
            Select Case e.ColumnIndex
                Case 5  'SYS_LANG
                    paramName = "LANG"
                    msgText = msg.Replace("@PARA@", paramName)
                    ' Answering No to the first prompt rejects the edit before the second check
                    ' runs.
                    If Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Return False
                    End If
                    ' A new value of 0 asks a second confirmation naming UNI, P.UNI. Any other
                    ' value goes to check_SYS_GUIDE_UT3_R10203Later with the old value and the new
                    ' one; CInt needs y_v to hold an integer string there.
                    If tempV = 0 Then
                        paramName = "UNI, P.UNI"
                        msgText = msg.Replace("@PARA@", paramName)
                        Result = Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
                    Else
                        Result = check_SYS_GUIDE_UT3_R10203Later(CInt(y_v), tempV)
                    End If
                Case 7
                    ' Columns 7 and 8 build the same list. U4M adds BAR2, U1M and U1S use a
                    ' shorter list without BAR1, and every other series keeps the base list. For
                    ' example, U4M gives "CNT, ... DB, BAR1, BAR2".
                    paramName = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB, BAR1"

                    Select Case sys_type1
                        Case DLLType.U4M
                            paramName = paramName & ", BAR2"
                        Case DLLType.U1M, DLLType.U1S
                            paramName = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB"

                    End Select
                    msgText = msg.Replace("@PARA@", paramName)
                    Result = Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes

                Case 8
                    paramName = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB, BAR1"

                    Select Case sys_type1
                        Case DLLType.U4M
                            paramName = paramName & ", BAR2"
                        Case DLLType.U1M, DLLType.U1S
                            paramName = "CNT, OT.H, OT.L, SC, OH, OL, HYS, DB"

                    End Select
                    msgText = msg.Replace("@PARA@", paramName)
                    Result = Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes

                Case 13 'PCTRL.SET
                    ' Only a change from "1" to 0 is checked; every other PCTRL.SET change is
                    ' accepted with Result left True.
                    If y_v.Equals("1") And tempV = 0 Then
                        Dim max_size As Integer = 0
                        Dim max_ptn As Integer = 0
                        max_size = Host.GetPTN_MAX_SEG(_l5a_datasystem.PARA_VER, 1, DLLType.NONE)
                        ' U1M sums 30 patterns against a limit of 300 segments; every other series
                        ' sums 2 patterns against a limit of 20.
                        If sys_type1 = DLLType.U1M Then
                            paramName = "PTNO.31 - PTNO.99, JC"
                            max_size = 300
                            max_ptn = 30
                        Else
                            paramName = "PTNO.3, PTNO.4, JC"
                            max_size = 20
                            max_ptn = 2
                        End If

                        msgText = msg.Replace("@PARA@", paramName)
                        ' Declining the prompt rejects the change before any segment counting is
                        ' done.
                        If Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            Return False
                        End If

                        Dim total_seg As Integer = 0
                        ' The segments used by patterns 1 to max_ptn are added up. For example, on
                        ' a non-U1M series, patterns that use 12 and 10 segments give 22, which is
                        ' more than 20, so the error is shown and the edit is rejected.
                        For i As Integer = 1 To max_ptn
                            total_seg += Host.GetPTN_USE_SEG(_l5a_datasystem.PARA_VER, i)
                        Next

                        If total_seg > max_size Then
                            Host.NeptuneMsgBox(My.Resources.MSG_N_SYS_PROG_CHECK_NG, MsgBoxStyle.Exclamation)
                            Return False
                        End If
                    End If
                Case 14
                    ' Columns 14 and 16 pass the decision to their helpers; only a False from a
                    ' helper rejects, otherwise Result stays True.
                    If CheckSysCodeType_DTL_SYS_E1(y_v, tempV, sys_type1) = False Then
                        Return False
                    End If
                Case 16
                    paramName = String.Empty
                    If CheckSysCodeType_DTL_SYS_E3(y_v, tempV) = False Then
                        Return False
                    End If

                Case 9
                    paramName = "FREQ"
                    msgText = msg.Replace("@PARA@", paramName)
                    Result = Host.NeptuneMsgBox(msgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
                ' Columns not listed here give no message and are accepted.
                Case Else
                    _ExistMessage = False
            End Select

        End If

        Return Result

    End Function


    ''' <summary>
    ''' Public shared entry for the standard-code mode check; it passes its arguments straight to
    ''' UT5A_CTLMDCheckSTD.
    ''' </summary>
    Public Shared Function CTLMDCheckSTD(ByVal SYS_MODEL As Integer, ByVal CTLMD As Integer, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer) As Boolean
        Return UT5A_CTLMDCheckSTD(SYS_MODEL, CTLMD, SYS_TYPE1, SYS_TYPE2)

    End Function

    ''' <summary>
    ''' Public shared entry for the detail-code mode check; it passes its arguments straight to
    ''' UT5A_CTLMDCheckDTL.
    ''' </summary>
    Public Shared Function CTLMDCheck(ByVal SYS_MODEL As Integer, ByVal CTLMD As Integer, ByVal SYS_E1 As String, ByVal SYS_OUTPUT1 As String, ByVal SYS_OUTPUT2 As String, ByVal SYS_TYPE1 As Integer) As Boolean
        Return UT5A_CTLMDCheckDTL(SYS_MODEL, CTLMD, SYS_E1, SYS_OUTPUT1, SYS_OUTPUT2, SYS_TYPE1)
    End Function
    ''' <summary>
    ''' The series is resolved from the model and SYS_TYPE1. U1M accepts E1 values "R1" and "U1",
    ''' and every other series also accepts "RCH1". Modes 1 and 8 are always allowed, and 0 and
    ''' unlisted modes never are. Mode 2 needs a listed E1 and SYS_OUTPUT1 equal to "U" or "A"; the
    ''' other listed modes need only a listed E1. Example: mode 2 with E1 "RCH1" and output "A"
    ''' gives True on U4M and False on U1M.
    ''' </summary>
    Private Shared Function UT5A_CTLMDCheckDTL(ByVal SYS_MODEL As Integer, ByVal CTLMD As Integer, ByVal SYS_E1 As String, ByVal SYS_OUTPUT1 As String, ByVal SYS_OUTPUT2 As String, ByVal SYS_TYPE1 As Integer) As Boolean
        Dim eCKeck As Boolean = False
        Dim sysSeries As DLLType
        Dim checkE1 As String()
        Dim check_sys_e1_U4M As String() = {"R1", "U1", "RCH1"}
        Dim check_sys_e1_U1M As String() = {"R1", "U1"}

        sysSeries = ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)
        If sysSeries = DLLType.U1M Then
            checkE1 = check_sys_e1_U1M
        Else
            checkE1 = check_sys_e1_U4M
        End If


        Select Case CTLMD
            Case 0
                eCKeck = False

            Case 1, 8
                eCKeck = True

            Case 2
                If checkE1.Contains(SYS_E1) Then
                    ' SYS_OUTPUT1 is dereferenced here, so it must not be Nothing whenever SYS_E1
                    ' is in the list.
                    eCKeck = SYS_OUTPUT1.Equals("U") Or SYS_OUTPUT1.Equals("A")
                Else
                    eCKeck = False
                End If

            Case 3, 4, 5, 6, 7, 9, 11, 16, 17, 18
                eCKeck = checkE1.Contains(SYS_E1)

            Case Else
                eCKeck = False
        End Select

        Return eCKeck

    End Function

    ''' <summary>
    ''' The per-series list holds the SYS_TYPE2 values that the mode helpers accept: {1, 4} for U1M
    ''' and {1, 2, 4, 5, 7} for every other series. Modes 16 to 18, which the detail check accepts,
    ''' fall to Case Else here and give False.
    ''' </summary>
    Private Shared Function UT5A_CTLMDCheckSTD(ByVal SYS_MODEL As Integer, ByVal CTLMD As Integer, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer) As Boolean
        Dim eCKeck As Boolean
        Dim check_ctlmd() As Integer
        Dim sysSeries As DLLType
        Dim check_ctlmd_U4M() As Integer = {1, 2, 4, 5, 7}
        Dim check_ctlmd_U1M() As Integer = {1, 4}
        sysSeries = ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)
        If sysSeries = DLLType.U1M Then
            check_ctlmd = check_ctlmd_U1M
        Else
            check_ctlmd = check_ctlmd_U4M
        End If

        eCKeck = False

        Select Case CTLMD
            Case 0
                eCKeck = False

            Case 1, 8
                ' Each helper tests the mode again against its own list, so a helper only returns
                ' True when the mode matches the case that called it.
                eCKeck = ctlmdcheck_1_8(CTLMD, sysSeries, SYS_TYPE1, SYS_TYPE2)

            Case 2
                eCKeck = ctlmdcheck_2(CTLMD, sysSeries, SYS_TYPE1, SYS_TYPE2, check_ctlmd)

            Case 3, 4, 5, 6, 7, 9
                eCKeck = ctlmdcheck_3_4_5_5_7(CTLMD, sysSeries, SYS_TYPE1, SYS_TYPE2, check_ctlmd)

            Case 11
                eCKeck = ctlmdcheck_11(CTLMD, sysSeries, SYS_TYPE1, SYS_TYPE2, check_ctlmd)

            Case Else
                eCKeck = False

        End Select

        Return eCKeck
    End Function
    ''' <summary>
    ''' The result is True when CTLMD is 1 or 8, whatever the series and types are, so every call
    ''' from the 1 and 8 case returns True.
    ''' </summary>
    Private Shared Function ctlmdcheck_1_8(ByVal CTLMD As Integer, ByVal checkSeries As DLLType, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer) As Boolean
        Dim result As Boolean = False
        Dim ch_obj As Integer()
        Dim check_sys_type As Integer() = {1, 8}

        ch_obj = check_sys_type
        If ch_obj.Contains(CTLMD) Then
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' For F4M, mode 2 needs SYS_TYPE1 other than 1 and SYS_TYPE2 from 1 to 3. Other series need
    ''' SYS_TYPE2 in the passed list and SYS_TYPE1 other than 1. Example on U1M: type1 2 with type2
    ''' 4 gives True, and type2 2 gives False.
    ''' </summary>
    Private Shared Function ctlmdcheck_2(ByVal CTLMD As Integer, ByVal checkSeries As DLLType, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer, ByVal check_sys_type2 As Integer()) As Boolean
        Dim result As Boolean = False
        Dim ch_obj As Integer()
        Dim check_sys_type As Integer() = {2}

        ch_obj = check_sys_type
        If ch_obj.Contains(CTLMD) = True Then
            If checkSeries = DLLType.F4M Then
                If SYS_TYPE1 <> 1 And (SYS_TYPE2 = 1 Or SYS_TYPE2 = 2 Or SYS_TYPE2 = 3) Then
                    result = True
                End If
            Else
                If check_sys_type2.Contains(SYS_TYPE2) Then
                    If SYS_TYPE1 <> 1 Then
                        result = True
                    End If
                Else
                    result = False
                End If

            End If
        End If

        Return result

    End Function
    ''' <summary>
    ''' On F4M, a SYS_TYPE2 from 1 to 3 passes for every mode in the list, and modes 4, 6 and 7 also
    ''' pass when SYS_TYPE1 is 5. Other series ignore SYS_TYPE1 and need only SYS_TYPE2 in the
    ''' passed list. Example on F4M with type1 5 and type2 9: mode 6 gives True and mode 3 gives
    ''' False.
    ''' </summary>
    Private Shared Function ctlmdcheck_3_4_5_5_7(ByVal CTLMD As Integer, ByVal checkSeries As DLLType, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer, ByVal check_sys_type2 As Integer()) As Boolean
        Dim result As Boolean = False
        Dim ch_obj As Integer()
        Dim check_sys_type As Integer() = {3, 4, 5, 6, 7, 9}
        Dim check_sys_type_F4M As Integer()
        Dim select_check_sys_type2 As Integer()

        ch_obj = check_sys_type
        If ch_obj.Contains(CTLMD) Then
            If checkSeries = DLLType.F4M Then
                check_sys_type_F4M = {4, 6, 7}
                ch_obj = check_sys_type_F4M
                If ch_obj.Contains(CTLMD) Then
                    result = (SYS_TYPE2 = 1 Or SYS_TYPE2 = 2 Or SYS_TYPE2 = 3 Or SYS_TYPE1 = 5)
                Else
                    result = (SYS_TYPE2 = 1 Or SYS_TYPE2 = 2 Or SYS_TYPE2 = 3)

                End If
            Else
                select_check_sys_type2 = check_sys_type2
                If select_check_sys_type2.Contains(SYS_TYPE2) Then
                    result = True

                End If

            End If

        End If

        Return result

    End Function
    ''' <summary>
    ''' Mode 11 is allowed only when SYS_TYPE1 is 5, on any series; the passed list is not
    ''' consulted.
    ''' </summary>
    Private Shared Function ctlmdcheck_11(ByVal CTLMD As Integer, ByVal checkSeries As DLLType, ByVal SYS_TYPE1 As Integer, ByVal SYS_TYPE2 As Integer, ByVal check_sys_type2 As Integer()) As Boolean
        Dim result As Boolean = False
        Dim ch_obj As Integer()
        Dim check_sys_type As Integer() = {11}

        ch_obj = check_sys_type
        If ch_obj.Contains(CTLMD) Then
            result = (SYS_TYPE1 = 5)
        End If

        Return result

    End Function
    ''' <summary>
    ''' Returns the display text of the selection item for the parameter's current numeric data. It
    ''' returns an empty string when there are no items, when the data is not numeric, or when
    ''' GetSelectionIndex gives a negative index.
    ''' </summary>
    Private Function GetSelectionString(ByVal param As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE) As String
        Dim idx As Integer = 0
        If IsNothing(param.SelectionItems) Then
            Return String.Empty
        End If

        If IsNumeric(param.Data) = False Then
            Return String.Empty
        End If

        idx = param.GetSelectionIndex(CInt(param.Data))
        If idx < 0 Then
            Return String.Empty

        End If
        Return param.SelectionItems(idx).Item

    End Function
    ''' <summary>
    ''' The order is standard codes, then detail codes, then system parameters; each step overwrites
    ''' Data only on the entries whose keys it recognizes.
    ''' </summary>
    Private Sub NeptuneModelcodeToMSCode()
        NeptuneModelcodeSTD_To_MSCodeSTD()
        NeptuneModelcodeDTL_To_MSCodeDTL()
        NeptunesystemParam_To_sysParam()

    End Sub
    ''' <summary>
    ''' Entries are matched by KeyName, and each match takes the ToString of the field with the same
    ''' meaning. Entries with unknown keys keep their Data.
    ''' </summary>
    Private Sub NeptuneModelcodeSTD_To_MSCodeSTD()
        For za As Integer = 0 To _mscodeSTD.Length - 1
            Select Case _mscodeSTD(za).KeyName
                Case "PNO_SYS_MSTYPE"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYS_MSTYPE.ToString
                Case "PNO_SYS_MODEL"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_MODEL.ToString
                Case "PNO_SYS_TYPE1"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_TYPE1.ToString
                Case "PNO_SYS_TYPE2"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_TYPE2.ToString
                Case "PNO_SYS_TYPE3"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_TYPE3.ToString
                Case "PNO_SYS_GUIDE"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_GUIDE.ToString
                Case "PNO_SYS_FIXED"
                    ' The SYS_FIXED values are written at the fixed mscodeIndexSTD positions
                    ' rather than at za, so any entry keyed PNO_SYS_FIXED fills all three entries.
                    _mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_FIXED1.ToString
                    _mscodeSTD(mscodeIndexSTD.SYS_FIXED2).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_FIXED2.ToString
                    _mscodeSTD(mscodeIndexSTD.SYS_FIXED3).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_FIXED3.ToString
                Case "PNO_SYS_RSPDI"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_RSPDI.ToString
                Case "PNO_SYS_LPS"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_LPS.ToString
                Case "PNO_SYS_PWR"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_PWR.ToString
                Case "PNO_SYS_TREAT"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_TREAT.ToString
                Case "PNO_SYS_HBA"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_HBA.ToString
                Case "PNO_SYS_PROG"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_PROG.ToString
                Case "PNO_SYS_TOKU"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_TOKU.ToString
                Case "PNO_SYS_CP"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_CP.ToString
                Case "PNO_SYS_REMOTE_AI"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_REMOTE_AI.ToString
                Case "PNO_SYS_AL"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_AL.ToString
                Case "PNO_SYS_PT"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_PT.ToString
                Case "PNO_SYS_RET"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_RET.ToString
                Case "PNO_SYS_MDL"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_MDL.ToString
                Case "PNO_SYS_RSP"
                    _mscodeSTD(za).Data = _neptune_l5adatasystem.SYSCODE_STD.SYS_RSP.ToString
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The version fields and SYS_HVER are assigned as they are, while CTLMD, SMP and LADDER_USE
    ''' are converted with ToString; LADDER_USE goes into the entry keyed PNO_LADDER_SELECT.
    ''' </summary>
    Private Sub NeptunesystemParam_To_sysParam()

        For za As Integer = 0 To _sysParam.Length - 1
            Select Case _sysParam(za).KeyName
                Case "PNO_MCU_VER"
                    _sysParam(za).Data = _neptune_l5adatasystem.MCU_VER
                Case "PNO_DCU_VER"
                    _sysParam(za).Data = _neptune_l5adatasystem.DCU_VER
                Case "PNO_ECU_VER_E1"
                    _sysParam(za).Data = _neptune_l5adatasystem.ECU_VER_E1
                Case "PNO_ECU_VER_E2"
                    _sysParam(za).Data = _neptune_l5adatasystem.ECU_VER_E2
                Case "PNO_ECU_VER_E3"
                    _sysParam(za).Data = _neptune_l5adatasystem.ECU_VER_E3
                Case "PNO_ECU_VER_E4"
                    _sysParam(za).Data = _neptune_l5adatasystem.ECU_VER_E4
                Case "PNO_PARA_VER"
                    _sysParam(za).Data = _neptune_l5adatasystem.PARA_VER
                Case "PNO_CTLMD"
                    _sysParam(za).Data = _neptune_l5adatasystem.CTLMD.ToString
                Case "PNO_SMP"
                    _sysParam(za).Data = _neptune_l5adatasystem.SMP.ToString
                Case "PNO_LADDER_SELECT"
                    _sysParam(za).Data = _neptune_l5adatasystem.LADDER_USE.ToString
                Case "PNO_SYS_HVER"
                    _sysParam(za).Data = _neptune_l5adatasystem.SYS_HVER
            End Select
        Next
    End Sub
End Class
