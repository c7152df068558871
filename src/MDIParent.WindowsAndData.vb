' Handles the main window's plugin screens, sub-windows and working data. Menu handlers give the
' LAD, PAR, STP and MNT plugins the host, settings from _l5aProperty, parts of _L5AWorkData and a
' clone of _l5aStatus, and then show them. _monitorStatus counts open monitors: each register
' monitor adds 1 and each tuning screen adds 2. While it is above zero, parameter and pattern
' editing is blocked, and ClosedMonitor reduces it again. DataNew and the debug ladder screen go
' through DataClose, which closes MDI children, asks to save changed data, resets parameter DLLs
' and disposes the data. UpdateData commits pending grid edits, then moves edits from open forms
' and plugins into the data in a fixed order.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

    '<summary>L5Aのステータス</summary>
    '<summary>自身が保持する子ウインドウ(FileWindow)</summary>
    '<summary>自身が保持する子ウインドウ(CommWindow)</summary>
    '<summary>自身が保持する子ウインドウ(RegsWindow)</summary>
    '<summary>自身が保持する子ウインドウ(SystemdataForm)</summary>
    '<summary>自身が保持する子ウインドウ(FileInfoForm)</summary>

    '<summary>現在のオンラインを保持する</summary>
    '<summary>シリアル通信用複数パケット通信編集クラス</summary>

    'D Register Info

    'D Register Info

    '<summary>ネプチューン基本情報：ネプチューン<->プラグイン間</summary>
    '<summary>モニタステータス　0:非モニタ 1:Reg 2:tun</summary>
    '<summary>スタート画面が表示されているかを示すフラグ</summary>

    'Neptuneを同時に複数操作可能にする為の構造体
#Region "IL5A_Host プロパティ"

#End Region
#Region "IL5A_Host メニューアイテム"

#End Region

#Region "Private Methods"
    '<summary>
    'デバッグラダーモニタフォームの表示
    '</summary>
    Private Sub ShowDebugLadderMonitorForm(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Without the ladder plugin nothing happens, and in that case the current data is not
        ' closed either.
        If IsNothing(Me.pluginLAD) = True Then Exit Sub

        'データの解放
        If Not Me.DataClose(True) Then Exit Sub


        '逆ﾆﾓﾆｯｸﾌｧｲﾙが存在するならば展開する
        Dim RvsNimonicc As String = String.Empty

        ' The current data is already released at this point, so cancelling the file dialog leaves
        ' the host with no data loaded.
        If (Me.OpenNimoniccFileDialog(RvsNimonicc) = False) Then Exit Sub

        ' A new L5AData is built here instead of using _L5AWorkData, so the debug screen's ladder
        ' data and system data come from this new object and not from the current work data.
        Dim L5AData As New L5AData

        pluginLAD.Host = Me
        pluginLAD.RvsNimoniccPath = RvsNimonicc
        pluginLAD.LadderMonitorData = L5AData.LadderData                ' ラダー情報  
        pluginLAD.L5A_DataSystem = L5AData.SystemData.Clone             ' システムデータ
        ' The plugin gets a clone of the host status, not the host's own _l5aStatus object.
        pluginLAD.L5AStatus = Me._l5aStatus.Clone                       ' コンディション
        pluginLAD.ShowLadderDebugForm()

    End Sub

    '<summary>
    'パラメーター設定画面を表示
    '</summary>
    '
    'メニュー[編集]-[LVL PARAMETER]
    'よりパラメータ設定画面へ移動
    Private Sub ShowParameterForm(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Does nothing when the parameter plugin is absent.
        If IsNothing(Me.pluginPAR) = True Then Exit Sub

        ' Any open register or tuning monitor makes _monitorStatus positive, so the parameter
        ' screen cannot be opened while monitoring.
        If _monitorStatus > 0 Then Exit Sub

        pluginPAR.Host = Me
        pluginPAR.Dreg_BackColor() = Me._l5aProperty.DREG_BACKCOLOR ' モニタ時のD-Reg配色情報
        pluginPAR.DataParameter = Me._L5AWorkData.ParameterData ' パラメータ情報
        pluginPAR.PARA_VER = Me._L5AWorkData.SystemData.PARA_VER
        pluginPAR.Irelay_BackColor = Me._l5aProperty.IRELAY_BACKCOLOR ' 色情報
        pluginPAR.LEVL_PARA() = Me._l5aProperty.LEVL_PARAMETER      ' レベル

        ' Only the status is passed as a clone here; the other values are assigned directly from
        ' the work data and settings.
        pluginPAR.L5AStatus = Me._l5aStatus.Clone ' コンディション

        pluginPAR.SPPTNLP1Color() = Me._l5aProperty.SPPTNLP1Color   ' データパラメータの画面構成色
        pluginPAR.SPPTNLP2Color() = Me._l5aProperty.SPPTNLP2Color   ' データパラメータの画面構成色

        pluginPAR.Show()
    End Sub

    '<summary>
    'パターン設定画面の表示
    '</summary>
    Private Sub ShowPatternForm(ByVal sender As Object, ByVal e As EventArgs)
        'プラグインが無いか、モニタ中なら処理中止
        If IsNothing(Me.pluginSTP) = True Then Exit Sub
        ' Same monitor guard as the parameter screen: any open monitor blocks pattern editing.
        If _monitorStatus > 0 Then Exit Sub

        '設定されたパターン設定方法を表示
        AddHandler pluginSTP.Modified, AddressOf modifiedPTNData

        ' The Modified event is wired above so that edits in the plugin set StepData.Modified
        ' through modifiedPTNData, which IsModifiedL5AData later reads.
        pluginSTP.Host = Me
        pluginSTP.L5AStatus = Me._l5aStatus.Clone ' コンディション
        pluginSTP.LEVL_PARA() = Me._l5aProperty.LEVL_PARAMETER
        pluginSTP.PatternSetting = Me._l5aProperty.PatternSettings
        pluginSTP.PARA_VER = Me._L5AWorkData.SystemData.PARA_VER
        pluginSTP.DLLType = Me.GetDllType(IL5A_Host.DLLType.NONE)
        pluginSTP.L5A_StepData = Me._L5AWorkData.StepData
        pluginSTP.Show()
    End Sub

    ''' <summary>
    ''' Event target for the pattern plugin; it only marks StepData as changed so that the save
    ''' prompt in DataClose fires.
    ''' </summary>
    Private Sub modifiedPTNData()
        ' Guards the case where the work data has already been disposed when the event arrives.
        If IsNothing(Me._L5AWorkData) Then Exit Sub
        Me._L5AWorkData.StepData.Modified = True
    End Sub

    '<summary>
    'パターン設定時の選択ボタン
    '</summary>
    Public Function ShowPatternSelectDialog(ByVal ToolBaseParameter As IL5A_STP.BaseParameter, ByVal tempBaseParameter As IL5A_STP.BaseParameter, ByVal ToolSegData() As IL5A_STP.PatternSelectData, ByVal HXSSegData() As IL5A_STP.PatternSelectData, ByVal PatternSelectOpenType As IL5A_STP.L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), Optional ByRef TempPtn As List(Of Boolean) = Nothing, Optional ByVal NokoriSeg As Integer = -1) As System.Windows.Forms.DialogResult Implements IL5A_Host.ShowPatternSelectDialog
        ' Called by plugins through IL5A_Host; it fills in the host and status again before each
        ' dialog, because the pattern plugin may not have been shown through ShowPatternForm.
        pluginSTP.Host = Me

        ' A compare-pattern dialog is given an empty PARA_VER, so it is not tied to the loaded
        ' data's parameter version; every other select type uses the work data's version.
        If PatternSelectOpenType = IL5A_STP.L5A_DataStep.PatternSelectType.ComparePattern Then
            pluginSTP.PARA_VER = String.Empty
        Else
            pluginSTP.PARA_VER = Me._L5AWorkData.SystemData.PARA_VER
        End If

        pluginSTP.L5AStatus = Me._l5aStatus.Clone ' コンディション

        ' The host itself is passed as an extra argument, along with Nothing for the parameter
        ' between ToolPtn and the host.
        Return pluginSTP.ShowPatternSelectDialog(ToolBaseParameter, tempBaseParameter, ToolSegData, HXSSegData, PatternSelectOpenType, ToolPtn, Nothing, Me, TempPtn, NokoriSeg)
    End Function

    '<summary>設定調整画面の表示</summary>
    Private Sub ShowTuningForm(ByVal sender As Object, ByVal e As System.EventArgs, ByVal sys_model As String, ByVal mscode1 As String)
        'プラグインが無かったら終了
        If IsNothing(Me.pluginMNT) = True Then Exit Sub
        'プラグインにプロパティ設定
        Me._monitorStatus += 2
        ' The tuning screen adds 2 to _monitorStatus before it opens; ClosedMonitor takes the same
        ' 2 away when it closes.
        pluginMNT.USE_PARA_VER = _neptune_l5adatasystem.PARA_VER
        pluginMNT.Host = Me
        pluginMNT.L5AStatus = Me._l5aStatus.Clone ' コンディション
        pluginMNT.MonitorSetting = Me._l5aProperty.MonitorSettings ' 色情報
        pluginMNT.SYS_MODEL = sys_model
        pluginMNT.MSCode1 = mscode1
        pluginMNT.FolderInfo = Me._l5aProperty.FolderInfo

        ' The plugin's DLL series is found from the model and SYS_TYPE1 of the connected unit's
        ' system data, not from the file's work data.
        pluginMNT.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_neptune_l5adatasystem.GetModel, _neptune_l5adatasystem.GetSYS_TYPE1)

        ' The address fields depend on the active protocol. Ethernet sets both the serial address
        ' and the IP address, and RS485 sets only its own address. Any other protocol leaves the
        ' plugin's earlier address values unchanged.
        If _Comm.CommCondition.Protcol = CommCondition.Protcols.Ethernet Then
            pluginMNT.SerialAddress = Me._l5aProperty.CommunicationCondition.Ethernet.SerialAddress.ToString
            pluginMNT.IPAddress = Me._l5aProperty.CommunicationCondition.Ethernet.IPAddress
        ElseIf _Comm.CommCondition.Protcol = CommCondition.Protcols.RS485 Then
            pluginMNT.SerialAddress = Me._l5aProperty.CommunicationCondition.RS485.Address.ToString
        End If

        pluginMNT.CTLMD = _neptune_l5adatasystem.CTLMD
        ' Unlike the register monitor, opening the tuning screen does not change the File and Edit
        ' menus.
        pluginMNT.Show(IL5A_MNT.MonitorType.Tuning)
    End Sub

    '<summary>レジスタモニタの表示</summary>
    Private Sub ShowRegisterMonitorForm(ByVal sender As Object, ByVal e As EventArgs, ByVal sys_model As String, ByVal mscode1 As String)
        'プラグインが無かったら終了
        If IsNothing(Me.pluginMNT) = True Then Exit Sub

        'プラグインにプロパティ設定
        Me._monitorStatus += 1
        ' The register monitor adds 1 to _monitorStatus. With a register monitor and a tuning
        ' screen open, the count is 3.
        pluginMNT.USE_PARA_VER = _neptune_l5adatasystem.PARA_VER
        pluginMNT.Host = Me
        pluginMNT.L5AStatus = Me._l5aStatus.Clone ' コンディション
        pluginMNT.MonitorSetting = Me._l5aProperty.MonitorSettings ' 色情報
        pluginMNT.SYS_MODEL = sys_model
        pluginMNT.MSCode1 = mscode1
        pluginMNT.FolderInfo = Me._l5aProperty.FolderInfo

        pluginMNT.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_neptune_l5adatasystem.GetModel, _neptune_l5adatasystem.GetSYS_TYPE1)
        pluginMNT.CTLMD = _neptune_l5adatasystem.CTLMD
        pluginMNT.Show(IL5A_MNT.MonitorType.Register)

        ' File and Edit menu items are disabled while the register monitor runs; ClosedMonitor
        ' enables them again from HasSystemdata.
        FileMenuItemEnabled(False, True)
        EditMenuItemEnabled(False, True, False)
    End Sub

    ''' <summary>
    ''' Callback when a monitor closes; the enum value is subtracted from the counter (1 register, 2
    ''' tuning). Example: count 3, register closes, 3-1=2, still above zero so the method returns
    ''' early and the menus stay disabled.
    ''' </summary>
    Private Sub ClosedMonitor(ByVal status As IL5A_Host.monitorStatus)
        Me._monitorStatus -= CInt(status)    '1:Reg 2:tun
        ' Cleanup runs only when no monitor is left. Any negative result is reset to 0 on the next
        ' line.
        If Me._monitorStatus > 0 Then Exit Sub
        Me._monitorStatus = 0

        ' Once monitoring is over, the online text data, the online parameter DLL and the online D
        ' register info and tree are released.
        Me._CommUtil.DisposeNeptuneText()

        ' The menus are enabled again only if system data is loaded.
        FileMenuItemEnabled(Me._l5aStatus.HasSystemdata, False)

        EditMenuItemEnabled(Me._l5aStatus.HasSystemdata, False, False)

        'オフライン時にパラメータDLL解放
        Me.DeleteDLLType(False)

        Me._dRegiInfoOnline = Nothing
        Me._DRegiTreeNodeOnline = Nothing
    End Sub

    ''' <summary>
    ''' Stores a clone of the status the ladder plugin reports on closing, so the host's LadderState
    ''' keeps no reference to the plugin's object.
    ''' </summary>
    Private Sub ClosedLadder(ByVal status As IL5A_LAD.LadderStatus)
        Me._l5aStatus.LadderState = status.clone
    End Sub

    ''' <summary>
    ''' Shows a modal error list owned by this window and disposes it afterwards.
    ''' </summary>
    Public Function ShowErrorListDialog(ByVal DataType As IL5A_Host.ErrListDataType, ByVal ErrorLists As IL5A_Host.ErrorList) As System.Windows.Forms.DialogResult Implements IL5A_Host.ShowErrorListDialog
        'エラーリストフォーム
        Dim Dialog As ErrorListDialog = New ErrorListDialog

        '親フォームの情報を渡す
        Dialog.ErrorLists = ErrorLists
        'ステータス情報を引き渡す
        Dialog.L5AStatus = Me._l5aStatus
        'UserFolderを取得
        Dialog.UserFileFolder = _l5aProperty.FolderInfo.UserFileFolder

        Dialog.Host = Me
        'オーナーフォームを設定
        Dialog.Owner = Me

        ' ShowDialog here takes the data type, so this is the dialog's own overload and not the
        ' standard Form one.
        Dialog.ShowDialog(DataType)

        Dialog.Dispose()

        ' Whatever button closed the dialog, the caller gets the default value of DialogResult.
        Return Nothing

    End Function

#End Region

#Region "ウィンドウ制御"

    '<summary>サブウィンドウ表示</summary>
    Public Sub AddSubWindow(ByVal WindowType As IL5A_Host.TypeSubWindow, ByVal AddForm As Form, Optional ByVal IsMonitor As Boolean = False) Implements IL5A_Host.AddSubWindow
        ' Stays Nothing if no case below assigns a form; that value is what reaches the panel.
        Dim SubFormTemp As Form = Nothing
        ' サブフォーム
        Select Case WindowType
            ' The system data (file) window is made only once. Its events are wired to this
            ' window's show handlers, and it keeps its model and DLL series from the work data at
            ' that moment.
            Case IL5A_Host.TypeSubWindow.SystemdataWindow
                ' Created and wired once. Later calls reuse the same window.
                If IsNothing(Me._subwinFileWindow) = True Then
                    Me._subwinFileWindow = New SubformFile
                    AddHandler _subwinFileWindow.ShowSystemDataForm, AddressOf ShowSystemdataForm
                    AddHandler _subwinFileWindow.ShowParameterForm, AddressOf ShowParameterForm
                    AddHandler _subwinFileWindow.ShowStepForm, AddressOf ShowPatternForm
                    AddHandler _subwinFileWindow.ShowLadderForm, AddressOf ShowLadderForm
                    AddHandler _subwinFileWindow.ShowCustomSettingForm, AddressOf ShowCustomSettingForm

                    ' ステータス情報を引き渡す
                    Me._subwinFileWindow.L5AStatus = Me._l5aStatus

                    Me._subwinFileWindow.Host = Me

                    'CPUキーのリリース前からrobo付加を可能にした対応　仕様の場合Trueにする
                    Me._subwinFileWindow.LADDER_USE = Me._L5AWorkData.SystemData.LADDER_USE

                    Dim sys_model As Integer = Me._L5AWorkData.SystemData.GetModel
                    Me._subwinFileWindow.SYS_MODEL = sys_model

                    Me._subwinFileWindow.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(sys_model, Me._L5AWorkData.SystemData.GetSYS_TYPE1)
                    ' Not an MDI child: Mono refuses a form with an MDI parent in the panel's Controls.
                    ' Set once: under Mono, TopLevel = False also hides the form.
                    Me._subwinFileWindow.TopLevel = False
                End If

                ' The cached window is handed to the panel on every call, whether it was just made
                ' or already existed.
                SubFormTemp = Me._subwinFileWindow

                ' Menu items are enabled only when no monitor is open; while monitoring,
                ' ClosedMonitor restores them later.
                Me.FileWindowToolStripMenuItem.Checked = True

                'モニタ中の場合,ラダー接続中の場合は更新しない
                If Me._monitorStatus = 0 Then
                    FileMenuItemEnabled(True, False)

                    EditMenuItemEnabled(True, False, False)
                End If

            ' The communication window is made by the caller and passed through unchanged; this
            ' method does not cache it.
            Case IL5A_Host.TypeSubWindow.CommWindow
                SubFormTemp = AddForm
            Case IL5A_Host.TypeSubWindow.RegisterWindow
                ' The register window is set up only when none exists; SubFormTemp and the menu
                ' check are set only in that branch.
                If IsNothing(Me._subwinRegsWindow) = True Then
                    Me._subwinRegsWindow = New SubformRegister
                    _subwinRegsWindow.DebugRegister = DebugRegister

                    ' IsMonitor chooses between the online D register info and tree (filled while
                    ' monitoring) and the offline ones from the file. The tree node is cloned so
                    ' that the window does not share nodes with the host's tree.
                    If IsMonitor Then
                        Me._subwinRegsWindow.SetRegisterInfo(Me._dRegiInfoOnline, CType(Me._DRegiTreeNodeOnline.Clone(), TreeNode))
                    Else
                        Me._subwinRegsWindow.SetRegisterInfo(Me._dRegiInfo, CType(Me._DRegiTreeNode.Clone(), TreeNode))
                    End If

                    ' As with the file window, it is made non-top-level so that it can sit inside
                    ' the panel.
                    Me._subwinRegsWindow.TopLevel = False

                    SubFormTemp = Me._subwinRegsWindow

                    Me.RegisterWindowToolStripMenuItem.Checked = True
                End If
        End Select

        Me.SubWindowPanel1.AddSubWindow(WindowType, SubFormTemp)
    End Sub

    '<summary>サブウィンドウ削除</summary>
    Public Function RemoveWindow(ByVal WindowType As IL5A_Host.TypeSubWindow) As Boolean Implements IL5A_Host.RemoveWindow
        ' The cached references are cleared only when the panel reports that it removed the
        ' window. Because of that, the next AddSubWindow builds a new form and wires it up again.
        Dim Ret As Boolean = Me.SubWindowPanel1.RemoveWindow(WindowType)

        If Ret = True Then
            Select Case WindowType
                Case IL5A_Host.TypeSubWindow.SystemdataWindow

                    Me._subwinFileWindow = Nothing
                    Me.FileWindowToolStripMenuItem.Checked = False

                Case IL5A_Host.TypeSubWindow.CommWindow

                    Me._subwinCommWindow = Nothing
                Case IL5A_Host.TypeSubWindow.RegisterWindow

                    Me._subwinRegsWindow = Nothing
                    Me.RegisterWindowToolStripMenuItem.Checked = False
            End Select
        End If

        Return Ret
    End Function

    '<summary>サブウィンドウ表示状態</summary>
    Public Property VisibleWindow(ByVal WindowType As IL5A_Host.TypeSubWindow) As Boolean Implements IL5A_Host.VisibleWindow
        Get
            ' Visibility is delegated to the panel's indexer, keyed by window type.
            Return Me.SubWindowPanel1(WindowType)
        End Get
        Set(ByVal value As Boolean)
            Me.SubWindowPanel1(WindowType) = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns False if any MDI child is still open afterwards, for example when a form's close was
    ''' cancelled. The system data form is closed through its OK or Cancel button instead of Close.
    ''' </summary>
    Private Function IsAllMDIChiledClosed(ByVal SystemDataFormCloseFlg As Boolean) As Boolean
        'アクティブでたどってるせいでclose前に形が変わり、エラーがでるのを対応
        'ループを使ってたどたどしいコードになってしまいました。すんません。
        If Me.MdiChildren.Length > 0 Then

            ' The children are copied into an array first, because each Close changes MdiChildren
            ' while the loop is running.
            Dim formList As Form() = Me.MdiChildren()

            '各プラグインの終了チェック
            For i As Integer = 0 To formList.Length - 1
                'SystemDataForm以外の全てのFormを閉じる
                If (Not (formList(i).Equals(Me._systemDataForm))) Then
                    formList(i).Close()
                End If
            Next

            'SystemDataForm post-process
            If Not IsNothing(Me._systemDataForm) Then
                ' OK is pressed only when system data exists and the flag does not ask to drop
                ' changes; otherwise Cancel discards the form's edits.
                If (Me._l5aStatus.HasSystemdata And Not SystemDataFormCloseFlg) Then
                    Me._systemDataForm.OK_Button.PerformClick()
                Else
                    Me._systemDataForm.Cancel_Button.PerformClick()
                End If
            End If

            ' Each form in the copied array is checked, including the system data form; one form
            ' still alive is enough to report failure.
            For i As Integer = 0 To formList.Length - 1
                If Not (formList(i).IsDisposed) Then
                    Return False
                End If
            Next

        End If

        ' The help window is closed only after every MDI child has closed, or when there were
        ' none.
        If Not IsNothing(Me._HelpWindow) Then Me._HelpWindow.Close()

        Return True
    End Function

    ''' <summary>
    ''' Returns False when closing the current data is cancelled; in that case nothing new is
    ''' created.
    ''' </summary>
    Private Function DataNew(ByVal IsWizard As Boolean) As Boolean
        Dim ret As Boolean

        'なにかしらデータがある場合、ダイアログを表示する
        ret = Me.DataClose()

        If ret = False Then Return False

        '展開するデータを新規にする
        Me._l5aStatus.OnWizard = IsWizard
        Me._L5AWorkData = New L5AData
        Dim i As Integer
        ' For a wizard, the index of the currently checked level item is saved in saveLevl first.
        ' The level is then forced to Easy, LEVL_PARAMETER becomes 1, and the setting is stored.
        If IsWizard = True Then
            'ウィザードで新規作成の場合のみ、下記処理を実施する
            For i = 0 To Me.LevelParametersToolStripMenuItem.DropDownItems.Count - 1
                Dim Levl As ToolStripMenuItem = Me.LevelParametersToolStripMenuItem.DropDownItems(i)
                If Levl.Checked Then
                    Me.saveLevl = i
                    Exit For
                End If
            Next
            Me.LevelParameterToolStripMenuItem.Checked = False
            Me.LevelEasyToolStripMenuItem.Checked = True
            Me.LevelStandardToolStripMenuItem.Checked = False
            Me.LevelProfessionalToolStripMenuItem.Checked = False
            Me._l5aProperty.LEVL_PARAMETER = 1

            SaveProperty()
        End If

        'タイトルバーを更新
        RefleshTitleBar()
        ' Every new data set, wizard or not, opens the system data form next.
        Me.ShowSystemdataForm(Me, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' CloseAllWindow closes every MDI child first. CancelModifiedCheck skips the save prompt and
    ''' makes the system data form close through Cancel.
    ''' </summary>
    Private Function DataClose(Optional ByVal CloseAllWindow As Boolean = True, Optional ByVal CancelModifiedCheck As Boolean = False) As Boolean
        If CloseAllWindow = True Then
            ' _cancelStartGuideDialog stays True while the children close and is reset once that
            ' step finishes.
            Me._cancelStartGuideDialog = True
            If Not Me.IsAllMDIChiledClosed(CancelModifiedCheck) Then
                Return False
            End If
        End If

        Me._cancelStartGuideDialog = False
        Dim SystemdataFormOpened As Boolean = False

        If Not IsNothing(Me._systemDataForm) Then SystemdataFormOpened = True
        ' The save prompt appears only when changes exist and the system data form is no longer
        ' open. Cancel, or a save that fails, stops the close and keeps the data.
        If Not CancelModifiedCheck AndAlso Me.IsModifiedL5AData() AndAlso SystemdataFormOpened = False Then
            Dim ret As MsgBoxResult = Me.NeptuneMsgBox(My.Resources.MSG_N_SAVEFILE, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
            If ret = MsgBoxResult.Cancel Then Return False
            If ret = MsgBoxResult.Yes Then
                If Me.DataSave(False, False, False) = False Then Return False
            End If
        End If

        ' Each entry in AllNeptData whose dllType is not NONE has its parameter DLL initialized
        ' again for its parameter version before the data is disposed.
        For i As Integer = 0 To Me.AllNeptData.Count - 1
            If Me.AllNeptData(i).dllType <> IL5A_Host.DLLType.NONE Then
                Call PAR_SetInitializeDLL(Me.AllNeptData(i).paraVer, Me.AllNeptData(i).dllType)
            End If
        Next

        DataDispose()

        ' The register window check state is set to -2 whenever data is closed.
        Me._registerwindow_checked = -2

        Return True

    End Function

    ''' <summary>
    ''' PC Updateボタン処理
    ''' </summary>
    ''' <param name="IsCommunication">本体転送(1) or PC更新(0)</param>
    ''' <param name="IsDataSave">データ転送(1) or PC更新(0)</param>
    Private Function UpdateData(ByVal IsCommunication As Boolean, ByVal IsDataSave As Boolean, ByRef Path As String,
                                ByVal isCompare As Boolean, ByVal isPrint As Boolean, ByVal ForceSaveByLadderFunction As Boolean) As Boolean

        ' データ転送指示時チェック処理
        If Me.GridValueCommit() Then Return False

        ' Pending edits are collected in this order: file info form, system data form, parameter
        ' DLL text, step-based DLL sync, ladder plugin. A failure from the system data form or the
        ' ladder plugin stops the update at that point.
        If IsNothing(Me._fileInfoForm) = False Then
            Me._fileInfoForm.UpdateData()
        End If

        '★ ProgressBar更新
        ProgressBar_Reflesh()

        'システムデータフォーム起動中
        If IsNothing(Me._systemDataForm) = False Then

            ' 更新に失敗した場合
            If Me._systemDataForm.UpdateData(IsCommunication, IsDataSave, Path) = False Then
                Return False
            End If
        End If

        '★ ProgressBar更新
        ProgressBar_Reflesh()

        'すべてのParameterDLLの全てのパラメータ設定文字列をコピー
        Me.SynchronizeParameterDLL()

        '★ ProgressBar更新
        ProgressBar_Reflesh()

        ' The extra step-based sync runs only for model values 6, 7, 8 and 9.
        If Me._L5AWorkData.SystemData.GetModel = 6 Or Me._L5AWorkData.SystemData.GetModel = 7 Or
           Me._L5AWorkData.SystemData.GetModel = 8 Or Me._L5AWorkData.SystemData.GetModel = 9 Then

            Me.SynchronizeParameterDLLbyStep()

            '★ ProgressBar更新
            ProgressBar_Reflesh()

        End If


        ' The ladder plugin is updated only when it is running. ladderting starts as IsDataSave.
        If Not IsNothing(Me.pluginLAD) AndAlso Me.pluginLAD.IsExecute Then
            ' ラダーダイアグラムデータを保存方式に変換してコピーする
            Dim ladderting As Boolean = IsDataSave
            ' 現在のラダーデータを比較記号に変換してコピーする
            ' ※ラダーステータスが変更・追加・削除があったよう場合、比較記号に変換してコピーする

            'PC Updateボタン対応
            If IsCommunication = False AndAlso IsDataSave = False AndAlso isCompare = False _
                AndAlso isPrint = False AndAlso String.IsNullOrEmpty(Path) Then

                ' The plain PC Update case (no transfer, save, compare or print, and an empty
                ' Path) forces ladderting to True. Compare and print keep IsDataSave and only
                ' record the check action.
                ladderting = True
            ElseIf isCompare = True Then
                Me.SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.Compare)
            ElseIf isPrint = True Then
                Me.SetProgramCheckAction(IL5A_Host.ProgramCheckForAction.Print)
            End If

            If pluginLAD.UpdateData(ladderting, ForceSaveByLadderFunction) = False Then
                Return False
            End If
        End If

        '★ ProgressBar更新
        ProgressBar_Reflesh()

        Return True
    End Function

    ''' <summary>
    ''' Returns True to cancel the caller's update; it returns the value of the first grid-editing
    ''' form's ValidationCancel property, read through reflection. When no form has an editing grid,
    ''' it finishes the loop and returns False.
    ''' </summary>
    Private Function GridValueCommit() As Boolean
        ' アクティブコントロールを取得
        For Each form As Form In MdiChildren
            Dim activeControl As Control = form.ActiveControl
            ' A grid placed in a SplitContainer reports the container as its active control, so
            ' the check looks one level down.
            If TypeOf activeControl Is SplitContainer Then
                Dim splitConainer As SplitContainer = DirectCast(activeControl, SplitContainer)
                activeControl = splitConainer.ActiveControl
            End If

            ' フォーカスさせる 
            Dim grid As DataGridView = Nothing
            If TypeOf activeControl Is DataGridViewComboBoxEditingControl Then
                grid = DirectCast(activeControl, DataGridViewComboBoxEditingControl).EditingControlDataGridView
            ElseIf TypeOf activeControl Is DataGridViewTextBoxEditingControl Then
                grid = DirectCast(activeControl, DataGridViewTextBoxEditingControl).EditingControlDataGridView
            End If

            If IsNothing(grid) = False Then
                ' On forms with one control, the selection moves to the previous column and then
                ' back, which ends the cell edit. Example: current column 3 selects column 2 and
                ' then 3. Column 0 is clamped to 0 and then selects column 1.
                If form.Controls.Count = 1 Then

                    Dim prevColIdx As Integer

                    prevColIdx = grid.CurrentCell.ColumnIndex - 1

                    If prevColIdx < 0 Then
                        prevColIdx = 0
                    End If
                    grid.Rows(grid.CurrentCell.RowIndex).Cells(prevColIdx).Selected = True

                    If (grid.CurrentCell.RowIndex < 0 Or grid.CurrentCell.RowIndex >= grid.Rows.Count) Then
                        If grid.Rows.Count = 0 Then
                            Return False
                        End If
                        grid.Rows(0).Cells(prevColIdx + 1).Selected = True
                    Else
                        grid.Rows(grid.CurrentCell.RowIndex).Cells(prevColIdx + 1).Selected = True
                    End If

                Else
                    ' On forms with several controls, focus moves to the next control instead, so
                    ' the grid leaves edit mode.
                    form.SelectNextControl(activeControl, True, True, True, True)
                End If

                grid.EndEdit()
                ' Only the first form with an editing grid is handled, because the method returns
                ' here.
                Return form.GetType.InvokeMember("ValidationCancel", BindingFlags.GetProperty, Nothing, form, Nothing)
            End If

            Dim text As TextBox = Nothing
            ' A focused TextBox also gives up focus to its next sibling so that its pending value
            ' is validated; this does not end the loop.
            If TypeOf activeControl Is TextBox Then
                text = DirectCast(activeControl, TextBox)
                Dim container As Control = text.Parent

                container.SelectNextControl(text, True, True, True, True)
            End If
        Next
    End Function

    Private Function IsModifiedL5AData() As Boolean

        '[Function]
        'L5Aデータが修正されているか確認する
        '[Argument]
        'Nothing
        '[Return]
        'Boolean
        '---------------------------------------------------------------------

        If IsNothing(Me._L5AWorkData) = True Then Return False

        '-----
        'ファイル情報
        '-----
        If Me._L5AWorkData.L5A_FileInfo.Modified = True Then Return True

        '-----
        'システムデータ
        '-----
        Dim Flag As Boolean = Me._L5AWorkData.SystemData.Modified
        ' When the system data form is open, its own check replaces the stored SystemData flag,
        ' because edits in the form are not yet in the work data.
        If IsNothing(Me._systemDataForm) = False Then
            Flag = Me._systemDataForm.IsModified()
        End If
        If Flag = True Then Return True

        '-----
        'パラメータ
        '-----
        If Me._L5AWorkData.ParameterData.Modified = True Then Return True

        '-----
        'パターン
        '-----
        If Me._L5AWorkData.StepData.Modified = True Then Return True

        'ラダーデータ
        If Me._L5AWorkData.LadderData.Modified Then

            Return True
        End If

        'DATAステップ
        If Me._L5AWorkData.StepData.Modified Then Return True

        Return False
    End Function

End Class
