' Handles two jobs for the MDI parent form: editing commands that act on the text box focused in
' the active child form, and the plumbing for communication requests. Requests from the
' communication dialog and the LAD and MNT plugins all go through RequestCommunication into the
' shared _Comm object. Its Com_End and Comm_Progress events come back through Communication_End
' and Communication_Progress, which route each reply by SourceId. The host-interface methods
' expand register address lists (SetCommunicationAddress) and pack them into request structures
' (GetCommunicationRequestCommand). CreateCommInstance must run before any request or reply,
' because _Comm and _CommUtil are used here without null checks.
Option Explicit On
Option Strict Off

Imports System.Text
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host
#Region "フィールド"

#End Region

#Region "プライベートメソッド"

    ''' <summary>
    ''' Finds the text box that editing commands act on, or returns Nothing when no child form, no
    ''' focused control or no supported text box is found. Every edit and enable-state method below
    ''' depends on this lookup.
    ''' </summary>
    Private Function GetActiveTextBox() As TextBox
        If IsNothing(Me.ActiveMdiChild) Then '表示しているChildFormがない場合
            Return Nothing
        End If
        Dim Control As Control = Me.ActiveMdiChild.ActiveControl
        If IsNothing(Control) Then
            Return Nothing
        End If
        Dim OneItem As SplitContainer
        ' A SplitContainer holds focus for its inner control, so the search looks exactly one
        ' level inside it. Nested containers below that level are not searched.
        If (Control.GetType Is GetType(SplitContainer)) Then
            OneItem = DirectCast(Control, SplitContainer)
            Control = OneItem.ActiveControl
        End If
        If IsNothing(Control) Then
            Return Nothing
        End If
        Dim InputControl As TextBox = Nothing
        ' The checks compare exact runtime types, so a control derived from TextBox is not matched
        ' unless it is the grid cell editor. DataGridViewTextBoxEditingControl itself derives from
        ' TextBox, which is why the DirectCast works.
        If (Control.GetType Is GetType(TextBox)) Then
            InputControl = DirectCast(Control, TextBox)
        ElseIf (Control.GetType Is GetType(DataGridViewTextBoxEditingControl)) Then
            InputControl = DirectCast(Control, TextBox)
        End If
        Return InputControl
    End Function

    '---------------------------------------------------------------------
    'メソッド：Copy
    'ユーザー操作処理
    '---------------------------------------------------------------------
    Private Sub Copy()
        ' Copy, Cut and Paste share one guard: when no supported text box has focus, the command
        ' does nothing.
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Exit Sub
        End If

        InputControl.Copy()
    End Sub

    '---------------------------------------------------------------------
    'メソッド：Cut
    'ユーザー操作処理
    '---------------------------------------------------------------------
    Private Sub Cut()
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Exit Sub
        End If

        InputControl.Cut()
    End Sub

    '---------------------------------------------------------------------
    'メソッド：Paste
    'ユーザー操作処理
    '---------------------------------------------------------------------
    Private Sub Paste()
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Exit Sub
        End If

        ' Non-text clipboard content is ignored. When the IME-disabled status is on and the text
        ' fails the half-width check, the paste is dropped without any message.
        If My.Computer.Clipboard.ContainsText Then
            If _l5aStatus.DisableImeMode Then
                Dim sTemp As String = My.Computer.Clipboard.GetText

                If StringCheck.IsHankaku(sTemp) = False Then
                    ' 半角文字列のみ許可
                    Exit Sub
                End If
            End If

            InputControl.Paste()
        End If
    End Sub

    '---------------------------------------------------------------------
    'メソッド：Delete
    'ユーザー操作処理
    '---------------------------------------------------------------------
    Private Sub Delete()
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Exit Sub
        End If

        ' Empty text and a caret at the end both leave nothing to delete forward, so the method
        ' returns early. EnabledEditDelete applies the same caret-position test.
        If InputControl.TextLength = 0 Then
            Exit Sub
        End If

        If InputControl.SelectionStart >= InputControl.TextLength Then
            '文字列の最後に来た場合
            Exit Sub
        End If
        ' Acts as a forward delete: with no selection it removes the one character after the
        ' caret, and otherwise it removes the selection. For example, "ABCD" with the caret at 1
        ' and no selection becomes "ACD".
        Dim DeleteLength As Integer = 1
        Dim StartPos As Integer = InputControl.SelectionStart
        If InputControl.SelectionLength > 0 Then
            DeleteLength = InputControl.SelectionLength
        End If
        ' Assigning Text resets the caret, so the start position saved before the change is put
        ' back afterwards. This keeps the caret where the deleted text was.
        InputControl.Text = InputControl.Text.Remove(InputControl.SelectionStart, DeleteLength)
        InputControl.SelectionStart = StartPos

    End Sub

    Private Function GetEditControlEnabledSetting() As Boolean
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Return False
        End If
        ' Reports whether a selection exists, which is what copy and cut need in order to act.
        ' With no supported text box it reports False.
        Return (InputControl.SelectionLength > 0)
    End Function

    Private Function EnabledEditDelete() As Boolean
        Dim InputControl As TextBox = GetActiveTextBox()
        If IsNothing(InputControl) Then
            Return False
        End If
        ' True only while the caret is before the end of the text, which matches the early exit in
        ' Delete.
        Return (InputControl.SelectionStart < InputControl.TextLength)
    End Function

    Private Sub MonitorStart(ByVal CommunicationDialogType As _
            CommunicationDialog.CommunicationDialogType)
        ' A False result from the save check cancels the start, and the communication dialog is
        ' not shown.
        If CheckSaveDataBeforeCommunication(CommunicationDialogType) = False Then
            'モニタースタートしない。
            Exit Sub
        End If
        ShowCommunicationDialog(CommunicationDialogType)
    End Sub


#End Region

    Public Sub ExchangeRecvData(ByRef CommList() As L5A_MNG.IL5A_Host.CommList, ByVal byteData() As Byte) Implements L5A_MNG.IL5A_Host.ExchangeRecvData
        _CommUtil.ExchangeRecvData(CommList, byteData)
    End Sub

    Private Function Communication_Request(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean) As Boolean
        ' The current communication condition and log setting are copied onto _Comm before every
        ' request, so property changes take effect on the next request. The same Boolean is
        ' returned and also written to the ByRef result.
        _Comm.CommCondition = _l5aProperty.CommunicationCondition
        _Comm.IsWriteLog = _l5aProperty.UseCommunicationLog
        Dim Serialize As Boolean
        result = _Comm.setRSCommand(CommRequest, Serialize)
        Return result
    End Function

    ''' <summary>
    ''' 通信ダイアログからの通信要求
    ''' </summary>
    Private Sub MDIParent_CommnunicationDialog_CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        RequestCommunication(CommRequest, result)
    End Sub

    ''' <summary>
    ''' ラダーモニタ（プラグインLAD）からの通信要求
    ''' </summary>
    Private Sub pluginLAD_CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        RequestCommunication(CommRequest, result)
    End Sub

    ''' <summary>
    ''' レジスタモニタ・設定調整（プラグインMNT）からの通信要求
    ''' </summary>
    Private Sub pluginMNT_CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        RequestCommunication(CommRequest, result)
    End Sub

    ''' <summary>
    ''' 通信要求を通信制御に渡す。切断要求(DISCONNECT)は送信中・送信待ちの要求を停止する。
    ''' </summary>
    ''' <remarks>
    ''' A stopped request is reported back by Communication with SourceId_Kbn = -1. When nothing is
    ''' queued there is nothing to stop, so the same end report is posted here instead, after the
    ''' requester's handler has returned.
    ''' </remarks>
    Private Sub RequestCommunication(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        ' Every function code except DISCONNECT is forwarded unchanged.
        If CommRequest.FuncCode <> IL5A_Host.CommFuncCode.DISCONNECT Then
            Communication_Request(CommRequest, result)
            Exit Sub
        End If

        ''切断
        If _Comm.CommandBuffercount > 0 Then
            ' When commands are queued, the disconnect is handed to _Comm and result is forced to
            ' True whatever setRSCommand returned.
            Communication_Request(CommRequest, result)
            result = True
            Exit Sub
        End If
        ' With an empty queue, the code builds the end report itself: COMM_EXIT, an empty message,
        ' the requester's SourceId and FuncCode, and SourceId_Kbn -1. This matches what a stopped
        ' request reports.
        Dim CommReturn As New IL5A_Host.uCommReceive
        CommReturn.Errcd = IL5A_Host.RSSEQ_ERR.COMM_EXIT
        CommReturn.sErrMsg = String.Empty
        CommReturn.SourceId = CommRequest.SourceId
        CommReturn.SourceId_Kbn = -1
        CommReturn.FuncCode = CommRequest.FuncCode
        CommReturn.ReceivedTime = Now
        ' BeginInvoke posts the call to the form's message loop instead of calling
        ' Communication_End directly. This needs the form's window handle to exist.
        Me.BeginInvoke(New Action(Of IL5A_Host.uCommReceive)(AddressOf Communication_End), CommReturn)
        result = True
    End Sub

    Private Sub CreateCommInstance()
        _Comm = New Communication
        ' Both handlers must be attached before any request is sent, otherwise end and progress
        ' reports would reach no one.
        AddHandler _Comm.Com_End, AddressOf Communication_End
        AddHandler _Comm.Comm_Progress, AddressOf Communication_Progress
        _CommUtil = New CommUtil(Me)

    End Sub

    Public Function CommitNeptunePARAVER(ByVal byteData() As Byte) As String Implements L5A_MNG.IL5A_Host.CommitNeptunePARAVER
        Dim sTemp As String = _CommUtil.USE_PARA_VER
        ' While the LAD monitor or the MNT plugin is running, the PARA_VER in use is returned
        ' unchanged and byteData is not applied. Otherwise the text is disposed and the new
        ' PARA_VER is committed from the received data.
        If pluginLAD.IsMonitorExecute Then
            Return sTemp
        End If
        If pluginMNT.IsExecute Then
            Return sTemp
        End If
        _CommUtil.DisposeNeptuneText()
        sTemp = _CommUtil.CommitNeptunePARAVER(byteData)
        Return sTemp
    End Function

    Private Sub Communication_End(ByVal CommReturn As IL5A_Host.uCommReceive)
        ' Routes each end report to its requester by SourceId. A requester that is no longer open
        ' (Nothing) and any SourceId not listed are silently ignored.
        Select Case CommReturn.SourceId
            Case IL5A_Host.CommSourceIDType.CommDialog
                If Not IsNothing(_communicationDialog) Then
                    _communicationDialog.CommnunicationForm_CommReturn(CommReturn)
                End If
            Case IL5A_Host.CommSourceIDType.CommMNT
                If Not IsNothing(pluginMNT) Then
                    pluginMNT.CommReturn(CommReturn)
                End If
            Case IL5A_Host.CommSourceIDType.CommLAD
                If Not IsNothing(pluginLAD) Then
                    pluginLAD.CommReturn(CommReturn)
                End If
        End Select
    End Sub

    Private Sub Communication_Progress()
        ' The dialog reference is cleared when the dialog closes, so progress after that point is
        ' dropped.
        If Not IsNothing(_communicationDialog) Then
            _communicationDialog.Communication_Progress()
        End If
    End Sub

    Private Sub Communication_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If e.Cancel = True Then
            '閉じない
            Exit Sub
        End If
        ' The dialog's model, code, data system and file name are kept even when it closes without
        ' OK, so the next dialog can reuse them.
        If Not IsNothing(_communicationDialog) Then

            '保存
            _sys_model = _communicationDialog.SYS_MODEL
            _mscode1 = _communicationDialog.MSCode1

            _neptune_l5adatasystem = _communicationDialog.L5A_DataSystem
            _neptune_filename = _communicationDialog.FileName

            ' After OK, register information is loaded only if it is not already cached. The two
            ' monitor types use the online cache with pluginLLP's DLL type, and every other dialog
            ' type uses the offline cache.
            If _communicationDialog.DialogResult = Windows.Forms.DialogResult.OK Then
                Select Case _communicationDialog.CommunicationDialogTypes
                    Case CommunicationDialog.CommunicationDialogType.Monitor_Register, _
                            CommunicationDialog.CommunicationDialogType.Monitor_Tuning
                        If IsNothing(_dRegiInfoOnline) Then
                            GetRegisterInformation(pluginLLP.TmpDLLType, _CommUtil.USE_PARA_VER, True)
                        End If
                    Case Else
                        If IsNothing(_dRegiInfo) Then
                            GetRegisterInformation(GetDllType(IL5A_Host.DLLType.L5A_TYPE_UNKNOWN), _CommUtil.USE_PARA_VER, False)
                        End If
                End Select
            End If
        End If
    End Sub

    Private Sub Communication_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Clearing _communicationDialog is what makes Communication_End and Communication_Progress
        ' skip the dialog from now on.
        SaveProperty()
        _communicationDialog = Nothing
        ' A _monitorStatus of 0 marks a plain communication dialog with no monitor running. Only
        ' in that case is the DLL type released.
        If _monitorStatus = 0 Then '単なる通信ダイアログであればDeleteDLLtypeを呼ぶ。
            DeleteDLLType(False)
        End If
    End Sub

    Private Sub SetCommunicationAddress(ByRef CommExecType As L5A_MNG.IL5A_Host.CommExecType, Optional ByVal IsCommunicationDialog As Boolean = False, Optional ByVal paraVer As String = "", Optional ByVal dllType As _
        L5A_MNG.IL5A_Host.DLLType = IL5A_Host.DLLType.L5A_TYPE_UNKNOWN, Optional ByVal PtnNo() As Integer = Nothing) Implements L5A_MNG.IL5A_Host.SetCommunicationAddress
        Dim PTN_AREA As IL5A_Host.TE_PARA_AREA
        Dim bRtn As Boolean
        Dim TOTAL_COUNT As Integer
        Dim DRegFrom As Integer
        Dim DRegTo As Integer
        Dim cnt As Integer
        Dim Loop_i As Integer = 0
        Dim ptn As Integer
        Dim pno As Integer
        Dim SegNo As Integer
        Dim sERR As String = String.Empty
        Dim lastacceptcmnadrs As Integer = 0
        Dim i As Integer
        Dim k As Integer
        ' With no _CommMode array there is nothing to resolve, and only the D-register error log
        ' call runs.
        If Not IsNothing(CommExecType._CommMode) Then
            Loop_i = 0
            Dim sTmpParaVer As String = String.Empty '優先的に使うPARA_VER
            ' Outside the communication dialog, an empty paraVer falls back to the PARA_VER in
            ' use. Inside the dialog, sTmpParaVer stays empty.
            If IsCommunicationDialog = False Then
                If String.IsNullOrEmpty(paraVer) = True Then
                    sTmpParaVer = _CommUtil.USE_PARA_VER
                Else
                    sTmpParaVer = paraVer
                End If
            End If
            ' Only DREAD32, DWRITE32 and PWPROGRAM modes carry address lists to resolve. Other
            ' modes are left as they are.
            For cm_i As Integer = 0 To CommExecType._CommMode.Length - 1
                If CommExecType._CommMode(cm_i).CommFuncCode = IL5A_Host.CommFuncCode.uCMN_DREAD32 Or CommExecType._CommMode(cm_i).CommFuncCode = _
                IL5A_Host.CommFuncCode.uCMN_DWRITE32 Or CommExecType._CommMode(cm_i).CommFuncCode = _
                IL5A_Host.CommFuncCode.uCMN_PWPROGRAM Then
                    ' Without PtnNo, pattern lookups use pattern 1. With PtnNo, the pattern is
                    ' taken per mode, so PtnNo must have an element for every _CommMode index.
                    If IsNothing(PtnNo) Then
                        ptn = 1
                    Else
                        ptn = PtnNo(cm_i)
                    End If
                    SegNo = 1
                    Do
                        ' An entry with a KeyName is resolved by name. An entry without one keeps
                        ' its preset PNo.
                        If String.IsNullOrEmpty(CommExecType._CommMode(cm_i).AdrList(Loop_i).KeyName) = False Then
                            'パターンアドレスのときだけの処理
                            If IsNothing(PtnNo) = False _
                                AndAlso CommExecType._CommMode(cm_i).AdrList(Loop_i).KeyName.Equals("PNO_PROG_SEGNO_SEL") Then
                                ' The segment-select entry sets the segment used for the pattern
                                ' DP lookups of the entries after it, and 0 is treated as 1.
                                SegNo = CInt(CommExecType._CommMode(cm_i).AdrList(Loop_i).Data)
                                If SegNo = 0 Then
                                    SegNo = 1
                                End If
                            End If
                            '変数名からパラメータNoへ
                            bRtn = PAR_GetParameterNoByName(CommExecType._CommMode(cm_i).AdrList(Loop_i).KeyName, pno, sTmpParaVer, dllType)
                            ' A name that cannot be resolved gets PNo -1.
                            If bRtn = False Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).PNo = -1
                            End If
                            '小数点有無の取得
                            Dim dp As IL5A_Host.TE_PARA_DP = Nothing
                            If PAR_GetDp(pno, dp, sTmpParaVer, dllType) Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).TE_PARA_DP = dp
                            End If
                        Else
                            pno = CommExecType._CommMode(cm_i).AdrList(Loop_i).PNo
                        End If
                        ''パラメータＮｏからＤレジスタ範囲の取得
                        DRegFrom = -1
                        DRegTo = -1
                        ' DRegFrom and DRegTo start at -1, so a failed lookup leaves them
                        ' negative, and set_error_DRegister then logs it.
                        bRtn = PAR_DRegNo(pno, DRegFrom, DRegTo, sTmpParaVer, dllType)
                        ' The number of extra registers the parameter occupies beyond the first.
                        ' For example, D100 to D102 gives 2.
                        TOTAL_COUNT = DRegTo - DRegFrom
                        ' The Boolean result is discarded; only the text appended to sERR is used.
                        Call set_error_DRegister(DRegFrom, DRegTo, pno, CommExecType._CommMode(cm_i).AdrList(Loop_i).KeyName, sERR)
                        '戻り値としては整数の判定のみ
                        CommExecType._CommMode(cm_i).AdrList(Loop_i).DRegNum = DRegFrom
                        ' Without an explicit paraVer, the float check uses the dialog flag. With
                        ' one, it uses the same PARA_VER and DLL type as the other lookups.
                        If String.IsNullOrEmpty(paraVer) = True Then
                            CommExecType._CommMode(cm_i).AdrList(Loop_i).IsFloat = _CommUtil.IsFloat(DRegFrom, IsCommunicationDialog)
                        Else
                            CommExecType._CommMode(cm_i).AdrList(Loop_i).IsFloat = _CommUtil.IsFloat(DRegFrom, sTmpParaVer, dllType)
                        End If
                        Dim dp2 As Integer = 0
                        ' Pattern-area parameters take their DP from the pattern and segment, and
                        ' their lower limit from pattern 1 and segment 1. Other parameters use the
                        ' plain parameter tables.
                        PAR_GetArea(pno, PTN_AREA, sTmpParaVer, dllType)
                        If PTN_AREA = IL5A_Host.TE_PARA_AREA.PTN_AREA_ADR Or PTN_AREA = IL5A_Host.TE_PARA_AREA.PTN_AREA_DATA Then
                            If PTN_GetDPReal(pno, dp2, sTmpParaVer, dllType, ptn, SegNo) Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).DP = dp2
                            End If
                        Else
                            If PAR_GetDPReal(pno, dp2, sTmpParaVer, dllType) Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).DP = dp2
                            End If
                        End If
                        Dim lType As Integer = 0
                        If PAR_GetType(pno, lType, sTmpParaVer, dllType) Then
                            CommExecType._CommMode(cm_i).AdrList(Loop_i).DataType = lType
                        End If
                        Dim LimitValue As Double = 0
                        If PTN_AREA = IL5A_Host.TE_PARA_AREA.PTN_AREA_ADR Or PTN_AREA = IL5A_Host.TE_PARA_AREA.PTN_AREA_DATA Then
                            If PTN_GetLimitValue(pno, 0, LimitValue, sTmpParaVer, dllType, 1, 1) Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).Lower = LimitValue
                            End If
                        Else
                            If PAR_GetLimitValue(pno, 0, LimitValue, sTmpParaVer, dllType) Then
                                CommExecType._CommMode(cm_i).AdrList(Loop_i).Lower = LimitValue
                            End If
                        End If
                        ' Remembers the index of the entry just resolved, before expansion moves
                        ' Loop_i. The checksum block below reads from this entry.
                        lastacceptcmnadrs = Loop_i
                        ' A multi-register parameter is expanded in place. For example, with 3
                        ' entries and Loop_i 1 spanning D100 to D102, the array grows to 5. The
                        ' old entry 2 moves to index 4, and indexes 2 and 3 become copies of entry
                        ' 1 with DRegNum 101 and 102.
                        If TOTAL_COUNT > 0 Then
                            Array.Resize(Of IL5A_Host.CommList)(CommExecType._CommMode(cm_i).AdrList, CommExecType._CommMode(cm_i).AdrList.Length + TOTAL_COUNT)
                            ' Shifts the entries after the current one toward the end, walking
                            ' backwards so that no entry is overwritten before it has been copied.
                            For i = CommExecType._CommMode(cm_i).AdrList.Length - 1 To Loop_i + 1 Step -1
                                cnt = i - TOTAL_COUNT
                                If cnt <= 0 Then
                                    Exit For
                                End If
                                CommExecType._CommMode(cm_i).AdrList(i) = _
                                    CommExecType._CommMode(cm_i).AdrList(cnt)
                            Next
                            ' Each copy takes its DRegNum from the previous entry plus one, which
                            ' gives consecutive registers.
                            For k = Loop_i + 1 To Loop_i + TOTAL_COUNT
                                CommExecType._CommMode(cm_i).AdrList(k) = CommExecType._CommMode(cm_i).AdrList(Loop_i)
                                CommExecType._CommMode(cm_i).AdrList(k).DRegNum = CommExecType._CommMode(cm_i).AdrList(k - 1).DRegNum + 1
                            Next
                            ' Skips over the copies just added, so they are not resolved again as
                            ' if they were new entries.
                            Loop_i = Loop_i + TOTAL_COUNT
                        End If

                        'チェックサムの場合の判定はDWRITE32のみとする。
                        If (CommExecType._CommMode(cm_i).CommFuncCode = IL5A_Host.CommFuncCode.uCMN_DWRITE32 Or _
    CommExecType._CommMode(cm_i).CommFuncCode = _
                IL5A_Host.CommFuncCode.uCMN_PWPROGRAM) And CommExecType._CommMode(cm_i).AdrList(lastacceptcmnadrs).DataType = IL5A_Host.TE_PARA_TYPE.PARA_DATA_CHK_SUM Then
                            ' For checksum data, the string is padded with NUL characters to two
                            ' characters per register. For example, two registers (TOTAL_COUNT 1)
                            ' need 4 characters.
                            Dim tmpstr As String = CommExecType._CommMode(cm_i).AdrList(lastacceptcmnadrs).Data.PadRight((TOTAL_COUNT + 1) * 2, ControlChars.NullChar)
                            Dim tmpary() As Byte = LL50ACommon.StringToByteArray(tmpstr)
                            Dim idx2 As Integer = 0
                            Dim el_ary() As Byte
                            For m As Integer = lastacceptcmnadrs To lastacceptcmnadrs + TOTAL_COUNT
                                ' Each byte pair is reversed before ToInt16, so on a little-endian
                                ' host the first byte becomes the high byte. For example, bytes
                                ' 0x12 and 0x34 give 4660.
                                el_ary = New Byte(1) {tmpary(idx2 + 1), tmpary(idx2)}
                                CommExecType._CommMode(cm_i).AdrList(m).Data = BitConverter.ToInt16(el_ary, 0).ToString
                                idx2 += 2
                            Next
                        End If
                        ' When the index passes the end of the list, it is reset to 0 so the next
                        ' mode starts from its first entry.
                        Loop_i = Loop_i + 1
                        If Loop_i > CommExecType._CommMode(cm_i).AdrList.Length - 1 Then
                            Loop_i = 0
                            Exit Do
                        End If
                    Loop
                End If
            Next
        End If
        ' All D-register errors collected across the modes are passed on together in a single
        ' call.
        debug_errorDRegister_LogOutput(sERR)
    End Sub

    Private Function GetCommunicationRequestCommand(ByVal CommExecType As IL5A_Host.CommExecType, ByVal SourceID As IL5A_Host.CommSourceIDType) As IL5A_Host.uCommRequest Implements L5A_MNG.IL5A_Host.GetCommunicationRequestCommand
        Dim byteData() As Byte
        Dim req As IL5A_Host.uCommRequest
        Dim pos As Integer = 0
        ' Builds a request from the one mode selected by CommExecType.Index. Its AdrList must
        ' already hold DRegNum, IsFloat, DP and DataType, as filled in by SetCommunicationAddress.
        req = New IL5A_Host.uCommRequest
        req.SourceId = CInt(SourceID)
        req.SourceId_Kbn = CInt(CommExecType.Type)
        req.Address = ""
        req.priority = 0
        req.removeRequest = False
        Dim cnt As Integer
        Dim nextDRegNo As Integer
        Dim i As Integer
        Dim sValue As Short
        Dim uValue As UShort
        Dim dp As Integer
        Dim dValue As Double
        Dim lValue As Integer
        Dim floatBytes() As Byte
        Dim j As Integer
        ' Modes not listed below get only the header fields, the FuncCode and the timeout.
        Select Case CommExecType._CommMode(CommExecType.Index).CommFuncCode
            Case IL5A_Host.CommFuncCode.uCMN_DWRITE32, IL5A_Host.CommFuncCode.uCMN_PWPROGRAM
                ' The counts start at one word per entry. The float branch then adjusts them so
                ' that each float occupies two registers and four bytes.
                req.uDRWrite.lDataCnt = CommExecType._CommMode(CommExecType.Index).AdrList.Length
                req.uDRWrite.lStartAddress = CommExecType._CommMode(CommExecType.Index).DRStartAdr
                ReDim req.uDRWrite.lDRNo(req.uDRWrite.lDataCnt - 1)
                ReDim req.uDRWrite.byteDRData(req.uDRWrite.lDataCnt * 2 - 1)
                cnt = 0
                nextDRegNo = 0
                For i = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1
                    req.uDRWrite.lDRNo(cnt) = CommExecType._CommMode(CommExecType.Index).AdrList(i).DRegNum
                    cnt = cnt + 1
                    req.uDRWrite.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax
                    If Not CommExecType._CommMode(CommExecType.Index).AdrList(i).IsFloat Then
                        sValue = 0
                        uValue = 0
                        ' Decimal values are scaled to integers by the DP. For example, "12.5"
                        ' with DP 1 becomes 125. Text is first passed through
                        ' ExPeriodNumberToGlobalNumber before parsing.
                        If CommExecType._CommMode(CommExecType.Index).AdrList(i).DataType = IL5A_Host.TE_PARA_TYPE.PARA_DATA_DECIMAL Then
                            dValue = Double.Parse(ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(i).Data))
                            dp = CommExecType._CommMode(CommExecType.Index).AdrList(i).DP
                            lValue = CInt(dValue * Math.Pow(10, dp))
                            ' Scaled values above 32767 (Short.MaxValue) are written as UShort so
                            ' that they still fit in one 16-bit word. For example, 40000 is sent
                            ' as its unsigned bit pattern.
                            If lValue > 32767 Then
                                uValue = CUShort(lValue)
                                byteData = BitConverter.GetBytes(uValue)
                            Else
                                sValue = CShort(lValue)
                                byteData = BitConverter.GetBytes(sValue)
                            End If
                        ElseIf CommExecType._CommMode(CommExecType.Index).AdrList(i).DataType = IL5A_Host.TE_PARA_TYPE.PARA_DATA_UNSIGNED Then
                            uValue = UShort.Parse(ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(i).Data), Globalization.NumberStyles.Integer)
                            byteData = BitConverter.GetBytes(uValue)
                        Else
                            sValue = Short.Parse(ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(i).Data), Globalization.NumberStyles.Integer)
                            byteData = BitConverter.GetBytes(sValue)
                        End If
                    Else
                        'Floatの2ワード目は書き込み済み
                        If nextDRegNo = CommExecType._CommMode(CommExecType.Index).AdrList(i).DRegNum Then
                            cnt = cnt - 1
                            req.uDRWrite.lDataCnt = req.uDRWrite.lDataCnt - 1
                            Continue For
                        End If
                        ' The first float entry writes both registers. For example, D200 and D201
                        ' in a 2-entry list take lDataCnt from 2 to 3, and the next entry brings
                        ' it back to 2, giving lDRNo [200, 201] and 4 bytes.
                        nextDRegNo = CommExecType._CommMode(CommExecType.Index).AdrList(i).DRegNum + 1
                        req.uDRWrite.lDataCnt = req.uDRWrite.lDataCnt + 1
                        ReDim Preserve req.uDRWrite.lDRNo(req.uDRWrite.lDataCnt - 1)
                        ReDim Preserve req.uDRWrite.byteDRData(req.uDRWrite.lDataCnt * 2 - 1)
                        req.uDRWrite.lDRNo(cnt) = CommExecType._CommMode(CommExecType.Index).AdrList(i).DRegNum + 1
                        cnt = cnt + 1
                        floatBytes = BitConverter.GetBytes(Single.Parse(ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(i).Data)))
                        ReDim byteData(floatBytes.Length - 1)
                        ' The bytes are reordered to [2, 3, 0, 1]. On a little-endian host this
                        ' sends the high-order word first, and each word keeps its own byte order.
                        byteData(0) = floatBytes(2)
                        byteData(1) = floatBytes(3)
                        byteData(2) = floatBytes(0)
                        byteData(3) = floatBytes(1)
                    End If
                    ' pos advances by 2 bytes per word and 4 bytes per float, which keeps
                    ' byteDRData in step with lDRNo.
                    Array.ConstrainedCopy(byteData, 0, req.uDRWrite.byteDRData, pos, byteData.Length)
                    pos = pos + byteData.Length
                Next
                ' Trims both arrays to the final lDataCnt when the float bookkeeping left them
                ' longer.
                If req.uDRWrite.lDRNo.Length <> req.uDRWrite.lDataCnt Then
                    ReDim Preserve req.uDRWrite.lDRNo(req.uDRWrite.lDataCnt - 1)
                    ReDim Preserve req.uDRWrite.byteDRData(req.uDRWrite.lDataCnt * 2 - 1)
                End If
            Case IL5A_Host.CommFuncCode.uCMN_CMD_1111, IL5A_Host.CommFuncCode.uCMN_CMD_2222, _
                    IL5A_Host.CommFuncCode.uCMN_CMD_3333, IL5A_Host.CommFuncCode.uCMN_CMD_4444, _
                    IL5A_Host.CommFuncCode.uCMN_CMD_5555, IL5A_Host.CommFuncCode.uCMN_CMD_6666, _
                    IL5A_Host.CommFuncCode.uCMN_CMD_7777, IL5A_Host.CommFuncCode.uCMN_CMD_8888, _
                    IL5A_Host.CommFuncCode.uCMN_CMD_FFFF
                ' These command codes carry a single read slot whose register number is left at
                ' its default.
                req.uDRRead.lDataCnt = 1
                ReDim req.uDRRead.lDRNo(0)
            Case IL5A_Host.CommFuncCode.uCMN_DREAD32
                req.uDRRead.lDataCnt = CommExecType._CommMode(CommExecType.Index).AdrList.Length
                ReDim req.uDRRead.lDRNo(req.uDRRead.lDataCnt - 1)
                req.uDRRead.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax
                For j = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1
                    req.uDRRead.lDRNo(j) = CommExecType._CommMode(CommExecType.Index).AdrList(j).DRegNum
                Next
            Case IL5A_Host.CommFuncCode.uCMN_DREADSERIAL
                req.uDRReadSerial.lStartAddress = CommExecType._CommMode(CommExecType.Index).DRStartAdr
                ' The read length is twice the mode's DRSize.
                req.uDRReadSerial.lDataCnt = CommExecType._CommMode(CommExecType.Index).DRSize * 2
                req.uDRReadSerial.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax
            Case IL5A_Host.CommFuncCode.uCMN_DWRITESERIAL
                req.uDRWriteSerial.lStartAddress = CommExecType._CommMode(CommExecType.Index).DRStartAdr
                ' The serial write sends DRData exactly as given, and its count is the byte length
                ' of that data.
                req.uDRWriteSerial.byteDRData = CommExecType._CommMode(CommExecType.Index).DRData
                req.uDRWriteSerial.lDataCnt = CommExecType._CommMode(CommExecType.Index).DRData.Length
                req.uDRWriteSerial.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax
        End Select
        req.FuncCode = CommExecType._CommMode(CommExecType.Index).CommFuncCode
        ' A timeout of 0 means the mode sets none, so the configured communication timeout is used
        ' instead.
        If CommExecType._CommMode(CommExecType.Index).TimeoutMilliSecond = 0 Then
            req.TimeOutVal = _l5aProperty.CommunicationCondition.TimeOut
        Else
            req.TimeOutVal = CommExecType._CommMode(CommExecType.Index).TimeoutMilliSecond
        End If
        Return req
    End Function

    Public Function GetDPList_HashTable(ByRef DPList() As IL5A_Host.DPList, ByVal DLLVersion As String) As Hashtable Implements L5A_MNG.IL5A_Host.GetDPList_HashTable
        Dim ht As New Hashtable
        ' Grows DPList one slot per index until PAR_GetDpSourceInfo returns False. The slot from
        ' the failing call is removed at the end.
        DPList = Nothing
        Dim FirstFrom As Integer = 0
        Do
            ReDim Preserve DPList(FirstFrom)
            Dim ret As Boolean = PAR_GetDpSourceInfo(FirstFrom, DPList(FirstFrom).PNo, DPList(FirstFrom).DRegNo, DPList(FirstFrom).DPType, DPList(FirstFrom).src, DLLVersion)
            If ret = False Then
                Exit Do
            Else
                ReDim DPList(FirstFrom).srcDP(DPList(FirstFrom).src.Length - 1)
                For k As Integer = 0 To DPList(FirstFrom).src.Length - 1
                    ' 65535 ends an entry's source list. The values before it are collected once
                    ' each as Hashtable keys, all mapped to 0.
                    If DPList(FirstFrom).src(k).Equals(65535) Then
                        Exit For
                    End If
                    If Not ht.ContainsKey(DPList(FirstFrom).src(k)) Then
                        ht.Add(DPList(FirstFrom).src(k), 0)
                    End If
                Next
            End If
            FirstFrom = FirstFrom + 1
        Loop
        ' When the very first call fails, this leaves a zero-length array.
        ReDim Preserve DPList(FirstFrom - 1)
        Return ht
    End Function

    Public Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle) As Microsoft.VisualBasic.MsgBoxResult Implements L5A_MNG.IL5A_Host.NeptuneMsgBox
        Dim sTitle As String = String.Empty
        Dim bStyle As Boolean = False
        ' "@CRLF@" markers in the prompt become real line breaks.
        Prompt = Prompt.Replace("@CRLF@", vbCrLf)
        ' The test is true only when all of the style's bits are set. Because Exclamation (48) is
        ' Critical (16) plus Question (32), it passes both tests and gets the E title.
        If CInt(Buttons And MsgBoxStyle.Critical) / MsgBoxStyle.Critical = 1 Then
            sTitle = My.Resources.MSGBOX_TITLE_C
            bStyle = True
        End If
        If CInt(Buttons And MsgBoxStyle.Question) / MsgBoxStyle.Question = 1 Then
            If bStyle = False Then
                sTitle = My.Resources.MSGBOX_TITLE_Q
            Else
                sTitle = My.Resources.MSGBOX_TITLE_E
            End If

        End If
        ' Information is checked last, so when its bits are present its title replaces any title
        ' chosen above.
        If CInt(Buttons And MsgBoxStyle.Information) / MsgBoxStyle.Information = 1 Then
            sTitle = My.Resources.MSGBOX_TITLE_I
        End If
        Return MsgBox(Prompt, Buttons, sTitle)
    End Function

    Private Function set_error_DRegister(ByVal DRegFrom As Integer, ByVal DRegTo As Integer, ByVal PNo As Integer, ByVal KeyName As String, ByRef sERR As String) As Boolean
        ' With the D-register check turned off (0), nothing is ever logged.
        If _l5aProperty.CommunicationDRegisterCheck = 0 Then Return True
        If DRegFrom > 0 And DRegTo > 0 Then Return True
        ' Each failure adds one line of time, PNo and KeyName to sERR, which the caller logs once
        ' at the end.
        sERR = sERR + Now.ToString + ",PNo.=" + PNo.ToString + ",KeyName=" + KeyName + vbCrLf
        Return False
    End Function


End Class
