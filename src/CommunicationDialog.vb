' Modal dialog that lets the user choose a communication route (front serial, RS-485 or Ethernet)
' and then connect, run one upload, download, delete, compare or monitor operation, and disconnect
' through the host. ShowDialog(type) stores the operation kind before the form shows, so Load and
' ButtonExec_Click can branch on it. Load marks the MDI parent as communicating and issues the
' first command; FormClosed stops the cycle and clears that mark. Connect, Exec and Disconnect
' drive the sequence. Closing while Disconnect is still enabled, with any result other than OK, is
' turned into a disconnect instead.
Option Explicit On
Imports System.IO.Ports
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBoxFront_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonRS485 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAddress As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBoud_Rate As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStop_Bit As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRS485_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonEthernet As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxHex As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonHex As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDec As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxDecimal As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConnect As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonDisconnect As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAlarm As System.Windows.Forms.GroupBox
    Friend WithEvents LabelALM_PV As System.Windows.Forms.Label
    Friend WithEvents LabelALM_AD As System.Windows.Forms.Label
    Friend WithEvents LabelALM_PA As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSerialaddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Exec click only marks execution as pending and disables the Exec button while this timer
    ''' is running.
    ''' </summary>
    Friend WithEvents TimerSequence As System.Windows.Forms.Timer
    Friend WithEvents UsePasswordCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSelectPatternNumber As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStripMonitor1 As StatusStripMonitor
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelMSG As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TextBoxIP As System.Windows.Forms.TextBox

    Public Event SetCompareToolSelectPtnNo As SetCompareToolSelectPtnNoEventHandler

    Public Event InitializePROGData As InitializePROGDataEventHandler

    ''' <summary>
    ''' 通信処理要求通知イベント
    ''' </summary>
    ''' <param name="CommRequest">通信要求内容</param>
    ''' <param name="isCancel">キャンセル要求</param>
    Public Event CommnunicationDialog_CommRequest As CommnunicationDialog_CommRequestEventHandler

    ''' <summary>
    ''' パターン情報問い合わせイベント
    ''' </summary>
    ''' <param name="targetNo">パターンNo</param>
    ''' <param name="segentry">登録セグメント数</param>
    ''' <param name="checkFlag">チェックフラグ（Trueを返却でチェック有り、Falseを返却でチェック無し）</param>
    Public Event CommunicationDialog_GetTempPatternParaInfo As CommunicationDialog_GetTempPatternParaInfoEventHandler

    ''' <summary>
    ''' Reused request record. ButtonDisconnect_Click overwrites its fields each time before raising
    ''' CommnunicationDialog_CommRequest.
    ''' </summary>
    Private CommRequest As L5A_MNG.IL5A_Host.uCommRequest

#Region "内部処理用変数"

    ''' <summary>
    ''' Declared with upper bound 3, so it holds four entries (indices 0 to 3). It is kept as a
    ''' field so values survive between updates.
    ''' </summary>
    Private _alarmstatus(3) As Integer '前回値を保持するようメンバー変数にした
    Private Property CommRecived As Boolean
    Private _commCondition As CommCondition

    ''' <summary>
    ''' Assigned in Load by casting Host. Host must therefore be an MDIParent before the dialog is
    ''' shown, or Load and FormClosed fail.
    ''' </summary>
    Private _mdi As MDIParent '第1パスの無停止トレンドグラフ読み込み中フラグを利用した通信タイマーの有効/無効制御を行うため
    ''' <summary>
    ''' Created in the constructor, so it is non-null unless a caller assigns Nothing through
    ''' L5A_DataSystem. ButtonExec_Click passes it to SystemdataCheck.
    ''' </summary>
    Private _NPTl5adatasystem As IL5A_Host.L5A_DataSystem '動作条件データ
    Private _modeusb As Integer = 0 'フレキシブル無停止トレンドグラフ注目点操作時のモード
    Private _dialogType As CommunicationDialogType
    Private _ladder_name As String = String.Empty '通信パレット（アップ・ダウン）で読み込むフォルダのパレットの名称
    Private _ladder_pass As [String] = String.Empty '通信パレット（アップ・ダウン）で読み込むフォルダのパレットのパス

    Private _file_name As String = String.Empty '選択されたプログラムのファイル名
    Private _npt_writing As Integer = 0  '非停止トレンド書込み中フラグ
    ''' <summary>
    ''' Set to True just before each programmatic Disconnect click that should end the dialog: on a
    ''' cancelled close, a failed data check, CloseWindow, or a failed parameter-version check.
    ''' </summary>
    Private _quitDialog As Boolean = False
    Private _initializedLadderpassword As Boolean = False
    Private _USE_PARA_VER As String

    ''' <summary>ローカルLD用通信条件保存（ローカルLD用ポート番号）</summary>
    Private _L5ATempData As L5AData

    ''' <summary>通信条件変更許可</summary>
    Private _IsEnabledChangeCommCondition As Boolean

    ''' <summary>LL50A標準機種セグメント数</summary>
    Private _LL50A_SEGT As Integer

    ''' <summary>ステップ情報</summary>
    Private _hxsbaseParam As IL5A_STP.BaseParameter

    ''' <summary>アップロード時のコンパイルモード取得必要かを保持するフラグ</summary>
    Private _downloadparameter_ctlmd As Integer = 0
    ''' <summary>ラダー選択インデックス保持</summary>
    Private _download_ladderselectIndex As Integer = 0
    ''' <summary>ラダーパスワード</summary>
    Private _download_ladder_pass As String = String.Empty

#End Region

    ''' <summary>通信条件変更許可</summary>
    ''' <remarks>通信条件変更一時禁止に利用</remarks>
    Public WriteOnly Property IsEnabledChangeCommCondition() As Boolean
        Set(ByVal value As Boolean)
            ' Write-only flag: callers can set it, but no getter reads it back.
            _IsEnabledChangeCommCondition = value
        End Set
    End Property

    ''' <summary>通信条件</summary>
    Public Property CommCondition() As CommCondition
        Get
            Return _commCondition
        End Get
        Set(ByVal value As CommCondition)
            _commCondition = value
        End Set
    End Property

    Public WriteOnly Property USE_PARA_VER() As String
        Set(ByVal value As String)

            _USE_PARA_VER = value

        End Set
    End Property

#Region "通信対象"

    ''' <summary>
    ''' Getter Setter
    ''' </summary>
    Public Property Host() As IL5A_Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Private _host As IL5A_Host

#End Region

    Public Property SYS_MODEL() As String
        Get
            Return _sys_model
        End Get
        Set(ByVal Value As String)
            _sys_model = Value
        End Set
    End Property

    Private _sys_model As [String]

    Public Property MSCode1() As String
        Get
            Return _mscode1
        End Get
        Set(ByVal Value As String)
            _mscode1 = Value
        End Set
    End Property

    Private _mscode1 As [String]

    ''' <summary>
    ''' Getter Setter
    ''' </summary>
    Public Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem
        Get
            Return _NPTl5adatasystem
        End Get
        Set(ByVal Value As IL5A_Host.L5A_DataSystem)
            _NPTl5adatasystem = Value

        End Set
    End Property


    ''' <summary>
    ''' 通信パレットダウンロード用ファイルパス
    ''' </summary>
    Public Property FileName() As [String]
        Get
            Return _file_name
        End Get
        Set(ByVal Value As [String])
            _file_name = Value
        End Set
    End Property

    ''' <summary>
    ''' L5A状態データ
    ''' </summary>
    Public WriteOnly Property L5AStatus() As IL5A_Host.L5AStatus
        Set(ByVal value As IL5A_Host.L5AStatus)
            _L5AStatus = value
        End Set
    End Property
    ''' <summary>
    ''' A class-level Dim is private. It is filled only through the write-only L5AStatus property.
    ''' </summary>
    Dim _L5AStatus As L5A_MNG.IL5A_Host.L5AStatus


    ''' <summary>一時データ Getter Setter</summary>
    ''' <returns>一時データ</returns>
    Public Property L5A_TempData() As L5AData
        Get
            Return _L5ATempData
        End Get
        Set(ByVal value As L5AData)
            _L5ATempData = value
        End Set
    End Property

    ''' <summary>通信ダイアログを起動区分</summary>
    ''' <returns>起動区分</returns>
    Public ReadOnly Property CommunicationDialogTypes() As CommunicationDialogType
        Get
            Return _dialogType
        End Get
    End Property


    ''' <summary>LL50A標準機種セグメント数</summary>
    ''' <returns>LL50A標準機種セグメント数</returns>
    Public Property LL50A_SEGT() As Integer
        Get
            Return _LL50A_SEGT
        End Get
        Set(ByVal value As Integer)
            _LL50A_SEGT = value
        End Set
    End Property

    ''' <summary>
    ''' ステップ情報
    ''' </summary>
    Public Property BaseParam() As IL5A_STP.BaseParameter
        Get
            Return _hxsbaseParam
        End Get
        Set(ByVal value As IL5A_STP.BaseParameter)
            _hxsbaseParam = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first so that the controls exist. A fresh data system is then
    ''' created for the limit check in ButtonExec_Click.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _NPTl5adatasystem = New IL5A_Host.L5A_DataSystem()
    End Sub

    ''' <summary>
    ''' Must be used instead of the plain ShowDialog, because it records the operation kind that
    ''' Load and Exec read.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal CommunicationDialogType As CommunicationDialogType) As DialogResult
        _dialogType = CommunicationDialogType
        Dim execText As String = GetExecbuttonResource(_dialogType)
        ' If GetExecbuttonResource returns Nothing or "" for this type, the form is never shown
        ' and Abort is returned. The stored type is still updated.
        If Not String.IsNullOrEmpty(execText) Then
            ButtonExec.Text = execText
        Else
            Return DialogResult.Abort
        End If
        ' Calls the inherited parameterless ShowDialog. This is what raises Load.
        Dim result As DialogResult = ShowDialog()
        Return result
    End Function

    Private Sub CommunicationDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If Host is Nothing, _mdi becomes Nothing and the next line throws. A Host of another
        ' type makes CType throw InvalidCastException.
        _mdi = CType(Host, MDIParent)
        ' Paired with the reset in FormClosed. The flag stays True for as long as the dialog is
        ' open.
        _mdi.IsExecuteComm = True
        SetParameter()
        InitializeControl()
        InitListView(IL5A_Host.DLLType.NONE)
        InitProgressBar()
        ' Comparison binds tighter than Or, so this reads Visible = (type is Download_Ladder) Or
        ' (type is Download_All). Every other type hides the checkbox.
        UsePasswordCheckBox.Visible = _dialogType = CommunicationDialogType.Download_Ladder Or _dialogType = CommunicationDialogType.Download_All
        ' AndAlso keeps the null checks ahead of the LADDER_USE read. For example, Download_All
        ' with LADDER_USE = 0 hides the checkbox again, while a missing SystemData leaves it
        ' visible.
        If _dialogType = CommunicationDialogType.Download_All AndAlso Not IsNothing(_L5ATempData) AndAlso Not IsNothing(_L5ATempData.SystemData) AndAlso _L5ATempData.SystemData.LADDER_USE = 0 Then
            UsePasswordCheckBox.Visible = False
        End If
        StatusStripMonitor1.VisibleCommunicationInterval = False
        DispCommCondition()
        CreateCommList()
        ' Both exec-type entries are given an empty address and DLLType.NONE. The cycle is then
        ' stopped before the first request, so only _CommExecType(1) is issued at load.
        Host.SetCommunicationAddress(_CommExecType(1), False, "", IL5A_Host.DLLType.NONE, Nothing)
        Host.SetCommunicationAddress(_CommExecType(2), False, "", IL5A_Host.DLLType.NONE, Nothing)
        StopCommCycle()
        RequestCommand(_CommExecType(1))
    End Sub

    Private Sub CommunicationDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close except one with DialogResult.OK, while Disconnect is still enabled, is
        ' cancelled. It becomes a disconnect with _quitDialog set, and SetCommCondition is skipped
        ' on that attempt.
        If ButtonDisconnect.Enabled And Not (Me.DialogResult = DialogResult.OK) Then
            _quitDialog = True
            ButtonDisconnect.PerformClick()
            e.Cancel = True
            Exit Sub
        End If
        ' Reached only when the close goes ahead, so the communication conditions are stored just
        ' once per actual close.
        SetCommCondition()
    End Sub

    Private Sub CommunicationDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close path, undoing the IsExecuteComm flag set in Load.
        StopCommCycle()
        _mdi.IsExecuteComm = False
    End Sub

    Private Sub ButtonExec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        Dim checkType As IL5A_Host.L5A_DataSystem.SystemdataCheckType
        Dim progressStyle As ProgressBarStyle
        ' Starts as ContinueProcessing, so Case Else types skip the operation checks, go on to the
        ' version check and never show the progress bar.
        Dim result As ExecResult = ExecResult.ContinueProcessing
        Dim showProgress As Boolean = True
        progressStyle = ProgressBarStyle.Blocks
        checkType = GetSystemdataCheckType()
        ' AndAlso means LimitCheckMessage is called only when SystemdataCheck fails. The dialog is
        ' abandoned only if that message also returns False.
        If Not _L5ATempData.SystemData.SystemdataCheck(_NPTl5adatasystem, checkType) AndAlso Not LimitCheckMessage() Then
            _quitDialog = True
            ButtonDisconnect.PerformClick()
            Exit Sub
        End If
        Select Case _dialogType
            ' Download and delete operations share Check_Download.
            Case CommunicationDialogType.Download_All, CommunicationDialogType.Download_Parameter, CommunicationDialogType.Download_Ladder, CommunicationDialogType.Download_Pattern, CommunicationDialogType.Download_Pattern_One, CommunicationDialogType.Delete_Pattern, CommunicationDialogType.Delete_Pattern_One
                result = Check_Download()
            Case CommunicationDialogType.Upload_All, CommunicationDialogType.Upload_Parameter, CommunicationDialogType.Upload_Ladder, CommunicationDialogType.Upload_Pattern, CommunicationDialogType.Upload_Pattern_One, CommunicationDialogType.Monitor_Ladder, CommunicationDialogType.Compare_Parameter, CommunicationDialogType.Compare_Ladder, CommunicationDialogType.Compare_LadderConst, CommunicationDialogType.Compare_Pattern
                result = Check_Upload()
            ' These three also go through Check_Download, but switch the bar to Marquee, which
            ' shows no percentage.
            Case CommunicationDialogType.Download_UserDefault, CommunicationDialogType.Download_INIT_FACTORY, CommunicationDialogType.Download_INIT_USERDEF
                result = Check_Download()
                progressStyle = ProgressBarStyle.Marquee
            Case Else
                showProgress = False
        End Select
        ' Continue-communication aborts keep the link as it is. Stop-communication also calls
        ' StopCommCycle. CloseWindow disconnects and ends the dialog.
        If result = ExecResult.AbortProcess_ContinueCommunication Then
            Exit Sub
        End If
        If result = ExecResult.AbortProcess_StopCommunication Then
            StopCommCycle()
            Exit Sub
        End If
        If result = ExecResult.CloseWindow Then
            _quitDialog = True
            ButtonDisconnect.PerformClick()
            Exit Sub
        End If
        ' Checked only after the operation check has allowed processing to continue. A failure
        ' ends the dialog through Disconnect, like CloseWindow.
        If Not Check_ParameterVersion() Then
            _quitDialog = True
            ButtonDisconnect.PerformClick()
            Exit Sub
        End If
        ' The style is applied even when the timer is stopped, but the bar is made visible only
        ' inside the timer branch.
        ToolStripProgressBar1.Style = progressStyle
        If TimerSequence.Enabled Then
            _execButtonStatus = True
            Enabled_ExecButton(False)
            If showProgress Then
                ToolStripProgressBar1.Visible = True
            End If
        End If
    End Sub

    Private Sub ButtonConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConnect.Click
        ' Clears the disconnect and pending-exec flags left by an earlier session before a new
        ' connection starts.
        _Disconnect = False
        _execButtonStatus = False
        SetCommCondition()
        ClearListView()
        ' Reconnect restarts _CommExecType(2) from Index 0, while Load issues _CommExecType(1).
        _CommExecType(2).Index = 0
        RequestCommand(_CommExecType(2))
    End Sub

    Private Sub ButtonDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDisconnect.Click
        ' The wait cursor is not restored in this method.
        Me.Cursor = Cursors.WaitCursor
        _Disconnect = True
        ' SourceId 0 with SourceId_Kbn -1 and an empty Address form the DISCONNECT request. It is
        ' given a 1000 timeout.
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = -1
        CommRequest.Address = ""
        CommRequest.FuncCode = IL5A_Host.CommFuncCode.DISCONNECT
        CommRequest.TimeOutVal = 1000
        Dim isCancel As Boolean = False
        RaiseEvent CommnunicationDialog_CommRequest(CommRequest, isCancel)
        ' Disconnect and Exec are disabled after the event is raised. While disabled, Disconnect
        ' is skipped by the FormClosing guard, so the next close proceeds normally.
        ButtonDisconnect.Enabled = False
        Enabled_ExecButton(False)
    End Sub

    Private Sub RadioButton_Protocol_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonFront.CheckedChanged, RadioButtonRS485.CheckedChanged, RadioButtonEthernet.CheckedChanged
        Dim targetGroup As GroupBox
        Dim protocolButton As RadioButton = CType(sender, RadioButton)
        ' Each protocol radio button's Tag must hold its GroupBox, otherwise CType throws. The
        ' handler ignores whether the sender is checked or unchecked.
        targetGroup = CType(protocolButton.Tag, GroupBox)
        ' All three groups are disabled first, so only the sender's group is left enabled.
        GroupBoxFront.Enabled = False
        GroupBoxRS485.Enabled = False
        GroupBoxEthernet.Enabled = False
        targetGroup.Enabled = True
    End Sub

    Private Sub RadioButton_Protcol_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonFront.EnabledChanged, RadioButtonRS485.EnabledChanged, RadioButtonEthernet.EnabledChanged
        Dim targetGroup As GroupBox
        Dim protocolButton As RadioButton = CType(sender, RadioButton)
        targetGroup = CType(protocolButton.Tag, GroupBox)
        ' A group stays enabled only while its radio button is both enabled and checked. Disabling
        ' the button always disables its group.
        If protocolButton.Enabled And protocolButton.Checked Then
            targetGroup.Enabled = True
        Else
            targetGroup.Enabled = False
        End If
    End Sub

End Class
