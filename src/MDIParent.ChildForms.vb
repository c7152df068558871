' Opens and coordinates the parent form's MDI child windows and plugin editors: file info, system
' data, custom parameter settings, the ladder editor and the ladder monitor, plus the modal
' communication dialog. Single-instance windows are held in fields that are set on creation and
' cleared in their FormClosed handlers, so a repeated request only activates the open window. Most
' entry points do nothing while _monitorStatus is above zero. CheckSaveDataBeforeCommunication
' commits edits, runs the program check and may save first. ShowCommunicationDialog then builds
' _L5ATempData and shows the dialog, and showCommunicationDialog_OKSub either promotes that data
' to _L5AWorkData or uses it for comparison or monitoring.
Option Strict On
Option Explicit On
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region "Private Field"

#End Region

    ''' <summary>
    ''' Creates the file info window on first call and afterwards only activates it; the window gets
    ''' the result of _l5aStatus.Clone() rather than the host's own status object.
    ''' </summary>
    Private Sub ShowFileInfoForm()
        ' Opening is refused while any monitor runs; ShowLadderMonitorForm, for example, raises
        ' _monitorStatus by 4, so this exits until it is lowered again.
        If _monitorStatus > 0 Then
            Exit Sub
        End If

        If IsNothing(_fileInfoForm) = True Then
            _fileInfoForm = New FileInfoForm
            ' The handler sets _fileInfoForm back to Nothing, which is what lets the next call
            ' build a fresh window instead of activating a closed one.
            AddHandler _fileInfoForm.FormClosed, AddressOf FileInfoForm_FormClosed
            _fileInfoForm.MdiParent = Me
            _fileInfoForm.L5A_FileInfo = _L5AWorkData.L5A_FileInfo
            _fileInfoForm.L5AStatus = CType(_l5aStatus.Clone(), IL5A_Host.L5AStatus)
            _fileInfoForm.Show()
        Else
            _fileInfoForm.Activate()
        End If
    End Sub

    Private Sub FileInfoForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _fileInfoForm = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same single-instance pattern as the file info window, but also wires the dialog's
    ''' close, dispose, CTLMD change and series-combo events back into this form. All results are
    ''' applied in SystemdataForm_FormClosed, not here.
    ''' </summary>
    Public Sub ShowSystemdataForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _monitorStatus > 0 Then
            Exit Sub
        End If

        If IsNothing(_systemDataForm) = True Then
            _systemDataForm = New SystemdataForm
            AddHandler _systemDataForm.FormClosed, AddressOf SystemdataForm_FormClosed
            AddHandler _systemDataForm.Disposed, AddressOf SystemdataForm_Disposed
            AddHandler _systemDataForm.ChangeCTLMD, AddressOf ChangeCTLMD
            ' Each series selection switches the DLL type at once with SetDLLTypeByType(...,
            ' False), so the open dialog already works with the chosen series; FormClosed commits
            ' pluginLLP.TmpDLLType on OK or resets it to -1 on cancel.
            AddHandler _systemDataForm.cboSeries.SelectedIndexChanged, AddressOf SystemdataForm_ChangeUseDllType
            _systemDataForm.MdiParent = Me
            _systemDataForm.L5AStatus = CType(_l5aStatus.Clone(), IL5A_Host.L5AStatus)
            _systemDataForm.L5AProperty = _l5aProperty
            _systemDataForm.L5A_DataSystem = _L5AWorkData.SystemData
            ' Host = Me lets the dialog call back into this form while it is open.
            _systemDataForm.Host = Me
            _systemDataForm.Show()
        Else
            _systemDataForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' On OK, commits the DLL type, saves under the dialog's new path if one was chosen, refreshes
    ''' registration and PreviousMSTYPE, and then branches. If system data already existed, only the
    ''' file sub window is refreshed. Otherwise the first consistent state is built: synchronized
    ''' parameter DLLs, an empty ladder and a program check. It then goes on to the parameter wizard
    ''' or the file window. On cancel, data that existed only for this dialog is discarded.
    ''' </summary>
    Private Sub SystemdataForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            'ダイアログは１つのインスタンスを使いまわしてもＯＫだが、データは削除
            If _systemDataForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' Commits the DLL type held in pluginLLP.TmpDLLType and then calls
                ' DeleteDLLType(False), the same pair of steps showCommunicationDialog_OKSub uses
                ' after an upload.
                SetDLLTypeByType(pluginLLP.TmpDLLType, True)
                DeleteDLLType(False)
                If (String.IsNullOrEmpty(_systemDataForm.SavePath) = False) Then
                    _l5aStatus.FilePath = _systemDataForm.SavePath
                    ' The field is cleared before DataSave runs; the Finally clears it again on
                    ' every other path.
                    _systemDataForm = Nothing
                    'データ保存状態が変わるため、保存 隠し保存で保存する。
                    DataSave(False, False, False)
                End If
                '-----------------------------------------------------------
                'システムデータ変更でDLL変更をした場合、
                '変更する前のPARA_VERでDLLを利用していた状態であれば、
                'DllIsUsingを解除する必要がある。
                GetRegisterInformation(GetDllType(CType(-1, IL5A_Host.DLLType)), _L5AWorkData.SystemData.PARA_VER, False)
                '-----------------------------------------------------------

                '-----------------------------------------------------------
                '常寒フラグはDllType変更エラー後の表示を正しく行うために必要
                _l5aProperty.PreviousMSTYPE = _L5AWorkData.SystemData.SYS_MSTYPE
                ' Persists PreviousMSTYPE in the property store, so the value is still there for
                ' the next DLL type change.
                _l5aProperty.Save()
                '-----------------------------------------------------------

                If _l5aStatus.HasSystemdata = True Then
                    ' The file sub window may not exist yet, so it is refreshed only when present.
                    If (Not IsNothing(_subwinFileWindow)) Then
                        _subwinFileWindow.LADDER_USE = _L5AWorkData.SystemData.LADDER_USE
                        _subwinFileWindow.RefleshWindow()
                    End If

                Else
                    'システムデータがない状態ではパラメータパターンは存在しない。
                    'なので、すべてのパラメータDLLが初期値を使用している必要がある。
                    'システムデータがない状態でシステムデータを表示した場合でも、同上だがパラメータパターンが更新されているかもしれないので、
                    'すべてのパラメータパターンが存在していないと整合性が取れない。
                    SynchronizeParameterDLL()

                    ' The step-based synchronization runs only when IsUPModel accepts the model
                    ' code in SYSCODE_STD.SYS_MODEL.
                    If IsUPModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL) Then
                        SynchronizeParameterDLLbyStep()
                    End If

                    'パラメータパターンがないのに、ラダーがある場合は異常。（整合性が取れない）
                    'なので、パラメータパターンがなくて、ラダーデータも存在しない状態にする。
                    _L5AWorkData.LadderData.Initialize(Me, IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel(), _L5AWorkData.SystemData.GetSYS_TYPE1()), _L5AWorkData.SystemData.PARA_VER)

                    ' The program check runs on the freshly initialized ladder built for the
                    ' series derived from the model and SYS_TYPE1.
                    LadderProgramCheck(_L5AWorkData.LadderData, _L5AWorkData.SystemData, False)
                    _registerwindow_checked = -2

                    ' HasSystemdata turns True only after parameters and ladder have been rebuilt,
                    ' so this first-creation branch runs at most once per data set.
                    _l5aStatus.HasSystemdata = True
                    'ウィザードの場合、パラメータパターン設定へ遷移する
                    If _l5aStatus.OnWizard = True Then
                        ShowParameterForm(Me, Nothing)
                    Else
                        AddSubWindow(IL5A_Host.TypeSubWindow.SubWindowFile, _subwinFileWindow, False)
                    End If

                End If
            Else
                'キャンセルの場合
                pluginLLP.TmpDLLType = CType(-1, IL5A_Host.DLLType)
                ' Here the dialog was the first step of creating data, so cancelling it drops the
                ' whole work set via DataDispose.
                If _l5aStatus.HasSystemdata = False Then
                    'システムデータが存在しない状態でシステムデータメニューが選択された場合
                    '閉じる時のデータ破棄処理
                    DataDispose()
                End If
            End If

        Catch ex As Exception
        Finally
            ' Runs on every path, including when the Catch absorbs an exception, so a later
            ' ShowSystemdataForm always creates a new dialog.
            _systemDataForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' When no system data exists and the dialog closed without OK, the start guide timer is
    ''' restarted, unless _cancelStartGuideDialog is set.
    ''' </summary>
    Private Sub SystemdataForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' After an OK on first creation, FormClosed has already set HasSystemdata, so nothing
        ' happens here.
        If _l5aStatus.HasSystemdata = True Then Exit Sub
        ' The DialogResult is read from sender because, for a modeless form, Close raises
        ' FormClosed before disposing, and by now _systemDataForm is already Nothing.
        Dim drs As SystemdataForm = CType(sender, SystemdataForm)
        If drs.DialogResult.Equals(DialogResult.OK) = False Then
            If _cancelStartGuideDialog = False Then
                StartGuideDialogTimer_Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The sender is the dialog's cboSeries combo box; its text is mapped to a DLL type by
    ''' SystemdataForm.convertSeriesToDLLType.
    ''' </summary>
    Private Sub SystemdataForm_ChangeUseDllType(sender As Object, e As EventArgs)
        Dim box As System.Windows.Forms.ComboBox = CType(sender, System.Windows.Forms.ComboBox)
        Dim seriesDllType As IL5A_Host.DLLType = SystemdataForm.convertSeriesToDLLType(box.Text)
        SetDLLTypeByType(seriesDllType, False)
    End Sub

    ''' <summary>
    ''' Rebuilds the work ladder data for the DLL type and PARA_VER reported by the dialog; the
    ''' CTLMD value itself is not used here.
    ''' </summary>
    Private Sub ChangeCTLMD(ByVal CTLMD As Integer, ByVal newDllType As IL5A_Host.DLLType, ByVal paraVer As String)
        _L5AWorkData.LadderData.Initialize(Me, newDllType, paraVer)
    End Sub

    ''' <summary>
    ''' Returns True when the requested communication may go ahead. With no system data there is
    ''' nothing to protect, so it returns True at once. Otherwise it commits grid edits and runs the
    ''' program check, and unmodified data passes without a prompt. Modified data is synchronized
    ''' and the user is asked to save with a message chosen by dialog type; Cancel, a failed save or
    ''' an unlisted type returns False.
    ''' </summary>
    Private Function CheckSaveDataBeforeCommunication(CommunicationDialogType As CommunicationDialog.CommunicationDialogType) As Boolean
        Dim message As String = String.Empty
        Dim responed As MsgBoxResult = MsgBoxResult.Cancel

        'Check Systemdata
        If _l5aStatus.HasSystemdata = False Then
            Return True
        End If

        '-----------------------------------------------------------------------
        '１．現在開かれているシステムデータウィンドのテキストを取得する
        If GridValueCommit() = True Then Return False

        '-----------------------------------------------------------------------
        '２．Programcheckを実行する
        If ExecProgramCheckForCommunication(CommunicationDialogType) = False Then Return False

        '-----------------------------------------------------------------------
        '３．パラメータに変更がなければダイアログを表示せず処理を終える
        If IsModifiedL5AData() = False Then
            ' Unmodified data clears the pending program-check action, but an open system data
            ' dialog must still accept UpdateData(True, False, String.Empty) or communication
            ' stops.
            SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.None)
            If Not IsNothing(_systemDataForm) Then
                If (_systemDataForm.UpdateData(True, False, String.Empty)) = False Then
                    Return False
                End If
            End If
            Return True
        End If

        '-----------------------------------------------------------------------
        '４．PARファイルの同期を行う。パラメータ読込の通信後同期を行う
        If ((CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Compare_Parameter) Or _
                    (CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Compare_Pattern)) Then

            ' For parameter or pattern compares, the parameter DLLs are synchronized only if a
            ' parameter, step or custom parameter editor is running.
            If pluginPAR.IsExecute Or pluginSTP.IsExecute Or pluginPAR.isExecute_Custom Then
                SynchronizeParameterDLL()
            End If
        End If
        ' Step synchronization runs for model values 6 through 9 as returned by GetModel, whatever
        ' the dialog type.
        If (_L5AWorkData.SystemData.GetModel() = 6) Or (_L5AWorkData.SystemData.GetModel() = 7 Or _L5AWorkData.SystemData.GetModel() = 8 Or _L5AWorkData.SystemData.GetModel() = 9) Then
            SynchronizeParameterDLLbyStep()
        End If

        '-----------------------------------------------------------------------
        '５．データ保存の確認メッセージを表示
        Select Case CommunicationDialogType
            Case CommunicationDialog.CommunicationDialogType.Upload_All, _
                CommunicationDialog.CommunicationDialogType.Upload_Systemdata, _
                CommunicationDialog.CommunicationDialogType.Upload_Parameter, _
                CommunicationDialog.CommunicationDialogType.Upload_Ladder, _
                CommunicationDialog.CommunicationDialogType.Upload_Pattern, _
                CommunicationDialog.CommunicationDialogType.Upload_Pattern_One

                ' Every upload type, including Upload_Systemdata, shares one upload message.
                message = My.Resources.MSG_N_ISSAVE_UPLOAD

            Case CommunicationDialog.CommunicationDialogType.Download_All, _
                CommunicationDialog.CommunicationDialogType.Download_Parameter, _
                CommunicationDialog.CommunicationDialogType.Download_Ladder, _
                CommunicationDialog.CommunicationDialogType.Download_Pattern, _
                CommunicationDialog.CommunicationDialogType.Download_Pattern_One, _
                CommunicationDialog.CommunicationDialogType.Download_UserDefault, _
                CommunicationDialog.CommunicationDialogType.Download_INIT_FACTORY, _
                CommunicationDialog.CommunicationDialogType.Download_INIT_USERDEF

                message = My.Resources.MSG_N_ISSAVE_DOWNLOAD

            Case CommunicationDialog.CommunicationDialogType.Compare_Parameter, _
                CommunicationDialog.CommunicationDialogType.Compare_Ladder, _
                CommunicationDialog.CommunicationDialogType.Compare_LadderConst, _
                CommunicationDialog.CommunicationDialogType.Compare_Pattern

                ' All four compare types share one message, chosen before the compare dialog reads
                ' from the device.
                message = My.Resources.MSG_N_ISSAVE_COMPARE

            Case CommunicationDialog.CommunicationDialogType.Monitor_Register, _
                CommunicationDialog.CommunicationDialogType.Monitor_Tuning, _
                CommunicationDialog.CommunicationDialogType.Monitor_Ladder

                message = My.Resources.MSG_N_ISSAVE_MONITOR
            Case CommunicationDialog.CommunicationDialogType.ReadPtnFile

                message = My.Resources.MSG_Q_OVERWRITE_PTNOPEN
            ' Types not listed, such as Delete_Pattern, Delete_Pattern_One and Upload_Systemdata's
            ' siblings outside these groups, make the method return False once the data is
            ' modified.
            Case Else
                Return False
        End Select

        ' Yes saves and continues, No continues without saving, and Cancel stops. With Cancel the
        ' program-check action is cleared before returning False.
        responed = NeptuneMsgBox(message, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
        If responed = MsgBoxResult.Cancel Then
            SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.None)
            Return False
        End If

        Dim resultDataSave As Boolean
        If responed = MsgBoxResult.Yes Then
            ' DataSave(False, True, False) is used here; the pending program-check action is
            ' cleared whether or not the save succeeds.
            resultDataSave = DataSave(False, True, False)
            SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.None)
            If resultDataSave = False Then
                Return False
            End If
        ElseIf responed = MsgBoxResult.No Then
            'pattern, lcionfig
            If CommunicationDialogType <> CommunicationDialog.CommunicationDialogType.Upload_All Then
                SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.None)
            End If
            If Not IsNothing(_systemDataForm) Then
                ' Choosing No closes an open system data dialog, so its FormClosed handler applies
                ' or discards its data before communication starts.
                _systemDataForm.Close()
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Only one communication dialog may exist: a second call activates it and returns Cancel.
    ''' Otherwise it wires the dialog's events and fills _L5ATempData from the work data. It clears
    ''' the result fields and cancels queued requests, then shows the dialog modally. An OK result
    ''' goes to showCommunicationDialog_OKSub, and the dialog's result is returned.
    ''' </summary>
    Public Function ShowCommunicationDialog(ByVal CommunicationDialogType As CommunicationDialog.CommunicationDialogType) As DialogResult

        ' A non-Nothing field means a dialog is still open, so no second one is created.
        If IsNothing(_communicationDialog) = False Then
            _communicationDialog.Activate()
            Return DialogResult.Cancel
        End If

        ' 通信ダイアログの生成（作成）
        _communicationDialog = New CommunicationDialog

        _communicationDialog.Host = Me

        AddHandler _communicationDialog.InitializePROGData, AddressOf InitializePROGData

        ' 通信ダイアログをフォームクローズイベント（補足）させるイベントハンドラの追加
        AddHandler _communicationDialog.FormClosing, AddressOf Communication_FormClosing

        ' 通信ダイアログのフォームクローズ後のイベントを補足したイベントハンドラの追加
        AddHandler _communicationDialog.FormClosed, AddressOf Communication_FormClosed

        ' 通信ダイアログから通信要求を抽出するイベントハンドラの追加
        AddHandler _communicationDialog.CommnunicationDialog_CommRequest, AddressOf MDIParent_CommnunicationDialog_CommRequest

        AddHandler _communicationDialog.CommunicationDialog_GetTempPatternParaInfo, AddressOf GetTempPatternData

        AddHandler _communicationDialog.SetCompareToolSelectPtnNo, AddressOf SetCompareToolSelectPtnNo

        _communicationDialog.CommCondition = _l5aProperty.CommunicationCondition

        ' The communication condition can be changed in the dialog only while no monitor is
        ' running.
        _communicationDialog.IsEnabledChangeCommCondition = _monitorStatus = 0

        ' The dialog gets _l5aStatus itself cast to L5AStatus, not a Clone() as the other child
        ' windows do.
        _communicationDialog.L5AStatus = CType(_l5aStatus, IL5A_Host.L5AStatus)  ' 共通情報の設定

        If CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_All Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_Ladder Or _
            CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_Parameter Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_Pattern Then
            ' The download types listed here send the current work data, so the temporary data is
            ' a full clone of it.
            _L5ATempData = CType(_L5AWorkData.Clone(), L5AData)                                          ' L5Aデータを設定
        Else
            _L5ATempData = New L5AData
            If _l5aStatus.HasSystemdata = True Then
                '定数の初期化もPara_Ver以降を行う必要がある。
                _L5ATempData.SystemData.PARA_VER = _L5AWorkData.SystemData.PARA_VER
                _L5ATempData = CType(_L5AWorkData.Clone(), L5AData)                                          ' L5Aデータを設定
                Dim seriesDllType As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel(), _L5ATempData.SystemData.GetSYS_TYPE1())
                ' The cloned constant register info is rebuilt for the clone's PARA_VER and for
                ' the series derived from its model and SYS_TYPE1.
                _L5ATempData.LadderData.InitializeConstRegistInfo(Me, _L5ATempData.SystemData.PARA_VER, True, seriesDllType)
            Else
                ' Without system data, the temporary data starts at the newest PARA_VER from
                ' GetLatestPARA_VER, and its constant registers are initialized for that version.
                _L5ATempData.SystemData.PARA_VER = GetLatestPARA_VER(CType(-1, IL5A_Host.DLLType))                                          ' L5Aデータを設定
                _L5ATempData.LadderData.InitializeConstRegistInfo(Me, _L5ATempData.SystemData.PARA_VER, True, CType(-1, IL5A_Host.DLLType))
            End If
        End If
        If _l5aStatus.HasSystemdata = True Then
            Dim seriesDllType As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.SYSCODE_STD.SYS_MODEL, _L5ATempData.SystemData.GetSYS_TYPE1())
            ' Only for the LL151 and LL151M series, the value of the parameter named PNO_PROG_SEGT
            ' is looked up: first its number by name, then its value. That value is passed to the
            ' dialog as an integer.
            If seriesDllType = IL5A_Host.DLLType.LL151 Or seriesDllType = IL5A_Host.DLLType.LL151M Then
                Dim SEGT As String = Nothing
                Dim value As Integer
                PAR_GetParameterNoByName("PNO_PROG_SEGT", value, _L5ATempData.SystemData.PARA_VER, seriesDllType)
                PAR_GetParameter(value, SEGT, _L5ATempData.SystemData.PARA_VER, seriesDllType)
                _communicationDialog.LL50A_SEGT = CInt(SEGT)
            End If
        End If
        _communicationDialog.L5A_TempData = _L5ATempData
        ' These fields are reset so showCommunicationDialog_OKSub never sees system data, model or
        ' MS code left over from an earlier dialog.
        Me._neptune_l5adatasystem = New IL5A_Host.L5A_DataSystem
        Me._sys_model = String.Empty
        Me._mscode1 = String.Empty
        ' Queued requests from the communication dialog source are removed before this dialog can
        ' send its own.
        requestSkipComminication()

        If CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Upload_Pattern Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Upload_Pattern_One Or _
            CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_Pattern Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_Pattern_One Or _
            CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Compare_Pattern Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Delete_Pattern Or _
            CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Delete_Pattern_One Or _
            CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Download_All Or CommunicationDialogType = CommunicationDialog.CommunicationDialogType.Upload_All Then
            ' Pattern transfers, pattern deletes, and full uploads or downloads get a fresh
            ' BaseParameter on the dialog.
            _communicationDialog.BaseParam = New IL5A_STP.BaseParameter

        End If

        ' The dialog's own ShowDialog overload takes the type and blocks until it closes.
        Dim RVal As DialogResult = _communicationDialog.ShowDialog(CommunicationDialogType)

        If RVal = DialogResult.OK Then
            showCommunicationDialog_OKSub(CommunicationDialogType)
        End If

        ' The shared text is kept while a monitor runs. After Monitor_Ladder, for example,
        ' ShowLadderMonitorForm has raised _monitorStatus, so the text is not disposed here.
        If _monitorStatus = 0 Then
            _CommUtil.DisposeNeptuneText()
        End If

        Return RVal

    End Function

    ''' <summary>
    ''' 通信ダイアログの送信待ち要求を取り消す
    ''' </summary>
    ''' <remarks>
    ''' Requests an earlier dialog left in the queue are not sent; each still ends with a COMM_ERR
    ''' result.
    ''' </remarks>
    Private Sub requestSkipComminication()
        ' The request carries only the source ID, the remove function code and neutral values; its
        ' result flag is not examined by the caller.
        Dim req As New IL5A_Host.uCommRequest
        req.SourceId = CInt(IL5A_Host.CommSourceIDType.CommDialog)
        req.SourceId_Kbn = -1
        req.Address = ""
        req.priority = 0
        req.FuncCode = Communication.RSSEQ_REQ_REMOVE
        Dim result As Boolean = False
        Communication_Request(req, result)
    End Sub

    ''' <summary>
    ''' 通信ダイアログがOKで閉じた後の処理
    ''' </summary>
    ''' <remarks>
    ''' アップロードは一時データを作業データにし、通信比較は比較結果を表示し、システムデータの
    ''' アップロードはシステムデータ画面へ渡し、モニタはモニタ画面を開く。ダウンロード、削除、
    ''' 初期化はダイアログの中で完了しているため、ここでは何もしない。
    ''' </remarks>
    Private Sub showCommunicationDialog_OKSub(ByVal CommunicationDialogType As CommunicationDialog.CommunicationDialogType)
        Select Case CommunicationDialogType
            Case CommunicationDialog.CommunicationDialogType.Upload_All, _
                CommunicationDialog.CommunicationDialogType.Upload_Parameter, _
                CommunicationDialog.CommunicationDialogType.Upload_Ladder, _
                CommunicationDialog.CommunicationDialogType.Upload_Pattern, _
                CommunicationDialog.CommunicationDialogType.Upload_Pattern_One

                '-----------------------------------------------------------
                'アップロードしたデータ（一時データ）を作業データにする。手順はファイルを開く時と同じ
                Me.SetDLLTypeByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1, False)
                ' The DLL type is first set from the uploaded model and SYS_TYPE1, then committed
                ' from pluginLLP.TmpDLLType in the same order used when a file is opened.
                SetDLLTypeByType(pluginLLP.TmpDLLType, True)
                DeleteDLLType(False)

                ' Parameter and pattern data go to the DLLs before the ladder constants are
                ' rebuilt for the uploaded PARA_VER and written through pluginLAD.
                CommitParameterDataToDLL(True)
                CommitPattrnDataToDLL()

                _L5ATempData.LadderData.InitializeConstRegistInfo(Me, _L5ATempData.SystemData.PARA_VER, False, CType(-1, IL5A_Host.DLLType))
                pluginLAD.Host = Me
                pluginLAD.WriteParameterData(_L5ATempData.LadderData, _L5ATempData.SystemData.PARA_VER)
                ' The step limit is recomputed because it depends on the uploaded PARA_VER.
                _L5ATempData.LadderData.MaxStepCnt = IL5A_LAD.L5A_DataLadder.GetMaxStepCount(Me, _L5ATempData.SystemData.PARA_VER)

                ' What was uploaded is not in any file yet, so it counts as modified.
                Select Case CommunicationDialogType
                    ' Only the uploaded part is marked modified: Upload_Parameter marks parameters
                    ' only, and Case Else covers both pattern uploads and marks step data.
                    Case CommunicationDialog.CommunicationDialogType.Upload_All
                        _L5ATempData.ParameterData.Modified = True
                        _L5ATempData.LadderData.Modified = True
                        _L5ATempData.StepData.Modified = True
                        ' A full upload is new data: the next save asks for a file name.
                        _l5aStatus.FilePath = String.Empty
                    Case CommunicationDialog.CommunicationDialogType.Upload_Parameter
                        _L5ATempData.ParameterData.Modified = True
                    Case CommunicationDialog.CommunicationDialogType.Upload_Ladder
                        _L5ATempData.LadderData.Modified = True
                    Case Else
                        _L5ATempData.StepData.Modified = True
                End Select

                ' The modified flags are set on the temporary data first, so the clone that
                ' becomes _L5AWorkData carries them; the temporary data is then released.
                _L5AWorkData = CType(_L5ATempData.Clone(), L5AData)
                _L5ATempData = Nothing
                _l5aStatus.HasSystemdata = True

                ' Synchronization runs after HasSystemdata is set, against the new work data.
                SynchronizeParameterDLL()
                SynchronizeParameterDLLbyStep()
                ' Running editors show the uploaded data.
                If pluginPAR.IsExecute Or pluginPAR.isExecute_Custom Then
                    pluginPAR.ReloadData()
                End If
                ' The ladder plugin is pointed at the new work ladder, because its previous
                ' LadderData belonged to the replaced work set.
                pluginLAD.LadderData = _L5AWorkData.LadderData
                pluginLAD.ReloadData()

                RefleshTitleBar()
                ' Registration is refreshed for the current DLL type and new PARA_VER, as in the
                ' system data OK path.
                GetRegisterInformation(GetDllType(CType(-1, IL5A_Host.DLLType)), _L5AWorkData.SystemData.PARA_VER, False)
                AddSubWindow(IL5A_Host.TypeSubWindow.SubWindowFile, _subwinFileWindow, False)
                If (Not IsNothing(_subwinFileWindow)) Then
                    _subwinFileWindow.LADDER_USE = _L5AWorkData.SystemData.LADDER_USE
                    _subwinFileWindow.RefleshWindow()
                End If

                _l5aProperty.PreviousMSTYPE = _L5AWorkData.SystemData.SYS_MSTYPE
                _l5aProperty.Save()

                'ラダー側に最新のL5A_Statusを通知する。
                pluginLAD.L5AStatus = _l5aStatus
                'DLLデータが変わったことを全て通知する
                ChangeNotificationParamater(IL5A_Host.INITIALIZE_PROGDATA_TYPE.ALL)

            ' Compares use _L5ATempData as filled by the dialog, which here is never promoted to
            ' work data.
            Case CommunicationDialog.CommunicationDialogType.Compare_Parameter
                DataCompare(CompareType.Parameter_Communication)

            Case CommunicationDialog.CommunicationDialogType.Compare_Ladder
                DataCompare(CompareType.Ladder_Communication)

            Case CommunicationDialog.CommunicationDialogType.Compare_LadderConst
                DataCompare(CompareType.LadderConst_Communication)

            Case CommunicationDialog.CommunicationDialogType.Compare_Pattern
                ' The uploaded pattern holds raw integers; they get their decimal points first.
                SetDPDataTempData_CommCompare()
                ' The compare runs only after SetDPDataTempData_CommCompare has rescaled pattern
                ' 0.
                DataCompare(CompareType.Pattern_Communication)

            Case CommunicationDialog.CommunicationDialogType.Upload_Systemdata
                ' システムデータ画面はこの値から画面を作り直す
                If Not IsNothing(_systemDataForm) Then
                    ' The uploaded system data is used only by an open system data dialog; without
                    ' one it is left unused.
                    _systemDataForm.Neptune_L5ADataSystem = _neptune_l5adatasystem
                End If

            Case CommunicationDialog.CommunicationDialogType.Monitor_Register
                ' _sys_model and _mscode1 were cleared before the dialog was shown, so they hold
                ' only this session's values.
                ShowRegisterMonitorForm(Me, EventArgs.Empty, _sys_model, _mscode1)

            Case CommunicationDialog.CommunicationDialogType.Monitor_Tuning
                ShowTuningForm(Me, EventArgs.Empty, _sys_model, _mscode1)

            Case CommunicationDialog.CommunicationDialogType.Monitor_Ladder
                ' The ladder read from the device is monitored with the device's PARA_VER.
                ShowLadderMonitorForm(_L5ATempData.LadderData, _CommUtil.USE_PARA_VER)

        End Select
    End Sub

    Private Sub SetCompareToolSelectPtnNo(ByVal SelectPtnNo As Integer)
        _compareToolSelectPtnNo = SelectPtnNo
    End Sub

    ''' <summary>
    ''' Turns the raw integers of pattern 0 in _L5ATempData into decimal strings. Each value is
    ''' divided by 10 raised to its ParaDecimalPoint and written back with that many decimals. For
    ''' example, "12345" with ParaDecimalPoint 2 gets format "0.00" ("0." padded to length 4) and
    ''' becomes "123.45". Values that do not parse as Double are left unchanged.
    ''' </summary>
    Private Sub SetDPDataTempData_CommCompare()

        Dim dblValue As Double = 0
        Dim decimalFormat As String
        Dim ptnNo As Integer = 0
        Dim ParaIndex As Integer
        Dim segIndex As Integer
        Dim segParaIndex As Integer

        ' Only PatternDatas(0) is converted; ptnNo never changes.
        With _L5ATempData.StepData.PatternDatas(ptnNo)

            For ParaIndex = 0 To .PROG_STAT.paramInfo.Length - 1
                decimalFormat = "" & "0.".PadRight(.PROG_STAT.paramInfo(ParaIndex).ParaDecimalPoint + 2, "0"c)
                If Double.TryParse(.PROG_STAT.paramInfo(ParaIndex).ParaData, dblValue) Then
                    dblValue /= Math.Pow(10, .PROG_STAT.paramInfo(ParaIndex).ParaDecimalPoint)
                    .PROG_STAT.paramInfo(ParaIndex).ParaData = Math.Round(dblValue, .PROG_STAT.paramInfo(ParaIndex).ParaDecimalPoint).ToString(decimalFormat)
                End If
            Next
        End With

        'Seg
        For segIndex = 0 To _L5ATempData.StepData.PatternDatas(ptnNo).PROG_SEG.Length - 1
            ' Segment parameters get the same scaling as the PROG_STAT parameters above, each with
            ' its own decimal point.
            For segParaIndex = 0 To _L5ATempData.StepData.PatternDatas(ptnNo).PROG_SEG(segIndex).paramInfo.Length - 1
                decimalFormat = "" & "0.".PadRight(_L5ATempData.StepData.PatternDatas(ptnNo). _
                                      PROG_SEG(segIndex).paramInfo(segParaIndex).ParaDecimalPoint + 2, "0"c)
                If Double.TryParse(_L5ATempData.StepData.PatternDatas(ptnNo). _
                                      PROG_SEG(segIndex).paramInfo(segParaIndex).ParaData, dblValue) Then
                    dblValue /= Math.Pow(10, _L5ATempData.StepData.PatternDatas(ptnNo). _
                                      PROG_SEG(segIndex).paramInfo(segParaIndex).ParaDecimalPoint)
                    _L5ATempData.StepData.PatternDatas(ptnNo). _
                                       PROG_SEG(segIndex).paramInfo(segParaIndex).ParaData = Math.Round(dblValue, _L5ATempData.StepData.PatternDatas(ptnNo). _
                                      PROG_SEG(segIndex).paramInfo(segParaIndex).ParaDecimalPoint).ToString(decimalFormat)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Adds one error row per segment whose PNO_SEG_JC value exceeds the limit, checked only when
    ''' PNO_SYS_PROG of pattern 0's base parameter is 0. The limit is 32, or 60 when PNO_SYS_MODEL
    ''' is 6 or 7. For example, under model 6 a JC of "61" is reported and "60" passes. Segments
    ''' without paramInfo, without a JC entry or with a non-integer JC are skipped.
    ''' </summary>
    Public Sub CheckJCParameterError(ByRef JCErrList As IL5A_Host.ErrorList, CheckLL50AData As L5AData) Implements IL5A_Host.CheckJCParameterError
        If CInt(CheckLL50AData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_SYS_PROG").ParaData) = 0 Then
            Dim JCindex As Integer
            Dim JCMax As Integer = 32
            Select Case CInt(CheckLL50AData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_SYS_MODEL").ParaData)
                Case 6, 7
                    JCMax = 60
            End Select
            For ptnIndex As Integer = 0 To CheckLL50AData.StepData.PatternDatas.Length - 1
                For segIndex As Integer = 0 To CheckLL50AData.StepData.PatternDatas(ptnIndex).PROG_SEG.Length - 1
                    If Not IsNothing(CheckLL50AData.StepData.PatternDatas(ptnIndex).PROG_SEG(segIndex).paramInfo) Then
                        ' p is the match predicate, so JCindex is the first PNO_SEG_JC entry in
                        ' the segment, or -1 when there is none.
                        JCindex = Array.FindIndex(CheckLL50AData.StepData.PatternDatas(ptnIndex).PROG_SEG(segIndex).paramInfo, AddressOf p)
                        If JCindex <> -1 Then
                            Dim JCValue As Integer

                            Dim JCisInt As Boolean = Integer.TryParse(CheckLL50AData.StepData.PatternDatas(ptnIndex).PROG_SEG(segIndex).paramInfo(JCindex).ParaData, JCValue)
                            If JCisInt = True Then
                                If JCValue > JCMax Then
                                    ' Each row has six columns: running number, pattern number,
                                    ' one-based segment number, "JC", and two resource texts.
                                    Dim strAry(5) As String

                                    Dim ErrCnt As Integer
                                    ' Rows are numbered from 1, continuing after any rows already
                                    ' in the list.
                                    If IsNothing(JCErrList.Items) = True Then
                                        ErrCnt = 1
                                    Else
                                        ErrCnt = JCErrList.Items.Count + 1
                                    End If

                                    strAry(0) = ErrCnt.ToString
                                    strAry(1) = CheckLL50AData.StepData.PatternDatas(ptnIndex).PTN_No.ToString
                                    strAry(2) = (segIndex + 1).ToString
                                    strAry(3) = "JC"
                                    strAry(4) = My.Resources.PTN_3
                                    strAry(5) = My.Resources.PTN_4

                                    JCErrList.Add(strAry)
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' JCパラメータの検索条件（Array.FindIndex用）
    ''' </summary>
    ''' <param name="paraInfo">セグメントのパラメータ情報</param>
    ''' <returns>キー名がPNO_SEG_JCならTrue</returns>
    Private Function p(ByVal paraInfo As IL5A_PAR.ParameterInfomation) As Boolean
        ' Nothing entries in the array never match, so FindIndex can walk arrays with gaps.
        If IsNothing(paraInfo) Then
            Return False
        End If
        Return "PNO_SEG_JC".Equals(paraInfo.paraKeyName)
    End Function

    ''' <summary>
    ''' Opens the custom parameter view of the parameter plugin on the current work data and display
    ''' settings. The view index comes from the tree node selected in the SubformFile that raised
    ''' the event; values outside 0 to 4 fall back to 0, so an index of 7 opens view 0. Nothing
    ''' happens without the plugin or while a monitor runs.
    ''' </summary>
    Private Sub ShowCustomSettingForm(ByVal sender As Object, ByVal e As EventArgs)

        If IsNothing(pluginPAR) = True Then Exit Sub

        'モニタ中は実行を拒否
        If _monitorStatus > 0 Then Exit Sub

        pluginPAR.Host = Me
        ' The plugin gets the work parameter data and its PARA_VER directly, while the status is
        ' given as a clone below.
        pluginPAR.DataParameter = _L5AWorkData.ParameterData
        pluginPAR.PARA_VER = _L5AWorkData.SystemData.PARA_VER

        pluginPAR.Irelay_BackColor = _l5aProperty.IRELAY_BACKCOLOR
        pluginPAR.Dreg_BackColor = _l5aProperty.DREG_BACKCOLOR
        pluginPAR.CustomDispSelectionItemColor = _l5aProperty.CUSTOMDISP_SELECTIONITEMCOLOR
        pluginPAR.CustomDispMouseOverItemColor = _l5aProperty.CUSTOMDISP_MOUSEOVERITEMCOLOR
        pluginPAR.LEVL_PARA = _l5aProperty.LEVL_PARAMETER


        pluginPAR.L5AStatus = CType(_l5aStatus.Clone(), IL5A_Host.L5AStatus)

        Dim sfile As SubformFile = CType(sender, SubformFile)
        Dim index As Integer
        index = sfile.TreeView1.SelectedNode.Index
        If index < 0 Or index > 4 Then

            index = 0
        End If

        pluginPAR.ShowCustom(index)

    End Sub

    ''' <summary>
    ''' ラダー(LAD)へ言語の属性を通知する
    ''' </summary>
    ''' <remarks>
    ''' 言語リストから現在の言語(LCID)の項目を渡す。リストにない言語ならNothing。
    ''' </remarks>
    Private Sub setL5ALAD_LanguageProperty()
        ' Passes the LanguageList entry whose CultureInfo.LCID equals _l5aProperty.Language; with
        ' no list or no match, the ladder plugin receives Nothing.
        If IsNothing(pluginLAD) Then Exit Sub

        Dim languageProperty As LanguageList = Nothing
        If Not IsNothing(_languageList) Then
            For Each item As LanguageList In _languageList
                If item.CultureInfo.LCID = _l5aProperty.Language Then
                    languageProperty = item
                    Exit For
                End If
            Next
        End If
        pluginLAD.LanguageProperty = languageProperty
    End Sub

    ''' <summary>
    ''' Opens the ladder editor on the work ladder data, unless a monitor runs or the ladder
    ''' contains an auto-created custom ladder command, which shows a message instead.
    ''' </summary>
    Private Sub ShowLadderForm(ByVal sender As Object, ByVal e As EventArgs)
        If IsNothing(pluginLAD) = True Then Exit Sub

        'モニタ中は実行を拒否
        If _monitorStatus > 0 Then Exit Sub

        If pluginLAD.IncludeAutoCreateCustomLadderCommand(_L5AWorkData.LadderData.LadderCampasData) = True Then
            NeptuneMsgBox(My.Resources.MSG_E_AUTOCUSTOMLADDER_USE, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        pluginLAD.Host = Me
        pluginLAD.LadderData = _L5AWorkData.LadderData
        pluginLAD.LadderSetting = _l5aProperty.LadderSettings

        ' The editor edits the shared work ladder but receives clones of the system data and
        ' status.
        pluginLAD.L5A_DataSystem = CType(_L5AWorkData.SystemData.Clone(), IL5A_Host.L5A_DataSystem)
        pluginLAD.L5AStatus = CType(_l5aStatus.Clone(), IL5A_Host.L5AStatus)
        setL5ALAD_LanguageProperty()
        ' The register list is fetched once with GetALLRegister and reused from _nept on later
        ' openings.
        If IsNothing(_nept) Then
            _nept = GetALLRegister(_L5AWorkData.SystemData.PARA_VER, CType(-1, IL5A_Host.DLLType))
        End If
        pluginLAD.Nept = _nept
        pluginLAD.ShowLadderForm()

    End Sub

    ''' <summary>
    ''' Opens the ladder monitor on the given ladder data and PARA_VER, which after Monitor_Ladder
    ''' are the ones read from the device. It raises _monitorStatus by 4, which makes the other Show
    ''' methods here refuse to run. It then limits the file and edit menus.
    ''' </summary>
    Private Sub ShowLadderMonitorForm(ByVal ladderData As IL5A_LAD.L5A_DataLadder, ByVal monitorParaVer As String)
        If IsNothing(pluginLAD) = True Then Exit Sub

        _monitorStatus += 4

        pluginLAD.Host = Me
        pluginLAD.LadderMonitorData = ladderData
        pluginLAD.LadderSetting = _l5aProperty.LadderSettings
        pluginLAD.L5AStatus = CType(_l5aStatus.Clone(), IL5A_Host.L5AStatus)
        pluginLAD.ShowLadderMonitorForm(monitorParaVer)

        FileMenuItemEnabled(False, True)
        EditMenuItemEnabled(False, True, False)
    End Sub

End Class
