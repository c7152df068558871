' Runs the dialog's communication sequence by building request lists and handling each reply. Each
' request list is a CommExecType record in _CommExecType, indexed by CommunicationTypes, holding
' an array of _CommMode steps whose AdrList names the keys to read. Its Index is the cursor: each
' Recived_ handler processes step Index, refreshes the list view and increments Index, and when
' Index passes the last step it builds and starts the next stage. The order is window-open reads,
' then a model check and parameter definitions, then after-get-model reads, then the cyclic poll
' driven by TimerSequence; the execute-button replies also end by restarting that poll. Model
' identity comes from INT_to_SYSMODEL, which turns the series, grade, size and type fields of _INF
' into a model number.
Option Explicit On
Option Strict On
Imports CommExecType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommExecType
Imports CommType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommType
Imports CommFuncCode = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommFuncCode
Imports SelectionItem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.SelectionItem
Imports TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE
Imports CommList = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommList
Imports CommunicationTypes = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommunicationTypes
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType
Imports ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference
Imports L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports ModelCheckType = jp.co.welbetor.[is].LL50A.MDIParent.ModelCheckType
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form
#Region "メンバー変数"
    ''' <summary>
    ''' When True, Recived_ExecButton sends pattern replies to the pattern upload, download or
    ''' delete handlers; when False, most pattern dialog types go to Recived_PatternBaseParam
    ''' instead.
    ''' </summary>
    Private _PatternCommunicationMode As Boolean            '通信モデルフラグ(パターン通信用)
    ''' <summary>
    ''' Only read while _PatternCommunicationMode is True, where it picks the delete handler over
    ''' the download handler for Download_Pattern_One and Download_Pattern.
    ''' </summary>
    Private _PatternCommunicationDeleteMode As Boolean      '削除モード(パターン通信用)
#End Region

#Region "Cycle Process"
    ''' <summary>
    ''' Starts the cyclic poll after the after-get-model stage or the execute steps finish: clears
    ''' the alarm state, resets the progress bar, enables the execute button, records the request
    ''' time and starts the timer.
    ''' </summary>
    Private Sub StartCommCycle()
        ' ReDim without Preserve throws away the previous alarm values and leaves four slots,
        ' indices 0 to 3, one per alarm group named in the comment.
        ReDim _alarmstatus(3) ' Alarm(CPU)、Alarm(Out)、Alarm(Din)、Alarm(Ext)
        InitProgressBar()

        Enabled_ExecButton(True)
        'シーケンス処理開始
        '------------------------------------------------
        _CommRequestTime = Now()
        ' The interval is set before the timer is enabled, so the first tick already uses the 50
        ' ms period.
        TimerSequence.Interval = 50
        TimerSequence.Enabled = True
        '--------------------------------------------------
    End Sub
    ''' <summary>
    ''' Stops the polling timer only; the _CommExecType records and their Index cursors are left as
    ''' they are.
    ''' </summary>
    Private Sub StopCommCycle()
        TimerSequence.Stop()
        TimerSequence.Enabled = False
    End Sub
    ''' <summary>
    ''' Allocates five records, indices 0 to 4, resets every cursor to step 0, and fills only the
    ''' DialogOpen and AfterSetDLLType records; slot 4 is filled later by Recived_WindowOpen through
    ''' SetAfterGetModelAddress.
    ''' </summary>
    Private Sub CreateCommList()
        '通信を実施するリスト作成
        ReDim _CommExecType(4)
        Dim idx As Integer
        For idx = 0 To _CommExecType.Length - 1
            _CommExecType(idx).Index = 0
        Next
        SetWindowOpenAddress(_CommExecType(CommunicationTypes.DialogOpen), CommunicationTypes.DialogOpen)
        SetWindowOpenAddress(_CommExecType(CommunicationTypes.AfterSetDLLType), CommunicationTypes.AfterSetDLLType)
    End Sub

    ''' <summary>
    ''' Builds the one-step multi-read used by the cyclic poll. The address list size depends on the
    ''' series: R3388 and R3386 get 17 entries, or 22 when _Ptn_Max is above 30, and all others get
    ''' 9. For example, R3386 with _Ptn_Max = 40 sizes AdrList(21) and fills PTN_USE3 to PTN_USE7 at
    ''' indices 17 to 21.
    ''' </summary>
    Private Sub SetCommCycleAddress(ByRef CommExec As CommExecType)
        '通信準備　サイクル定周期
        ReDim CommExec._CommMode(0)
        CommExec.Type = CommunicationTypes.CommCycle
        CommExec._CommMode(0).CommFuncCode = CommFuncCode._10_READ_MULTI
        ' Passed ByRef; INT_to_SYSMODEL changes it only for keys 5354, 5355 and 5325, so in every
        ' other case it stays 0 when it reaches GetSeriesByModel.
        Dim r3386 As Integer = 0
        Dim sysmodel As Integer = INT_to_SYSMODEL(_INF, r3386)
        Dim DLLspec As DLLType = ModelDLLReference.GetSeriesByModel(sysmodel, r3386)
        Dim except As Boolean = (DLLspec = DLLType.R3388 Or DLLspec = DLLType.R3386)
        If (except) Then
            If (_Ptn_Max > 30) Then
                ReDim CommExec._CommMode(0).AdrList(21)

            Else
                ReDim CommExec._CommMode(0).AdrList(16)
            End If
        Else
            ReDim CommExec._CommMode(0).AdrList(8)

        End If
        ' The first nine keys are common to every series, and their index order is the order the
        ' values are requested in.
        CommExec._CommMode(0).AdrList(0).KeyName = KEYNAME_PNO_CTLMD
        CommExec._CommMode(0).AdrList(1).KeyName = KEYNAME_PNO_LOAD
        CommExec._CommMode(0).AdrList(2).KeyName = KEYNAME_PNO_LOAD_MAX
        CommExec._CommMode(0).AdrList(3).KeyName = KEYNAME_PNO_ADERROR_STS1
        CommExec._CommMode(0).AdrList(4).KeyName = KEYNAME_PNO_PARAERR_STS
        CommExec._CommMode(0).AdrList(5).KeyName = KEYNAME_PNO_OPTERR_STS
        CommExec._CommMode(0).AdrList(6).KeyName = KEYNAME_PNO_LADDERERR_STS
        CommExec._CommMode(0).AdrList(7).KeyName = KEYNAME_PNO_SMP
        CommExec._CommMode(0).AdrList(8).KeyName = KEYNAME_PNO_COMWR
        ' Indices 9 and above are written only under the same conditions that sized the array to
        ' 17 or 22 entries, so each write stays inside the bounds.
        If (except) Then
            CommExec._CommMode(0).AdrList(9).KeyName = KEYNAME_PNO_PROG_SEGT
            CommExec._CommMode(0).AdrList(10).KeyName = KEYNAME_PNO_PRG_PTN_MAX
            CommExec._CommMode(0).AdrList(11).KeyName = KEYNAME_PNO_PTN_USE1
            CommExec._CommMode(0).AdrList(12).KeyName = KEYNAME_PNO_PTN_USE2
            CommExec._CommMode(0).AdrList(13).KeyName = KEYNAME_PNO_RST_PRG_LOC_REM
            CommExec._CommMode(0).AdrList(14).KeyName = KEYNAME_PNO_NOKORI_SEG
            CommExec._CommMode(0).AdrList(15).KeyName = KEYNAME_PNO_PRG_1PTN_SEG_MAX
            CommExec._CommMode(0).AdrList(16).KeyName = KEYNAME_PNO_PRG_SEG_MAX

            If (_Ptn_Max > 30) Then
                CommExec._CommMode(0).AdrList(17).KeyName = KEYNAME_PNO_PTN_USE3
                CommExec._CommMode(0).AdrList(18).KeyName = KEYNAME_PNO_PTN_USE4
                CommExec._CommMode(0).AdrList(19).KeyName = KEYNAME_PNO_PTN_USE5
                CommExec._CommMode(0).AdrList(20).KeyName = KEYNAME_PNO_PTN_USE6
                CommExec._CommMode(0).AdrList(21).KeyName = KEYNAME_PNO_PTN_USE7
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds three read steps, table read, ROM system variables and MPU parameters, each with a
    ''' single address entry and no key name. Recived_WindowOpen handles these replies as Cur 0, 1
    ''' and 2. Index is not reset here; CreateCommList does that.
    ''' </summary>
    Private Sub SetWindowOpenAddress(ByRef CommExec As CommExecType, ByVal Type As CommunicationTypes)
        '通信準備　ウィンドウオープン
        Dim idx As Integer = 0
        ReDim CommExec._CommMode(2)
        CommExec.Type = Type
        idx = 0
        CommExec._CommMode(idx).CommFuncCode = CommFuncCode._TB_READ
        ReDim CommExec._CommMode(idx).AdrList(0)
        idx = 1
        CommExec._CommMode(idx).CommFuncCode = CommFuncCode._4_READ_ROM_MINK01
        ReDim CommExec._CommMode(idx).AdrList(0)
        idx = 2
        CommExec._CommMode(idx).CommFuncCode = CommFuncCode._FF_MPUPARA
        ReDim CommExec._CommMode(idx).AdrList(0)
    End Sub

    ''' <summary>
    ''' Builds one multi-read step with one address per key name, in the same order. An empty array
    ''' gives ReDim AdrList(-1), which is a zero-length list, and Nothing fails on Length.
    ''' </summary>
    Private Sub SetExecuteButtonAddress(ByRef CommExec As CommExecType, ByVal keyNameList() As String)
        '通信準備　ボタン押下処理
        ReDim CommExec._CommMode(0)
        CommExec.Type = CommunicationTypes.Execute
        CommExec._CommMode(0).CommFuncCode = CommFuncCode._10_READ_MULTI
        ReDim CommExec._CommMode(0).AdrList(keyNameList.Length - 1)
        For i = 0 To keyNameList.Length - 1
            CommExec._CommMode(0).AdrList(i).KeyName = keyNameList(i)
        Next
    End Sub
    ''' <summary>
    ''' Builds two read steps: step 0 reads only the parameter version, and step 1 reads every key
    ''' in _param in order. Index is reset so Recived_AfterGetModel starts at step 0. _param must
    ''' already be rebuilt by SetParameter, as Recived_WindowOpen does, or step 1 reads stale keys.
    ''' </summary>
    Private Sub SetAfterGetModelAddress(ByRef CommExec As CommExecType, ByVal Type As CommunicationTypes)
        '通信準備　Model取得後処理
        Dim idx As Integer = 0
        ReDim CommExec._CommMode(1)
        CommExec.Type = Type
        CommExec.Index = 0
        idx = 0
        CommExec._CommMode(idx).CommFuncCode = CommFuncCode._10_READ_MULTI
        ReDim CommExec._CommMode(idx).AdrList(0)
        CommExec._CommMode(idx).AdrList(0).KeyName = KEYNAME_PNO_PARA_VER
        idx = 1
        CommExec._CommMode(idx).CommFuncCode = CommFuncCode._10_READ_MULTI
        ' An empty _param gives a zero-length address list for step 1.
        ReDim CommExec._CommMode(idx).AdrList(_param.Length - 1)
        For i = 0 To _param.Length - 1
            CommExec._CommMode(idx).AdrList(i).KeyName = _param(i).KeyName
        Next
    End Sub
#End Region

#Region "Axonの更新"
    ''' <summary>
    ''' Turns one received address into a display value and writes it to its list view row, chosen
    ''' by key name; keys not listed here are ignored. Serial1 is ByRef so the first serial half is
    ''' carried between calls, and the combined serial is shown when the second half arrives.
    ''' </summary>
    Private Sub RefleshCommData_SystemData(ByVal AdrList As CommList, ByVal CommType As CommType, ByRef Serial1 As String, Optional ByVal Reflesh As Boolean = True)
        Select Case AdrList.KeyName
            Case KEYNAME_PNO_SYS_MSTYPE
                Dim MSCode2 As String = String.Empty
                ' MSCode1 is a member field, so the first code stays available after this call;
                ' the second code exists only for its list view row.
                ExchangeMSCode(CommType, AdrList.nData, MSCode1, MSCode2)
                RefleshListView(My.Resources.COMMLIST_MSCODE1, MSCode1, Reflesh)
                RefleshListView(My.Resources.COMMLIST_MSCODE2, MSCode2, Reflesh)
            Case KEYNAME_PNO_SYS_MODEL
                ' Cleared first so a value with no matching selection item leaves an empty model
                ' name instead of the previous one.
                SYS_MODEL = String.Empty
                For Each SelectionItem As SelectionItem In _param(1).SelectionItems
                    If SelectionItem.Value.Equals(AdrList.nData) Then
                        SYS_MODEL = SelectionItem.Item
                        Exit For
                    End If
                Next
                RefleshListView(KEYNAME_PNO_SYS_MODEL, _sys_model, Reflesh)
            Case KEYNAME_PNO_LOAD
                Dim LOAD As String = "-"
                ' Load is shown as a percentage only when LADDER_USE is 1 and _modeusb is 0;
                ' otherwise the row shows "-".
                If _NPTl5adatasystem.LADDER_USE = 1 And _modeusb = 0 Then
                    LOAD = LL50ACommon.SetDataFromDP(AdrList.nData.ToString(), AdrList.DP) + "%"
                End If
                RefleshListView(KEYNAME_PNO_LOAD, LOAD, Reflesh)
            Case KEYNAME_PNO_LOAD_MAX
                Dim LOAD As String = "-"
                If _NPTl5adatasystem.LADDER_USE = 1 And _modeusb = 0 Then
                    LOAD = LL50ACommon.SetDataFromDP(AdrList.nData.ToString(), AdrList.DP) + "%"
                End If
                RefleshListView(KEYNAME_PNO_LOAD_MAX, LOAD, Reflesh)
            Case KEYNAME_PNO_MCU_VER
                RefleshListView(KEYNAME_PNO_MCU_VER, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_DCU_VER
                RefleshListView(KEYNAME_PNO_DCU_VER, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_ECU_VER_E1
                RefleshListView(KEYNAME_PNO_ECU_VER_E1, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_ECU_VER_E2
                RefleshListView(KEYNAME_PNO_ECU_VER_E2, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_ECU_VER_E3
                RefleshListView(KEYNAME_PNO_ECU_VER_E3, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_ECU_VER_E4
                RefleshListView(KEYNAME_PNO_ECU_VER_E4, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_PARA_VER
                RefleshListView(KEYNAME_PNO_PARA_VER, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_SYS_HVER
                RefleshListView(KEYNAME_PNO_SYS_HVER, AdrList.Data, Reflesh)
            Case KEYNAME_PNO_SERIAL_NO1
                ' Keeps the first received half: a later SERIAL_NO1 value is ignored until the
                ' caller clears Serial1.
                If (String.IsNullOrEmpty(Serial1)) Then Serial1 = AdrList.Data
            Case KEYNAME_PNO_SERIAL_NO2
                Dim Serial2 As String = String.Empty
                If String.IsNullOrEmpty(Serial2) Then Serial2 = AdrList.Data
                RefleshListView(My.Resources.COMMLIST_SERIAL, Serial1 & Serial2, Reflesh)
            Case KEYNAME_PNO_CTLMD
                ' Relies on _param(37) and _param(38) holding the CTLMD and SMP selection lists,
                ' so changing the parameter order breaks these lookups. The raw numbers are also
                ' stored in _NPTl5adatasystem for use outside this method.
                Dim CTLMD As String = GetSelectionItem(AdrList.nData, _param(37))
                RefleshListView(KEYNAME_PNO_CTLMD, CTLMD, Reflesh)
                _NPTl5adatasystem.CTLMD = AdrList.nData
            Case KEYNAME_PNO_SMP
                Dim SMP As String = GetSelectionItem(AdrList.nData, _param(38))
                RefleshListView(KEYNAME_PNO_SMP, SMP, Reflesh)
                _NPTl5adatasystem.SMP = AdrList.nData
        End Select
    End Sub
#End Region

#Region "受信処理"
    ''' <summary>
    ''' Handles one window-open reply. After a failed model check it returns False without moving
    ''' the cursor. At step 1, any series other than 2 gets an extra increment that skips step 2:
    ''' series 5 goes from 1 to 3, passes the last index 2 and finishes at once, while series 2 goes
    ''' on to step 2.
    ''' </summary>
    Private Function Recived_WindowOpen(ByVal SourceId_Kbn As CommunicationTypes) As Boolean
        Dim Cur As Integer = _CommExecType(SourceId_Kbn).Index

        '画面更新
        RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(Cur), True)

        Select Case Cur
            Case 0
            Case 1 'システム変数(ROM:MINK01)
                'モデルチェック処理
                If Not Recived_ModelCheck(-1, 0, 0) Then Return False

                If (_INF.Series.Equals(2)) Then
                Else
                    _CommExecType(SourceId_Kbn).Index += 1
                End If

            Case 2 'システム変数(OPTIONALL)
                'モデルチェック処理
                If Not Recived_ModelCheck(-1, 0, 0) Then Return False

        End Select
        _CommExecType(SourceId_Kbn).Index += 1
        ' Once the last step is passed, the order matters: the DLL type is set from the model,
        ' SetParameter rebuilds _param, the list view is rebuilt for the series, and only then is
        ' slot 4 built from _param, addressed and requested.
        If (_CommExecType(SourceId_Kbn).Index > _CommExecType(SourceId_Kbn)._CommMode.Length - 1) Then
            'パラメータ定義データの作成
            Dim SysTyp1 As Integer = 0
            Dim sysmodel As Integer = INT_to_SYSMODEL(_INF, SysTyp1)
            _mdi.SetDLLTypeByModel(sysmodel, SysTyp1, False)
            SetParameter()
            _NeptuneDllType = ModelDLLReference.GetSeriesByModel(sysmodel, SysTyp1)
            'ListViewの再作成
            InitListView(_NeptuneDllType)
            SetAfterGetModelAddress(_CommExecType(4), CommunicationTypes.AfterGetModel)
            'アドレスの設定
            Host.SetCommunicationAddress(_CommExecType(4), True, "", CType(-1, DLLType), Nothing)
            RequestCommand(_CommExecType(4))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Handles one after-get-model reply. Step 0 commits the parameter version from the raw MMData.
    ''' Step 1 runs the model check with the system codes just received, refreshes the series,
    ''' removes rows UT35E lacks, and checks the maintenance port and writing state. Cases 2 to 5 do
    ''' nothing and only advance the cursor.
    ''' </summary>
    Private Function Recived_AfterGetModel(ByVal SourceId_Kbn As CommunicationTypes) As Boolean
        Dim Cur As Integer = _CommExecType(SourceId_Kbn).Index

        '画面更新
        RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(Cur), True)

        Select Case Cur
            Case 0 'PNO_PARA_VER
                _USE_PARA_VER = Host.CommitNeptunePARAVER(_CommExecType(SourceId_Kbn)._CommMode(Cur).MMData)
            Case 1
                'モデルチェック処理
                If Not Recived_ModelCheck(_NPTl5adatasystem.SYSCODE_DTL.SYS_PROG, _NPTl5adatasystem.GetSYS_TYPE1(), _NPTl5adatasystem.SYSCODE_STD.SYS_RSP) Then Return False
                _NeptuneDllType = ModelDLLReference.GetSeriesByModel(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1)
                If L5A_DataSystem.IsUT35E(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1) Then
                    ' These rows are removed from the list view for UT35E models right after the
                    ' model is known, so later refreshes for these keys have no row to show.
                    Dim keys2del As New List(Of String)(New String() {KEYNAME_PNO_LADDER_SELECT, _
                                                                     KEYNAME_PNO_ECU_VER_E2, _
                                                                     KEYNAME_PNO_ECU_VER_E3, _
                                                                     KEYNAME_PNO_ECU_VER_E4, _
                                                                     KEYNAME_PNO_LOAD_MAX, _
                                                                     KEYNAME_PNO_LOAD, _
                                                                     KEYNAME_PNO_LADDER_NAME})
                    deleteListViewItem(keys2del)
                End If
                If Not Check_MaintenancePort(_commCondition.Protcol, _dialogType, _modeusb) Then Return False
                If Not Check_NPT_WRITING() Then
                    ' Only these four download types go offline and close; any other dialog type
                    ' continues even when Check_NPT_WRITING returns False.
                    If _dialogType = CommunicationDialogType.Download_Parameter Or
                            _dialogType = CommunicationDialogType.Download_Ladder Or
                            _dialogType = CommunicationDialogType.Download_Pattern_One Or
                            _dialogType = CommunicationDialogType.Download_Pattern Then
                        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                        SetCommControlEnabled(False)
                        ' The dialog is closed before returning False, so the caller does not
                        ' advance this stage.
                        Me.Close()
                        Return False
                    End If
                End If

            Case 2
            Case 3
            Case 4
            Case 5
        End Select
        _CommExecType(SourceId_Kbn).Index += 1
        ' After the parameter read, the cyclic list is built, addressed and started, so the poll
        ' begins only after the model and parameters are known.
        If (_CommExecType(SourceId_Kbn).Index > _CommExecType(SourceId_Kbn)._CommMode.Length - 1) Then
            '通信準備　サイクル定周
            SetCommCycleAddress(_CommExecType(CommunicationTypes.CommCycle))
            Host.SetCommunicationAddress(_CommExecType(CommunicationTypes.CommCycle), True, "", CType(-1, DLLType), Nothing)
            StartCommCycle()
            Enabled_ExecButton(True)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Joins the decimal text of series, grade, size and type into a key and maps it to a model
    ''' number. Series 2 returns -2, which Recived_ModelCheck treats as "no check", and unknown keys
    ''' or series return -1. For example, Series 5, Grade 3, Size 5, Type 4 gives "5354", returns 2
    ''' and sets SYS_TYPE1 to 3.
    ''' </summary>
    Private Function INT_to_SYSMODEL(ByVal INF As INF, ByRef SYS_TYPE1 As Integer) As Integer
        Dim key As String = INF.Series.ToString & _
                            INF.Grade.ToString & _
                            INF.Size.ToString & _
                            INF.Type.ToString
        ' Series 2 is tested before the key, so it returns -2 whatever the other three fields are.
        If INF.Series.Equals(2) Then
            Return -2

        ElseIf INF.Series.Equals(5) Then
            If key.Equals("5551") Then
                Return 0
            ElseIf key.Equals("5521") Then
                Return 1
            ElseIf key.Equals("5351") Then
                Return 2
            ElseIf key.Equals("5321") Then
                Return 3
            ElseIf key.Equals("5333") Then
                Return 5
            ElseIf key.Equals("5552") Then
                Return 6
            ElseIf key.Equals("5522") Then
                Return 7
            ElseIf key.Equals("5352") Then
                Return 8
            ElseIf key.Equals("5322") Then
                Return 9
            ElseIf key.Equals("5354") Then
                SYS_TYPE1 = 3
                Return 2
            ElseIf key.Equals("5751") Then
                Return 10
            ElseIf key.Equals("5355") Then
                SYS_TYPE1 = 6
                Return 2
            ElseIf key.Equals("5325") Then
                SYS_TYPE1 = 5
                Return 3
            End If

        End If
        Return -1
    End Function

    ''' <summary>
    ''' Maps the dialog type to a check kind and passes it to the MDI parent's ModelCheck. SYS_TYPE1
    ''' is ByVal here, so any override from INT_to_SYSMODEL reaches ModelCheck but not the caller.
    ''' For example, a window-open check with key 5325 sends model 3 and SYS_TYPE1 5.
    ''' </summary>
    Private Function Recived_ModelCheck(ByVal SYS_PROG As Integer, ByVal SYS_TYPE1 As Integer, ByVal SYS_RSP As Integer) As Boolean
        Dim modelType As Integer = CInt(INT_to_SYSMODEL(_INF, SYS_TYPE1))
        Dim chkModelType As ModelCheckType = ModelCheckType.Upload
        ' Series 2 skips the check completely and counts as a match.
        If modelType = -2 Then Return True
        Select Case _dialogType
            Case CommunicationDialogType.Upload_Systemdata _
             , CommunicationDialogType.Upload_All _
             , CommunicationDialogType.Upload_Parameter _
             , CommunicationDialogType.Upload_Ladder _
             , CommunicationDialogType.Upload_Pattern
                chkModelType = ModelCheckType.Upload
            Case CommunicationDialogType.Compare_Parameter _
             , CommunicationDialogType.Compare_Ladder _
             , CommunicationDialogType.Compare_LadderConst _
             , CommunicationDialogType.Compare_Pattern
                chkModelType = ModelCheckType.CommunicationCompare
            Case CommunicationDialogType.Download_All _
             , CommunicationDialogType.Download_Parameter _
             , CommunicationDialogType.Download_Ladder _
             , CommunicationDialogType.Download_Pattern _
             , CommunicationDialogType.Download_UserDefault _
             , CommunicationDialogType.Download_INIT_FACTORY _
             , CommunicationDialogType.Download_INIT_USERDEF
                chkModelType = ModelCheckType.Download
            Case CommunicationDialogType.Monitor_Register _
             , CommunicationDialogType.Monitor_Tuning _
             , CommunicationDialogType.Monitor_Ladder
                chkModelType = ModelCheckType.Monitor
            ' Dialog types not listed keep the Upload check kind set above.
            Case Else
        End Select

        Return _mdi.ModelCheck(modelType, SYS_TYPE1, SYS_PROG, SYS_RSP, chkModelType, Host.LL50AVersion)
    End Function

    ''' <summary>
    ''' Sends an execute-button reply to the handler for the dialog type. Unlisted types return True
    ''' without moving the cursor, and a handler returning False stops without advancing. With the
    ''' one-step list from SetExecuteButtonAddress, the first successful reply passes the last index
    ''' and restarts the cyclic poll.
    ''' </summary>
    Private Function Recived_ExecButton() As Boolean
        Dim ret As Boolean = True
        Select Case _dialogType
            Case CommunicationDialogType.Upload_All
                ret = recived_ExecButton_UploadAll()
            Case CommunicationDialogType.Download_All
                ret = recived_ExecButton_DownloadAll()
            Case CommunicationDialogType.Download_Parameter
                ret = Recived_Exec_ParameterDownload()
            Case CommunicationDialogType.Upload_Parameter, CommunicationDialogType.Compare_Parameter
                ret = Recived_Exec_ParameterUpload()
            Case CommunicationDialogType.Upload_Ladder _
                 , CommunicationDialogType.Monitor_Ladder _
                 , CommunicationDialogType.Compare_Ladder _
                 , CommunicationDialogType.Compare_LadderConst
                ret = Recived_Exec_LadderUpload()
            Case CommunicationDialogType.Download_Ladder
                ret = Recived_Exec_LadderDownload()
            Case CommunicationDialogType.Download_INIT_FACTORY _
                 , CommunicationDialogType.Download_INIT_USERDEF
                ret = Recived_Exec_Initialize(_dialogType)
            Case CommunicationDialogType.Download_UserDefault
                ret = Recived_Exec_Initialize(My.Resources.MSG_N_COMPLETE_SETUSERDEF, My.Resources.MSG_E_FAIL_SETUSERDEF)
            Case CommunicationDialogType.Upload_Pattern _
                 , CommunicationDialogType.Upload_Pattern_One _
                 , CommunicationDialogType.Compare_Pattern
                ' Pattern mode picks the pattern transfer handler; otherwise the base parameters
                ' are handled first.
                If _PatternCommunicationMode Then
                    ret = Recived_PaternUpload()
                Else
                    ret = Recived_PatternBaseParam()
                End If
            Case CommunicationDialogType.Download_Pattern_One
                If _PatternCommunicationMode Then
                    If _PatternCommunicationDeleteMode Then
                        ret = Recived_PaternDelete_One()
                    Else
                        ret = Recived_PaternDownload()
                    End If
                Else
                    ret = Recived_PatternBaseParam()
                End If
            Case CommunicationDialogType.Download_Pattern
                If _PatternCommunicationMode Then
                    If _PatternCommunicationDeleteMode Then
                        ret = Recived_PaternDelete()
                    Else
                        ret = Recived_PaternDownload()
                    End If
                Else
                    ret = Recived_PatternBaseParam()
                End If
            Case CommunicationDialogType.Delete_Pattern_One
                If _PatternCommunicationMode Then
                    ret = Recived_PaternDelete_One()
                Else
                    ret = Recived_PatternBaseParam()
                End If
            ' Delete_Pattern always goes to the delete handler, whatever _PatternCommunicationMode
            ' is.
            Case CommunicationDialogType.Delete_Pattern
                ret = Recived_PaternDelete()
            Case Else
                Return True
        End Select
        If ret = False Then Return False

        '終了処理
        _CommExecType(CommunicationTypes.Execute).Index += 1
        ' Restarting the cycle is left until the last execute step; earlier steps only advance the
        ' cursor.
        If _CommExecType(CommunicationTypes.Execute).Index > _CommExecType(CommunicationTypes.Execute)._CommMode.Length - 1 Then
            StartCommCycle()
            Enabled_ExecButton(True)
        End If
        Return True
    End Function
#End Region

End Class
