' Processes each response of a multi-step exchange with the controller that this dialog drives,
' using the command list in _CommExecType(3) and its Index as shared state. For each response, a
' Recived_Exec_* function reads the reply stored for the current Index and copies values into
' _L5ATempData. It then either leaves Index alone, moves it back by one while a status poll is
' pending, pushes it past the end to finish, or loads a new command list so that a combined
' transfer continues with its ladder or pattern phase. A False return means handling stops because
' of failure, completion or a closed dialog. A True return means the sequence goes on.
' CheckPatternSelectDialog opens the pattern selection dialog for the pattern transfer types.
Imports System.IO
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference

Imports L5A_DataLadder = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region "member"
    ''' <summary>
    ''' Segment data handed to ShowPatternSelectDialog together with the tool data and both base
    ''' parameters.
    ''' </summary>
    Dim HXSSegData As L5A_MNG.IL5A_STP.PatternSelectData()
    Dim ToolSegData As L5A_MNG.IL5A_STP.PatternSelectData()

    ''' <summary>
    ''' Tool-side base parameter, passed first to ShowPatternSelectDialog next to _hxsbaseParam.
    ''' </summary>
    Dim _toolbaseParam As L5A_MNG.IL5A_STP.BaseParameter

#End Region

#Region "function"

#Region "Recived_Exec"
    ''' <summary>
    ''' Runs as three steps keyed on Index. Step 0 starts the polling timer. Step 1 polls the
    ''' user-defined status until it reads zero or the timer expires. Step 2 reports success. Step 0
    ''' must be handled before step 1, because step 1 reads the _pollingTimeout created in step 0.
    ''' </summary>
    Private Function Recived_Exec_Initialize(ByVal dialogType As CommunicationDialogType) As Boolean 'Host.ReceivedResponse
        '異常終了の場合falseを返す
        Select Case _CommExecType(3).Index
            ' The timer length comes from the polling timeout in the communication conditions.
            Case 0
                _pollingTimeout = New pollingtimeout(_commCondition.PollingTimeOut)
            Case 1
                ' The status is taken from the first address of command 1. A value of zero means
                ' the controller has finished, so the code falls through and returns True.
                Dim userdefstatus As Integer = _CommExecType(3)._CommMode(1).AdrList(0).nData
                If (userdefstatus <> 0) Then
                    ' A nonzero status after the timer has run out counts as a failure. The line
                    ' is shown offline, the controls are disabled and the dialog-type specific
                    ' error message is shown.
                    If (_pollingTimeout.IsTimeout) Then
                        _pollingTimeout = Nothing
                        Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                        Me.SetCommControlEnabled(False)

                        Dim msg As String = My.Resources.MSG_E_FAIL_INITIALIZE
                        ' The user-defined download shares this handler and differs only in the
                        ' message text.
                        If dialogType = CommunicationDialogType.Download_INIT_USERDEF Then
                            msg = My.Resources.MSG_E_FAIL_USERDEF
                        End If
                        _host.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
                        Return False

                    Else
                        ' While still within the timeout, Index steps back one so that the status
                        ' read is issued again. When _Disconnect is set, Index is left unchanged
                        ' and the retry does not happen.
                        If (Me._Disconnect = False) Then
                            _CommExecType(3).Index -= 1
                        End If
                    End If
                End If

            Case 2
                '完了
                Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                Me.SetCommControlEnabled(False)

                Dim msg As String = My.Resources.MSG_N_COMPLETEINITIALIZED
                If dialogType = CommunicationDialogType.Download_INIT_USERDEF Then
                    msg = My.Resources.MSG_N_COMPLETE_USERDEF
                End If
                _host.NeptuneMsgBox(msg, MsgBoxStyle.Information)

                ' Moves Index past step 2 before returning False, as the following comment
                ' explains.
                _CommExecType(3).Index += 1
                Return False    '通信完result重複呼び出し回避
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Splits the command list into a set step, a timer-start step and a status-poll step, whose
    ''' positions depend on the dialog type. For a ladder-only download they are 1, 2 and 3. For
    ''' Download_All both bounds drop by one, giving 0 (set), 1 (start timer) and 2 (poll).
    ''' </summary>
    Private Function Recived_Exec_LadderDownload() As Boolean 'Host.ReceivedResponse
        '異常終了の場合falseを返す
        Dim setCommandIndex As Integer '->initialize:1 allDL:2 ladderDL:1
        Dim waitResponceIndex As Integer
        With _CommExecType(3)
            waitResponceIndex = _CommExecType(3).Index
            setCommandIndex = 1

            Dim Maxindex = 3 '->initialize:2 allDL:3 ladderDL:2
            If Me._dialogType = CommunicationDialogType.Download_All Then
                Maxindex -= 1
                setCommandIndex -= 1
            End If

            ' The set-command response needs no handling here.
            If (waitResponceIndex = setCommandIndex) Then
            ElseIf (waitResponceIndex = (Maxindex - 1)) Then
                '完了+待機
                _pollingTimeout = New pollingtimeout(_commCondition.PollingTimeOut)
            ElseIf (waitResponceIndex = Maxindex) Then
                ' The status is read from the first address of the poll command. Nonzero with the
                ' timer expired is a failure. Nonzero within the timeout steps Index back to
                ' repeat the poll.
                Dim USER_DATA_STATUS As Integer = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(0).nData
                If (USER_DATA_STATUS <> 0) Then
                    If _pollingTimeout.IsTimeout Then
                        _pollingTimeout = Nothing
                        Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                        Me.SetCommControlEnabled(False)

                        _host.NeptuneMsgBox(My.Resources.MSG_E_FAIL_DOWNLOAD, MsgBoxStyle.Exclamation)

                        Return False
                    Else
                        _CommExecType(3).Index -= 1
                    End If
                End If
            End If

            ' This block runs only on the response to the last command in the list.
            If (waitResponceIndex = _CommExecType(3)._CommMode.Length - 1) Then
                ' For Download_All on a model that IsUPModel accepts, a pattern download follows.
                ' In that case Index is not advanced and the line is not shown as offline yet.
                If Not (_mdi.IsUPModel(_L5ATempData.SystemData.GetModel) And _dialogType = CommunicationDialogType.Download_All) Then
                    _CommExecType(3).Index += 1
                    Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                    Me.SetCommControlEnabled(False)
                End If
                ' The ladder-password notice is shown once per download, because the flag is
                ' cleared before the message.
                If _initializedLadderpassword Then
                    _initializedLadderpassword = False
                    _host.NeptuneMsgBox(My.Resources.MSG_N_CLEAR_LADDER_PASS, MsgBoxStyle.Information)
                End If
                Dim flag As Boolean = True
                Dim result As Boolean = False

                ' flag becomes False only for Download_All on a model that IsUPModel accepts.
                ' Every other case ends with the completion message and returns False.
                If (Me._dialogType = CommunicationDialogType.Download_All) Then
                    flag = Not _mdi.IsUPModel(_L5ATempData.SystemData.SYSCODE_STD.SYS_MODEL)
                End If
                If (flag) Then
                    _host.NeptuneMsgBox(My.Resources.MSG_N_COMPLETEDOWNLOAD, MsgBoxStyle.Information)
                    Return False
                Else
                    ' Switches the combined download into its pattern phase, resets the progress
                    ' bar and returns True to keep the exchange running.
                    Me._allCommunicationMode = CommunicationDialogType.Download_Pattern
                    Me.DownLoad_PatternDataCheck()
                    Me.ToolStripProgressBar1.Value = 0
                    result = True
                    Return result
                End If
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Uploads the ladder in two steps. Response 0 carries named system values and constant
    ''' registers. Response 1 carries the compiled ladder, which is converted into ladder campus
    ''' data. Response 0 also sets the byte size of the read for response 1.
    ''' </summary>
    Private Function Recived_Exec_LadderUpload() As Boolean 'DialogType.UploadLadderAll Host.ReceivedResponse
        '異常終了の場合falseを返す
        Const setCommandIndex As Integer = 0 '->u/l ladderparam:0 ladder:1
        Dim waitResponceIndex As Integer = _CommExecType(3).Index
        Select Case waitResponceIndex

            Case setCommandIndex
                'set value and Sizeof(Index0)
                '-- Upload ladder system data from its responce
                For i As Integer = 0 To _CommExecType(3)._CommMode(waitResponceIndex).AdrList.Length - 1
                    ' Each address is matched by KeyName. Keys that are not named below are
                    ' treated as constant-register entries.
                    Select Case _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).KeyName
                        Case "PNO_LADDER_NAME"

                            _L5ATempData.LadderData.ProgramName = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).Data

                        Case "PNO_PV_BOSEL_STS_L1"

                            ' BurnOutData holds, in this order, PV and RSP of L1, then PV and RSP
                            ' of L2.
                            _L5ATempData.LadderData.BurnOutData(0) = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_RSP_BOSEL_STS_L1"

                            _L5ATempData.LadderData.BurnOutData(1) = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_PV_BOSEL_STS_L2"

                            _L5ATempData.LadderData.BurnOutData(2) = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_RSP_BOSEL_STS_L2"

                            _L5ATempData.LadderData.BurnOutData(3) = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_IN_LDR_CNT"

                            _L5ATempData.LadderData.LadderCampasData(0).StepNum = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_OUT_LDR_CNT"

                            _L5ATempData.LadderData.LadderCampasData(1).StepNum = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData

                        Case "PNO_LADDER_MAX_STEP"

                            Dim ierr As Integer = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData
                            ' The next read is sized as two bytes per step. For example, a maximum
                            ' of 500 steps gives a DRSize of 1000.
                            _CommExecType(3)._CommMode(waitResponceIndex + 1).DRSize = ierr * 2

                        Case Else

                            '-- Upload ladder constant data from read responce
                            Dim SamplingValue As Integer
                            Dim tmp As List(Of String)
                            Dim tmp2 As List(Of String)

                            ' tmp lists the constant-register value keys and tmp2 the
                            ' decimal-place keys for the current DLL type. The position in each
                            ' list is the ConstRegister index.
                            tmp = L5A_DataLadder.GetParaNameList_ConstData(_NeptuneDllType)
                            tmp2 = L5A_DataLadder.GetParaNameList_ConstDecimal(_NeptuneDllType)

                            SamplingValue = -1
                            ' A key that is not in the decimal list gives -1. Since -1 is below
                            ' the array length, the value lookup on the next lines is still
                            ' reached for pure value keys.
                            SamplingValue = tmp2.IndexOf(_CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).KeyName)
                            If SamplingValue < _L5ATempData.LadderData.ConstRegister.Length Then
                                If SamplingValue <> -1 Then
                                    _L5ATempData.LadderData.ConstRegister(SamplingValue).DecimalPlace = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData
                                End If
                                SamplingValue = tmp.IndexOf(_CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).KeyName)
                                If SamplingValue <> -1 Then
                                    ' Scaling uses whatever DecimalPlace is already stored for
                                    ' that register. The decimal key must therefore come before
                                    ' its value key in AdrList for the current scale to apply. For
                                    ' example, nData 1234 with DecimalPlace 2 is stored as 12.34.
                                    If _L5ATempData.LadderData.ConstRegister(SamplingValue).DecimalPlace = 0 Then
                                        _L5ATempData.LadderData.ConstRegister(SamplingValue).Data = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData
                                    Else
                                        _L5ATempData.LadderData.ConstRegister(SamplingValue).Data = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(i).nData / 10 ^ _L5ATempData.LadderData.ConstRegister(SamplingValue).DecimalPlace
                                    End If
                                End If
                            End If

                    End Select
                Next
            ' The raw read bytes become CompileData. The conversion below turns them into
            ' LadderCampasData.
            Case setCommandIndex + 1
                '-- Set data for judging upload completed  to responce of read user data(set value)
                _L5ATempData.LadderData.CompileData = _CommExecType(3)._CommMode(waitResponceIndex).DRData

                ' For Upload_All on a model that IsUPModel accepts, a pattern upload follows, so
                ' Index and the line state are left untouched here.
                If (Not (_dialogType = CommunicationDialogType.Upload_All And _mdi.IsUPModel(Me._NPTl5adatasystem.GetModel))) Then
                    Me._CommExecType(3).Index += 1
                    Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                    Me.SetCommControlEnabled(False)
                End If

                Dim ParaVer As String
                Dim ladderTypeS As DLLType
                ladderTypeS = CType(-1, DLLType)
                ParaVer = String.Empty
                ' The source series and parameter version come from the temp system data for
                ' Upload_Ladder and from the controller's system data otherwise. The target is
                ' always the controller's series with _USE_PARA_VER.
                If (Me._dialogType = CommunicationDialogType.Upload_Ladder) Then
                    ladderTypeS = ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)
                    ParaVer = _L5ATempData.SystemData.PARA_VER
                Else
                    ladderTypeS = ModelDLLReference.GetSeriesByModel(_NPTl5adatasystem.GetModel, _NPTl5adatasystem.GetSYS_TYPE1)
                    ParaVer = _USE_PARA_VER
                End If
                Dim ladderTypeT As DLLType = CType(-1, DLLType)
                Dim ladderascii As String = ""

                Dim cnvtype As L5A_MNG.IL5A_LAD.RvsCompileType
                ' Only the two upload types convert in upload mode. Every other caller, such as a
                ' compare, uses the compare mode.
                If (Me._dialogType = CommunicationDialogType.Upload_Ladder Or Me._dialogType = CommunicationDialogType.Upload_All) Then
                    cnvtype = L5A_MNG.IL5A_LAD.RvsCompileType.RVSTYPE_UPLOAD
                Else
                    cnvtype = L5A_MNG.IL5A_LAD.RvsCompileType.RVSTYPE_COMPARE
                End If
                '-- Convert LadderData AsciiData to LadderData CompileData
                If (Not _mdi.GetLadderCampasDataFromCompData(_L5ATempData.LadderData.LadderCampasData, _L5ATempData.LadderData.CompileData, ladderTypeS, ParaVer,
                                                        ModelDLLReference.GetSeriesByModel(_NPTl5adatasystem.GetModel, _NPTl5adatasystem.GetSYS_TYPE1), _USE_PARA_VER, cnvtype)) Then
                    ' A failed conversion cancels the dialog and closes it.
                    _host.NeptuneMsgBox(My.Resources.MSG_N_NOTUPLOAD_LADDER, MsgBoxStyle.Exclamation)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    ' To chain into the pattern phase, the pattern base-parameter commands are
                    ' loaded, Index steps back one and the addresses are resolved. The method
                    ' returns True without closing the dialog.
                    If _dialogType = CommunicationDialogType.Upload_All And _mdi.IsUPModel(Me._NPTl5adatasystem.GetModel) Then
                        Me._allCommunicationMode = CommunicationDialogType.Upload_Pattern
                        Me.ToolStripProgressBar1.Value = 0
                        SetCommand_Upload_PatternBaseParam(Me._CommExecType(3))
                        Me._CommExecType(3).Index -= 1
                        Me.Host.SetCommunicationAddress(Me._CommExecType(3), False, "", CType(-1, DLLType), Nothing)
                        Return True
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
                Me.Close()
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Step 0 reads the controller's control mode and a ladder-select value. Step 1 skips ahead
    ''' when the modes match. The last step either finishes the download or chains into the ladder
    ''' or pattern phase of Download_All.
    ''' </summary>
    Private Function Recived_Exec_ParameterDownload() As Boolean 'Host.ReceivedResponse
        '異常終了の場合falseを返す

        '制御モードの確認
        Dim waitResponceIndex As Integer = _CommExecType(3).Index
        Select Case waitResponceIndex
            Case 0
                ' The first address is the controller's control mode, kept for the comparison in
                ' step 1. The second value is written as text into the ladder-select command so
                ' that it is sent back later in the sequence.
                _downloadparameter_ctlmd = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(0).nData
                Dim value As Integer = _CommExecType(3)._CommMode(waitResponceIndex).AdrList(1).nData
                _CommExecType(3)._CommMode(_download_ladderselectIndex).AdrList(0).Data = value.ToString
                If (_L5ATempData.SystemData.CTLMD.Equals(_downloadparameter_ctlmd)) Then
                Else
                    ' A mode mismatch asks the user only for Download_Parameter. Download_All goes
                    ' on without asking.
                    If (_dialogType = CommunicationDialogType.Download_Parameter) Then
                        If (_host.NeptuneMsgBox(My.Resources.MSG_N_DIFF_CTLMD_DOWNLOAD_PARA, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = vbNo) Then
                            ' Declining sets Index to the last command, closes the dialog with OK
                            ' and returns False.
                            _CommExecType(3).Index = _CommExecType(3)._CommMode.Length - 1
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Return False
                        End If
                    End If
                End If
            Case 1
                If (_L5ATempData.SystemData.CTLMD.Equals(_downloadparameter_ctlmd)) Then
                    ' When the modes match, Index jumps to 4 (3 + 1), past slots 2 and 3.
                    _CommExecType(3).Index = 3 + 1
                End If

            Case 2

            Case 3
                '空白

            Case 4
                '空白
            Case 5

            Case 6

            Case 7

            Case 8

        End Select


        ' Index is advanced first. A branch that chains replaces the command list afterwards.
        If (waitResponceIndex = _CommExecType(3)._CommMode.Length - 1) Then


            '-- Set command mode for downloading from ladder and parameter file to system paramer constant
            _CommExecType(3).Index += 1
            ' A ladder that is in use is downloaded next with the temp data's parameter version
            ' and series. The progress total is recalculated for the new command list.
            If (_dialogType = CommunicationDialogType.Download_All) And (_L5ATempData.SystemData.LADDER_USE = 1) Then
                Me.ToolStripProgressBar1.Value = 0
                'ラダーあり
                Me._allCommunicationMode = CommunicationDialogType.Download_Ladder
                Me.SetCommand_Download_Ladder(Me._CommExecType(3), _L5ATempData.SystemData.PARA_VER)
                Dim NeptuneDllType As DLLType = ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)
                Me.Host.SetCommunicationAddress(Me._CommExecType(3), False, _L5ATempData.SystemData.PARA_VER, NeptuneDllType, Nothing)
                Me.calcAllCommandProgressCount(Me._CommExecType(3))

            ElseIf (_dialogType = CommunicationDialogType.Download_All) And (_L5ATempData.SystemData.LADDER_USE = 0 And _mdi.IsUPModel(Me._NPTl5adatasystem.GetModel)) Then
                'ラダーがないがパターンがある
                'シーケンスプログラムのダウンロード
                Me._allCommunicationMode = CommunicationDialogType.Download_Pattern
                ' With no ladder on a model that IsUPModel accepts, the pattern download runs
                ' next.
                Me.DownLoad_PatternDataCheck()
                Me.ToolStripProgressBar1.Value = 0
            ElseIf (_dialogType = CommunicationDialogType.Download_Parameter) Or _
                ((_dialogType = CommunicationDialogType.Download_All) And (_L5ATempData.SystemData.LADDER_USE = 0) And _
                 ((Me._NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 6) And (Me._NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 7) _
                 And (Me._NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 8) And (Me._NPTl5adatasystem.SYSCODE_STD.SYS_MODEL <> 9))) Then
                'パラメータのみ　or ラダー＆パターンのDL　かつ　YF100:TAコントローラ以外の場合　対象処理はパラメータのみなので、追加処理はない
                '完了
                Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                ' This branch covers Download_Parameter, and Download_All without a ladder when
                ' SYS_MODEL is not 6, 7, 8 or 9. Any other combination falls through and returns
                ' True without a message.
                Me.SetCommControlEnabled(False)
                _host.NeptuneMsgBox(My.Resources.MSG_N_COMPLETEDOWNLOAD, MsgBoxStyle.Information)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies each address in the current response into every paramInfo entry with the same key.
    ''' The search is linear, so N addresses against M parameters costs N×M comparisons. On the last
    ''' command it either chains into the ladder or pattern upload or ends the dialog.
    ''' </summary>
    Private Function Recived_Exec_ParameterUpload() As Boolean 'Host.ReceivedResponse
        '異常終了の場合falseを返す


        '制御モードの確認
        Dim waitResponceIndex As Integer = _CommExecType(3).Index

        With _CommExecType(3)
            For Index As Integer = 0 To ._CommMode(waitResponceIndex).AdrList.Length - 1
                For j As Integer = 0 To _L5ATempData.ParameterData.paramInfo.Length - 1
                    If _L5ATempData.ParameterData.paramInfo(j).paraKeyName.Equals(._CommMode(waitResponceIndex).AdrList(Index).KeyName) Then
                        ' Variable-length parameters keep the raw string. All other parameters
                        ' store the integer or float value as text and record which of the two it
                        ' was.
                        If _L5ATempData.ParameterData.paramInfo(j).ParaType = L5A_MNG.IL5A_PAR.L5A_DataParameter.ParameterType.ParaTypeVariableLength Then
                            _L5ATempData.ParameterData.paramInfo(j).ParaData = ._CommMode(waitResponceIndex).AdrList(Index).Data
                        Else
                            If Not (._CommMode(waitResponceIndex).AdrList(Index).IsFloat) Then
                                '整数型
                                _L5ATempData.ParameterData.paramInfo(j).ParaData = ._CommMode(waitResponceIndex).AdrList(Index).nData.ToString
                            Else
                                '実数型 
                                _L5ATempData.ParameterData.paramInfo(j).ParaData = ._CommMode(waitResponceIndex).AdrList(Index).fData.ToString
                            End If
                            _L5ATempData.ParameterData.paramInfo(j).IsFloat = ._CommMode(waitResponceIndex).AdrList(Index).IsFloat
                        End If
                    End If
                Next
            Next
        End With

        If (waitResponceIndex = _CommExecType(3)._CommMode.Length - 1) Then


            ' Before the ladder upload starts, the temp system data becomes a clone of the
            ' uploaded system data, because the ladder conversion takes its source series from it.
            If (_dialogType = CommunicationDialogType.Upload_All) And (_NPTl5adatasystem.LADDER_USE = 1) Then
                _L5ATempData.SystemData = DirectCast(_NPTl5adatasystem.Clone, L5A_MNG.IL5A_Host.L5A_DataSystem)
                'ラダーあり
                Me.ToolStripProgressBar1.Value = 0
                Me._allCommunicationMode = CommunicationDialogType.Upload_Ladder
                Me.SetCommand_Upload_Ladder(Me._CommExecType(3))
                ' Index steps back one after the ladder commands are loaded, as in the other
                ' chaining branches.
                Me._CommExecType(3).Index -= 1
                Me.Host.SetCommunicationAddress(Me._CommExecType(3), False, "", CType(-1, DLLType), Nothing)
                calcAllCommandProgressCount(Me._CommExecType(3))

            ElseIf (_dialogType = CommunicationDialogType.Upload_All) And (_NPTl5adatasystem.LADDER_USE = 0 And _mdi.IsUPModel(Me._NPTl5adatasystem.SYSCODE_STD.SYS_MODEL)) Then
                'ラダーなしパターンあり
                'シーケンスプログラムのアップロード
                Me._allCommunicationMode = CommunicationDialogType.Upload_Pattern
                ' The pattern branch is reached only when LADDER_USE is 0 and the model is
                ' accepted by IsUPModel. It likewise refreshes the system data before chaining.
                _L5ATempData.SystemData = DirectCast(_NPTl5adatasystem.Clone, L5A_MNG.IL5A_Host.L5A_DataSystem)     '20090218 helpで読む時に反映
                Me.ToolStripProgressBar1.Value = 0
                Me.SetCommand_Upload_PatternBaseParam(Me._CommExecType(3))
                Me._CommExecType(3).Index -= 1
                Me.Host.SetCommunicationAddress(Me._CommExecType(3), False, "", CType(-1, DLLType), Nothing)

            ElseIf (_dialogType = CommunicationDialogType.Upload_Parameter) Or _
                   (_dialogType = CommunicationDialogType.Compare_Parameter) Or _
                    ((_dialogType = CommunicationDialogType.Upload_All) And (_NPTl5adatasystem.LADDER_USE = 0)) Then
                '完了
                _CommExecType(3).Index += 1
                ' The completion branch catches Upload_Parameter, Compare_Parameter, and
                ' Upload_All without a ladder that did not take the pattern branch above.
                Me.RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                Me.SetCommControlEnabled(False)


                If (_dialogType = CommunicationDialogType.Upload_All) Then
                    _L5ATempData.SystemData = DirectCast(_NPTl5adatasystem.Clone, L5A_MNG.IL5A_Host.L5A_DataSystem)    '20090327 アップロードで読み込まれてる情報がHELPへ反映されない件
                    ' For Upload_All the whole system data is replaced and Index is reset to the
                    ' last command, which undoes the increment above.
                    _CommExecType(3).Index = _CommExecType(3)._CommMode.Length - 1                  '20110317
                Else
                    ' For a parameter upload or compare, only SMP is copied.
                    _L5ATempData.SystemData.SMP = _NPTl5adatasystem.SMP      '20090123 システムめきしぶるアップロード後にファイルアップロードするとシステムファイルの状態がセーブ後になる件
                End If
                If _dialogType = CommunicationDialogType.Compare_Parameter Then
                    ' A compare also replaces the whole system data, overriding the SMP-only copy
                    ' above.
                    If _dialogType = CommunicationDialogType.Compare_Parameter Then
                        '20090310 ↓パラメータをUPした後にラダーをUPしようとするとhelpのシステムデータが反映されない件
                        _L5ATempData.SystemData = DirectCast(_NPTl5adatasystem.Clone, L5A_MNG.IL5A_Host.L5A_DataSystem)
                    End If
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Return False
            End If
        End If
        Return True
    End Function


#End Region

    ''' <summary>
    ''' Maps the six pattern transfer types to a pattern select mode and shows the selection dialog
    ''' with the stored segment and base data. The method returns True only when that dialog returns
    ''' OK. Any other dialog type skips the dialog and returns True.
    ''' </summary>
    Private Function CheckPatternSelectDialog(ByRef ToolPtnNo As List(Of Boolean), ByRef TempPtnNo As List(Of Boolean)) As Boolean
        Dim result As Boolean = False
        Dim ptnSelectType As L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType
        Select Case _dialogType
            Case CommunicationDialogType.Compare_Pattern
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_COMP_FL
            Case CommunicationDialogType.Delete_Pattern_One
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_ERAS_SG
            Case CommunicationDialogType.Download_Pattern
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_WRITE_FL
            Case CommunicationDialogType.Download_Pattern_One
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_WRITE_SG
            Case CommunicationDialogType.Upload_Pattern
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_READ_FL
            Case CommunicationDialogType.Upload_Pattern_One
                ptnSelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_READ_SG
            Case Else
                result = True
        End Select
        If Not result Then
            ' ToolPtnNo and TempPtnNo are passed ByRef into the selection dialog together with
            ' _Nokori_Seg.
            Dim res As DialogResult = _mdi.ShowPatternSelectDialog(_toolbaseParam, _hxsbaseParam, ToolSegData, HXSSegData, ptnSelectType, ToolPtnNo, TempPtnNo, _Nokori_Seg)
            result = (res = System.Windows.Forms.DialogResult.OK)
        End If
        Return result
    End Function

#End Region


End Class
