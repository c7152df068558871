' Declares the dialog's communication modes, result codes, callback delegates and index enums,
' plus helpers called between commands of a communication run. Pattern upload replies are copied
' into the temporary step data one command at a time. The first reply for a pattern fills its
' status parameters and name, and later replies fill its segments in turn. The PtnUploadNo and
' SegIndex counters track this position across calls and reset when the command index is 0. The
' upload-all and download-all dispatchers send each reply to the handler for the current sub-mode,
' where False ends the transfer. Other helpers size the progress bar, gate ladder features by
' model, and block a ladder download when constant registers differ from their initial values at
' one parameter version.
Option Explicit On
Option Strict On
Option Infer On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region "Enum"


    ''' <summary>
    ''' Values are grouped by decade: system data at 0, uploads in the 10s, downloads in the 20s,
    ''' monitoring in the 40s, comparisons in the 60s and initialisation, deletion and file reading
    ''' from 70. For the _All modes, the step in progress is held in _allCommunicationMode, which
    ''' recived_ExecButton_UploadAll and recived_ExecButton_DownloadAll switch on.
    ''' </summary>
    Public Enum CommunicationDialogType
        Upload_Systemdata = 0
        Upload_All = 10
        Upload_Parameter = 11
        Upload_Ladder = 12
        Upload_Pattern = 13
        Upload_Pattern_One = 14
        Download_All = 20
        Download_Parameter = 21
        Download_Ladder = 22
        Download_Pattern = 23
        Download_Pattern_One = 24

        Monitor_Register = 41
        Monitor_Tuning = 42
        Monitor_Ladder = 43

        Compare_Parameter = 60
        Compare_Ladder = 61
        Compare_LadderConst = 62
        Compare_Pattern = 63
        Download_UserDefault = 70
        Download_INIT_FACTORY = 71
        Download_INIT_USERDEF = 72
        Delete_Pattern = 73
        Delete_Pattern_One = 74
        ReadPtnFile = 75

    End Enum

    ''' <summary>
    ''' Four outcome codes with fixed numbers 0 to 3, separating abort cases that keep the link from
    ''' those that stop communication.
    ''' </summary>
    Public Enum ExecResult
        ContinueProcessing = 0
        AbortProcess_ContinueCommunication = 1
        AbortProcess_StopCommunication = 2
        CloseWindow = 3
    End Enum

#End Region

#Region "EventHandlers"
    '2013.8.28 UT75A_T
    '機種名によってデフォルトパターン転送ダイアログの表示変更
    Public Delegate Sub CommunicationDialog_GetTempPatternParaInfoEventHandler(ByVal HXSDLLVer As String)


    ''' <summary>
    ''' The handler reports success through the ByRef result argument rather than a return value, so
    ''' the caller reads result after the invocation.
    ''' </summary>
    Public Delegate Sub CommnunicationDialog_CommRequestEventHandler(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)

    Public Delegate Sub InitializePROGDataEventHandler(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)

    Public Delegate Sub SetCompareToolSelectPtnNoEventHandler(ByVal SelectPtnNo As Integer)

#End Region

#Region "Struct"
    Private Structure INF
        Friend Series As Integer
        Friend Grade As Integer
        Friend Size As Integer
        Friend Type As Integer
    End Structure

#End Region

#Region "Field"

    '20100122 add start
    '20100122 add end
    Private PtnUploadNo As Integer
    ''' <summary>
    ''' PtnUploadNo and SegIndex persist across calls to Recived_PaternUpload, one reply per call.
    ''' They start at -1 so the first increment gives index 0.
    ''' </summary>
    Private SegIndex As Integer

#End Region


#Region "private function"
    ''' <summary>
    ''' パターン転送受信時の処理
    ''' </summary>
    ''' <returns>False：パラメータ転送終了、True：パラメータ転送継続</returns>
    ''' <remarks></remarks>
    Private Function Recived_PaternUpload() As Boolean


        Dim index As Integer                                                '現在実行中のコマンドリストインデックス
        Dim dataIndex As Integer                                            'データ１件を処理する間でのデータインデックス
        Dim searchIndex As Integer                                          'リスト内のインデックス検索結果
        Dim ErrorMsg As String                                              'エラーメッセージ
        Dim ErrorMsg2 As String
        Dim uploadIndex As Integer
        Dim AlarmIndex As Integer

        ' index is the position of the command just executed in the pattern-upload sequence, and
        ' the progress bar is advanced before its reply is stored.
        index = _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA)).Index
        Call Communication_Progress()


        uploadIndex = 0
        searchIndex = -1

        ' At the first command the counters go back to -1, so a new upload fills pattern 0 again
        ' instead of continuing after the last run.
        If index = 0 Then
            'First
            PtnUploadNo = -1
            SegIndex = -1
        End If

        ' Only F66HD_SetData replies carry values to store. Any other command skips straight to
        ' the end-of-list check.
        If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).CommFuncCode = IL5A_Host.CommFuncCode.F66HD_SetData Then


            ' The previous command's second address entry picks the reply layout: Data "0" starts
            ' a new pattern and restarts segment numbering, and any other value means a segment of
            ' the current pattern. Example: header, segment, segment, header fills pattern 0
            ' segments 0 and 1, then pattern 1.
            If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index - 1).AdrList(1).Data.Equals("0") Then

                PtnUploadNo = PtnUploadNo + 1
                SegIndex = -1


                ' The last AdrList entry is a status code. A nonzero value shows the read-failure
                ' message, and returning False ends the transfer with this pattern only partly
                ' filled.
                If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList.Length - 1).nData <> 0 Then
                    ErrorMsg = My.Resources.MSG_E_PTN_READ_NG
                    _host.NeptuneMsgBox(ErrorMsg, MsgBoxStyle.Exclamation)
                    Return False
                End If

                ' Each status parameter is matched to a reply entry by key name with a linear
                ' search where the first match wins. A parameter with no matching entry keeps its
                ' previous value.
                For dataIndex = 0 To _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_STAT.paramInfo.Length - 1

                    searchIndex = -1

                    For AlarmIndex = 0 To _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList.Length - 1

                        If _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_STAT.paramInfo(dataIndex).paraKeyName.Equals(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(AlarmIndex).KeyName) Then
                            searchIndex = AlarmIndex
                            Exit For
                        End If
                    Next

                    If searchIndex <> -1 Then

                        ' A string-typed entry goes to the pattern name instead of the parameter.
                        ' Float entries are taken from fData and others from nData, and CStr
                        ' formats both with the current culture.
                        If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).DataType = IL5A_Host.TE_PARA_TYPE.String Then

                            _L5ATempData.StepData.PatternDatas(PtnUploadNo).PTN_PNAME = _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).Data

                        ElseIf _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).IsFloat Then
                            _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_STAT.paramInfo(dataIndex).ParaData = CStr(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).fData)
                        Else
                            _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_STAT.paramInfo(dataIndex).ParaData = CStr(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).nData)
                        End If

                    End If

                Next

                ' The name is then overwritten with the second-to-last entry's Data whatever the
                ' key search found, so that entry's position is what finally sets PTN_PNAME.
                _L5ATempData.StepData.PatternDatas(PtnUploadNo).PTN_PNAME = _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList.Length - 2).Data

            Else

                ' A segment reply fills the next segment of the current pattern. It depends on an
                ' earlier header reply having set PtnUploadNo to 0 or more.
                SegIndex = SegIndex + 1
                uploadIndex = SegIndex

                If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList.Length - 1).nData <> 0 Then
                    ErrorMsg2 = My.Resources.MSG_E_PTN_READ_NG
                    _host.NeptuneMsgBox(ErrorMsg2, MsgBoxStyle.Exclamation)
                    Return False
                End If

                ' Same key-name matching as for status parameters, but segment entries have no
                ' string branch; every matched value is stored as a number string.
                For dataIndex = 0 To _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_SEG(uploadIndex).paramInfo.Length - 1

                    searchIndex = -1

                    For AlarmIndex = 0 To _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList.Length - 1

                        If _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_SEG(uploadIndex).paramInfo(dataIndex).paraKeyName.Equals(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(AlarmIndex).KeyName) Then
                            searchIndex = AlarmIndex
                            Exit For
                        End If
                    Next

                    If searchIndex <> -1 Then

                        If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).IsFloat Then
                            _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_SEG(uploadIndex).paramInfo(dataIndex).ParaData = CStr(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).fData)
                        Else
                            _L5ATempData.StepData.PatternDatas(PtnUploadNo).PROG_SEG(uploadIndex).paramInfo(dataIndex).ParaData = CStr(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode(index).AdrList(searchIndex).nData)
                        End If

                    End If

                Next
            End If

        End If

        '最終コマンドリストを実行したら
        If _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA)).Index = _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.UPLOAD_PATTERNDATA))._CommMode.Length - 1 Then

            'アップロードの場合UPDATE_TIMEを逆算する
            If _hxsbaseParam.Parameter("PNO_PROG_SEGT").ParaData.Equals("1") Then
                ' When PNO_PROG_SEGT is "1", each segment's time (paramInfo(2)) is worked out from
                ' the previous target, this segment's target (paramInfo(0)) and its gradient
                ' (paramInfo(3)). TimeList(0) holds the previous target and is seeded from the
                ' pattern's first status parameter. TimeList(1) holds the current segment's
                ' target.
                Dim TimeList() As Integer = New Integer(1) {}
                For PtnIndex As Integer = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
                    TimeList(0) = CInt(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_STAT.paramInfo(0).ParaData)
                    For segmentIndex As Integer = 0 To _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG.Length - 1

                        TimeList(1) = CInt(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(0).ParaData)
                        ' When consecutive targets are equal, the gradient's decimal point is
                        ' cleared and its raw value is copied into the time field.
                        If TimeList(0) = TimeList(1) Then
                            '目標値とセグメント目標値が一致していればGRAD=0
                            _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(3).ParaDecimalPoint = 0
                            _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData = _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(3).ParaData
                        ElseIf CDbl(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(3).ParaData) <> 0 Then
                            ' Both targets are scaled by the segment target's decimal point.
                            ' Example: previous 1000 and target 1500 with decimal point 1 give
                            ' 100.0 and 150.0, and gradient 250 with decimal point 1 gives 25.0.
                            ' Time is then |100.0 - 150.0| / 25.0 * 60 = 120.
                            Dim stpValue As Double = TimeList(0) / (10 ^ _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(0).ParaDecimalPoint)
                            Dim time As Double = TimeList(1) / (10 ^ _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(0).ParaDecimalPoint)
                            Dim grad As Double = CDbl(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(3).ParaData) / (10 ^ _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(3).ParaDecimalPoint)
                            '時間＝目標値－牽制値／勾配×60で逆算
                            _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData = (Math.Abs(stpValue - time) / Math.Abs(grad) * 60).ToString
                            ' Formatting with F0 rounds to a whole-number string, which CInt can
                            ' read in the cap check below; results above 59999 are clamped to
                            ' 59999.
                            _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData = CDbl(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData).ToString("F0")
                            If CInt(_L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData) > 59999 Then
                                _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData = "59999"
                            End If
                        Else
                            ' A zero gradient with differing targets gives time 0, which avoids
                            ' dividing by zero.
                            _L5ATempData.StepData.PatternDatas(PtnIndex).PROG_SEG(segmentIndex).paramInfo(2).ParaData = (0.ToString)
                        End If
                        ' This segment's target becomes the starting value for the next segment's
                        ' calculation.
                        TimeList(0) = TimeList(1)
                    Next
                Next

            End If


            ' After the last command has been handled, the dialog closes with OK, and returning
            ' False stops further command processing.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Return False
        End If

        ' True asks the caller to go on with the next command in the sequence.
        Return True

    End Function


    ''' <summary>
    ''' When TempSelectPtnNo holds a value, the download sequence is rebuilt as a delete. Otherwise
    ''' it is rebuilt as a download of only ToolSelectPtnNo, passed as both first and last number.
    ''' Index is then moved back one position in the rebuilt sequence.
    ''' </summary>
    Private Sub DownLoad_PatternDataCheck()

        If IsNothing(TempSelectPtnNo) = False Then
            SetCommand_Delete_Pattern(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.DOWNLOAD_PATTERNDATA)))

        Else
            SetCommand_Download_Pattern(_CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.DOWNLOAD_PATTERNDATA)), ToolSelectPtnNo, ToolSelectPtnNo)

        End If
        _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.DOWNLOAD_PATTERNDATA)).Index = _CommExecType(CInt(IL5A_Host.EXECUTED_TYPE.DOWNLOAD_PATTERNDATA)).Index - 1
    End Sub
    ''' <summary>上下位配列分のコマンド数をカウントして戻す</summary>
    ''' <param name="CommExecType">全ての通信を行う通信シーケンス</param>
    ''' <returns>コマンド数</returns>
    ''' <remarks></remarks>
    Private Function calcAllCommandProgressCount(ByVal CommExecType As IL5A_Host.CommExecType) As Integer
        Dim i As Integer
        Dim progress_total_Count As Integer
        Dim progress_unit As Integer

        ' Each command adds ceiling(entries / 100) steps, counted over AdrList. Example: 250
        ' entries add 2 + 1 = 3, exactly 200 add 2, and an empty list adds 0.
        progress_total_Count = 0
        progress_unit = 1

        For i = 0 To CommExecType._CommMode.Length - 1
            Select Case CommExecType._CommMode(i).CommFuncCode
                Case IL5A_Host.CommFuncCode.F64SD_SetData
                    progress_unit = 100

                Case IL5A_Host.CommFuncCode.F66HD_SetData
                    progress_unit = 100

                ' A download command is sized by its DRData length with the same
                ' ceiling-of-hundreds rule.
                Case IL5A_Host.CommFuncCode.F65HD_DownloadData
                    progress_unit = 50
                    progress_total_Count = progress_total_Count + (CommExecType._CommMode(i).DRData.Length \ 100)
                    If (CommExecType._CommMode(i).DRData.Length Mod 100) > 0 Then
                        progress_total_Count = progress_total_Count + 1
                    End If
                    ' Continue For skips the AdrList count, so a download command adds only its
                    ' DRData steps.
                    Continue For

                Case IL5A_Host.CommFuncCode.F67MO_SetMonitorAdrs
                    progress_unit = 50

                Case IL5A_Host.CommFuncCode.F46WD_SetSkpCngData
                    progress_unit = 80

                Case Else
                    progress_unit = 1

            End Select

            '1コマンド当たりのプログレスバーの増分
            progress_total_Count = progress_total_Count + (CommExecType._CommMode(i).AdrList.Length \ 100)
            If (CommExecType._CommMode(i).AdrList.Length Mod 100) > 0 Then
                progress_total_Count = progress_total_Count + 1
            End If

        Next

        ' The total is reduced by one because the bar starts at 0. Example: 3 steps give Maximum
        ' 2, so the values 0, 1 and 2 cover them; a total of 0 stays 0.
        If progress_total_Count > 0 Then progress_total_Count = progress_total_Count - 1

        ' Resetting Value and using Step 1 lets each PerformStep-style advance move exactly one
        ' counted unit.
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = progress_total_Count
        ToolStripProgressBar1.Step = 1

        Return progress_total_Count

    End Function

#Region "Upload/Download Execbutton Function"
    ''' <summary>
    ''' During an upload-all run, each reply goes to the handler for the stage in
    ''' _allCommunicationMode. In the pattern stage, _PatternCommunicationMode picks pattern data or
    ''' pattern base parameters. Any other mode returns True, so the run continues.
    ''' </summary>
    Private Function recived_ExecButton_UploadAll() As Boolean
        Dim result As Boolean = True
        Select Case _allCommunicationMode
            Case CommunicationDialogType.Upload_Parameter
                result = Recived_Exec_ParameterUpload()

            Case CommunicationDialogType.Upload_Ladder
                result = Recived_Exec_LadderUpload()

            Case CommunicationDialogType.Upload_Pattern

                If _PatternCommunicationMode = True Then
                    result = Recived_PaternUpload()
                Else
                    result = Recived_PatternBaseParam()
                End If
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Same routing for download-all. In pattern data mode, _PatternCommunicationDeleteMode further
    ''' picks deletion over download. Unmatched modes return True.
    ''' </summary>
    Private Function recived_ExecButton_DownloadAll() As Boolean
        Dim result As Boolean = True
        Select Case _allCommunicationMode
            Case CommunicationDialogType.Download_Parameter
                result = Recived_Exec_ParameterDownload()

                '20100930 Ladder semikoron Start
            Case CommunicationDialogType.Download_Ladder
                result = Recived_Exec_LadderDownload()

            Case CommunicationDialogType.Download_Pattern
                If _PatternCommunicationMode = True Then
                    If _PatternCommunicationDeleteMode = True Then
                        result = Recived_PaternDelete()
                    Else
                        result = Recived_PaternDownload()
                    End If

                Else
                    result = Recived_PatternBaseParam()
                End If
        End Select
        Return result
    End Function

    ''' <summary>モニタラダーやLOADER-2の制限チェック</summary>
    ''' <returns>True表示</returns>
    ''' <remarks>UT75AとUT35Lではモニタリングできない </remarks>
    Private Function IsSupportLadderFunction() As Boolean
        Dim ret As Boolean
        Dim model As IL5A_Host.L5A_DataSystem.SYS_MODELS

        ' Ladder functions are allowed unless the model read from _NPTl5adatasystem is UT75A or
        ' the DLL type is one of the three listed. All four conditions are checked with Or.
        ret = True
        model = CType(_NPTl5adatasystem.GetModel, IL5A_Host.L5A_DataSystem.SYS_MODELS)

        If model.Equals(IL5A_Host.L5A_DataSystem.SYS_MODELS.UT75A) Or _
            _NeptuneDllType = IL5A_Host.DLLType.UT35L Or _
            _NeptuneDllType = IL5A_Host.DLLType.UT35J Or _
            _NeptuneDllType = IL5A_Host.DLLType.UT32E Then
            'UT75A
            'UT35L
            'UT32Eでは表示できない
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Returns the message for each DLL type that cannot monitor, keyed on DLL type rather than
    ''' model. Any other type returns String.Empty, so an empty result means no message applies.
    ''' </summary>
    Private Function getLimitcheckMessage_MonitorLadder(ByVal DLLType As IL5A_Host.DLLType) As String
        Dim ErrorMsg As String = String.Empty

        Select Case DLLType
            Case IL5A_Host.DLLType.UT75A
                'UT75A
                ErrorMsg = My.Resources.MSG_N_MONITOR_MODELERR

            Case IL5A_Host.DLLType.UT35L
                'UT35L
                ErrorMsg = My.Resources.MSG_N_MONITOR_MODELERR_UT35L

            Case IL5A_Host.DLLType.UT35J
                'UT35J
                ErrorMsg = My.Resources.MSG_N_MONITOR_MODELERR_UT35J

            Case IL5A_Host.DLLType.UT32E
                'UT32E
                ErrorMsg = My.Resources.MSG_N_MONITOR_MODELERR_UT32E

        End Select

        Return ErrorMsg

    End Function

#End Region

#End Region

    '''<summary>
    'UT75A_R10101のみ、ラダー定数比較を行う
    '''</summary>
    Private Function checkUT75A_R10101() As Boolean
        ' The check runs only for a ladder download, or a download-all with LADDER_USE = 1. In
        ' every other case the download is allowed.
        Dim IsDownloadOK As Boolean = True
        If _dialogType = CommunicationDialogType.Download_Ladder Or _
        (_dialogType = CommunicationDialogType.Download_All And _
        _L5ATempData.SystemData.LADDER_USE = 1) Then
            Dim Is_NptDataUt75a = checkUT75A_R10101Sub(_NPTl5adatasystem.GetModel(), _NPTl5adatasystem.PARA_VER)
            Dim Is_L5DataUt75a = checkUT75A_R10101Sub(_L5ATempData.SystemData.GetModel(), _L5ATempData.SystemData.PARA_VER)

            ' Either data set matching the model and version is enough to trigger the comparison.
            If Is_NptDataUt75a Or Is_L5DataUt75a Then
                Dim IsSameData As Boolean = True
                ' Constants K01 to K20 are left out of the comparison.
                Dim Iic_Signs() As String = New String() {"K01", "K02", "K03", "K04", "K05", "K06", "K07", "K08", "K09", "K10", _
                                                   "K11", "K12", "K13", "K14", "K15", "K16", "K17", "K18", "K19", "K20"}
                ' The DLL type is switched to the temporary data's model so PAR_GetInitValue
                ' returns initial values for that model and parameter version. It is switched back
                ' to the _NPTl5adatasystem model after the loop, and the two calls must stay
                ' paired.
                _mdi.SetDLLTypeByModel(_L5ATempData.SystemData.GetModel(), _L5ATempData.SystemData.GetSYS_TYPE1(), False)
                For Each Iic_const In _L5ATempData.LadderData.ConstRegister
                    If Iic_Signs.Contains(Iic_const.Sign) Then Continue For
                    Dim wInitValue As String = String.Empty
                    Dim leng As Integer = 0
                    _host.PAR_GetInitValue(Iic_const.ParamNo, wInitValue, leng, _L5ATempData.SystemData.PARA_VER)
                    ' The initial value string is parsed as Double and compared with the
                    ' register's Data. The first difference ends the loop.
                    Dim inival As Double = Double.Parse(wInitValue)

                    '20190226 UT32E R10101ラダー通信機能対応 add start
                    If Iic_const.Data <> inival Then
                        IsSameData = False
                        Exit For
                    End If
                    '20190226 UT32E R10101ラダー通信機能対応 add end

                Next
                _mdi.SetDLLTypeByModel(_NPTl5adatasystem.GetModel(), _NPTl5adatasystem.GetSYS_TYPE1(), False)

                ' If any compared constant differs from its initial value, the stop-download
                ' message is shown and False blocks the download.
                If IsSameData = False Then
                    _host.NeptuneMsgBox(My.Resources.MSG_E_STOPDOWNLOAD, MsgBoxStyle.Exclamation)
                    IsDownloadOK = False
                End If

            End If
        End If
        Return IsDownloadOK
    End Function

    Private Function checkUT75A_R10101Sub(model As Integer, para_ver As String) As Boolean
        Dim Is_R10101 As Boolean = False
        ' The first character of para_ver is dropped and the rest is parsed as a Version.
        ' Components compare as integers, so "1.01.01" equals "1.1.1". A string that cannot be
        ' parsed makes the constructor throw.
        Dim version As New Version(para_ver.Substring(1))
        ' Both the model match and the exact version match are required for True.
        Is_R10101 = model = CInt(IL5A_Host.L5A_DataSystem.SYS_MODELS.UT75A_E) _
        And version.CompareTo(New Version("1.01.01")) = 0

        Return Is_R10101
    End Function

#Region "Enumeration"

    'リスト行挿入用
    Private Enum ListRow
        ''' <summary>
        ''' Row positions for list insertion. Only STATUS is numbered, so later members count up
        ''' from 0: PARA is 10, SMP is 14 and LOAD_MAX is 18. Inserting a member shifts every row
        ''' after it.
        ''' </summary>
        STATUS = 0
        MODEL
        MSCODE1
        MSCODE2
        'del MS3 2009/4/3
        MCU
        '----------
        DCU
        ECU1
        ECU2
        ECU3
        ECU4
        PARA
        HVER    'HDC H version
        SERIALNO
        CTLM
        SMP
        '-------------------
        'add Ladder
        LADDER_USE
        LADDER_NAME
        'add end
        'Loader#2対応2010/12/3
        LOAD_NOW
        LOAD_MAX

    End Enum

    'アクティブにするタブページのIndex（DataGridViewの配列番号）
    Public Enum Alarm
        ''' <summary>
        ''' Each value is an index into the tab pages and their DataGridView array.
        ''' </summary>
        PARAERR = 0             'パラメータ異常
        ADERROR = 1             'A/D入力異常
        OPTERR = 2              'オプション異常
        LADDERERR = 3           'ラダー異常
    End Enum
    'MsgBoxMessage_ADERROR、後プロパティの第2引数でも使用
    Private Enum ADERROR_STS1_BIT
        ''' <summary>
        ''' Bit masks for the A/D error status word, declared out of bit order: &amp;H1, &amp;H2,
        ''' &amp;H4 and &amp;H10 for A/D errors and &amp;H20 and &amp;H40 for RJC errors. No member
        ''' here uses &amp;H8.
        ''' </summary>
        ADERR_BIT_E0 = &H1      'E1 A/D変換エラー 2001/08/06 追加

        RJCERR_BIT_E0 = &H20    'E1 RJC ERROR 追加
        RJCERR_BIT_E1 = &H40    'E2 RJC ERROR 追加

        ADERR_BIT_E1 = &H2      'E1 A/D変換エラー 2001/08/06 追加
        ADERR_BIT_E2 = &H4      'E2 A/D変換エラー 2001/08/06 追加
        ADERR_BIT_E4 = &H10     'E4 A/D変換エラー 2001/08/06 追加
    End Enum

    Private Enum OPTERR_STS_BIT
        ''' <summary>
        ''' Option error bits follow the same pattern, with &amp;H10 for E4 and no member using
        ''' &amp;H8.
        ''' </summary>
        E1_ERR_BIT = &H1        'E1ERR  2001/08/06 修正
        E2_ERR_BIT = &H2        'E2ERR  2001/08/06 修正
        E3_ERR_BIT = &H4        'E3ERR  2001/08/06 修正
        E4_ERR_BIT = &H10       'E4ERR  2001/08/06 修正

    End Enum

#End Region

#Region "PSTモン用"
    Private Enum paramIndex
        ''' <summary>
        ''' Only SYS_MSTYPE is numbered explicitly, and each later member is one more than the one
        ''' before. So PARA_VER is 32, SMP is 38 and PRG_PTN_MAX is 52, and inserting a member
        ''' renumbers everything after it.
        ''' </summary>
        SYS_MSTYPE = 0
        SYS_MODEL
        SYS_TYPE1
        SYS_TYPE2
        SYS_TYPE3
        SYS_GUIDE
        SYS_FIXED
        SYS_OUTPUT1
        SYS_OUTPUT2
        SYS_RET
        SYS_RSPDI
        SYS_LPS
        SYS_HBA
        SYS_PWR
        SYS_TREAT
        SYS_REMOTE_AI
        SYS_CP
        SYS_AL
        SYS_PT
        SYS_MDL
        SYS_RSP
        SYS_TOKU
        SYS_E1
        SYS_E2
        SYS_E3
        SYS_E4
        MCU_VER
        DCU_VER
        ECU_VER_E1
        ECU_VER_E2
        ECU_VER_E3
        ECU_VER_E4
        PARA_VER
        SYS_HVER
        SYS_PROG
        SERIAL_NO1
        SERIAL_NO2
        CTLMD
        SMP
        'add Ladder
        LADDER_SELECT
        LADDER_NAME
        LADDER_PASS
        'addend
        COMWR
        MODEUSB
        LOAD_NOW
        LOAD_MAX
        FILE_NAME
        NPT_WRITING
        LCID
        IN_LDR_CNT
        OUT_LDR_CNT
        LADDER_MAX_STEP
        PRG_PTN_MAX '2014/04/15 ラダー＆パターンサイズ増設対応 Add 
    End Enum
#End Region

End Class
