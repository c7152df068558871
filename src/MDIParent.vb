' Holds the state of the main form that inherits Form and implements IL5A_Host: its menu and
' toolbar items, the six plugin interface references, working and temporary L5AData, child forms,
' communication helpers, print settings and fixed strings. Only declarations appear here, so no
' order of calls is enforced; each field starts at its type's default (Nothing, 0, False) except
' saveLevl, which starts at -1. The aliases in the next Imports line let nested IL5A_Host types
' such as L5AStatus and DRegisterInfo be written without their outer type name.
Imports System.Runtime.InteropServices
Imports L5AStatus = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5AStatus, DRegisterInfo = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterInfo, NeptuneResource = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.NeptuneResource, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region " Win32 API "

    ''' <summary>
    ''' Holds components; it has no initializer, so it is Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because every item here is declared WithEvents, any Handles clause naming one of them binds
    ''' to the object currently in the field, and assigning a new object moves those handlers to it.
    ''' </summary>
    Friend WithEvents CompareFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UserFileInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserFilePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrivateFunctionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnemonicCompiledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoPasswordCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveTrendDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyClipboadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandPaletteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LevelParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LevelParameterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LevelEasyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LevelStandardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LevelProfessionalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllUploadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadParameterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadLadderProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UplpadStepDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllDownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadParameterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadLadderProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadStepDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicationCompareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearTrendToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatDecimalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatHexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LadderProgramNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BurnoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConstantSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BodyOperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ReverseMnemonicConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Starts at 0 because Integer fields default to 0, so 0 is also the value before any selection
    ''' is stored.
    ''' </summary>
    Private _compareToolSelectPtnNo As Integer
    ''' <summary>
    ''' Starts as Nothing rather than an empty string, so code reading it before assignment must
    ''' allow for Nothing.
    ''' </summary>
    Private _destinationPARA_VER As String

    '''' <summary>Checks if window is enabled</summary>
    <DllImport("USER32", EntryPoint:="IsWindowEnabled", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function IsWindowEnabled(ByVal hWnd As Integer) As Integer
    End Function

#End Region


#Region " threading "

    ''' <summary>
    ''' The six plugin references are typed only by their interfaces, so any class implementing an
    ''' interface can be placed here; each is Nothing until set.
    ''' </summary>
    Private pluginLAD As IL5A_LAD
    Private pluginLLP As IL5A_LLP
    Private pluginMNT As IL5A_MNT
    Private pluginPAR As IL5A_PAR
    Private pluginPRO As IL5A_PRO
    Private pluginSTP As IL5A_STP


#End Region

#Region " 変数"
    '------------------------------------------------------------------------------
    Private _L5AWorkData As L5AData, _L5ATempData As L5AData
    ''' <summary>
    ''' With _l5aStatus below, this is shared form-wide state rather than per-window state.
    ''' </summary>
    Private _l5aProperty As L5AProperty
    ''' <summary>
    ''' L5AStatus resolves through the Imports alias to the type nested in IL5A_Host, not to a
    ''' top-level type.
    ''' </summary>
    Private _l5aStatus As L5AStatus

    Private _subwinFileWindow As SubformFile
    ''' <summary>
    ''' Unlike the other child-window fields, this is typed as plain Form, so only Form members are
    ''' reachable on it without a cast.
    ''' </summary>
    Private _subwinCommWindow As Form
    Private _subwinRegsWindow As SubformRegister
    Private _systemDataForm As SystemdataForm
    Private _fileInfoForm As FileInfoForm

    ''' <summary>
    ''' Communication, CommUtil and the dialog are three separate fields, so each may be Nothing
    ''' independently of the others.
    ''' </summary>
    Private _Comm As Communication
    Private _CommUtil As CommUtil
    Private _communicationDialog As CommunicationDialog

    ''' <summary>
    ''' Until set it holds Date.MinValue, so subtracting it from the current time gives a very large
    ''' span rather than a small one.
    ''' </summary>
    Private _debugKeyPressAltCtrlShiftEnabledTime As Date 'デバッグメニュー有効化にキーを押したときの時間

    '印刷に関する変数
    Private _printSelection As Integer   '1=全画面, 0=印刷対象選択
    ''' <summary>
    ''' One Boolean per pattern; the list is Nothing until created, so it has no entries to index
    ''' before that.
    ''' </summary>
    Private _selectPrintPattern As List(Of Boolean) '印刷対象パターン
    'D レジスタチェック関連データ
    Private _dRegiInfo As DRegisterInfo()                 ' Dレジスタ内部名称配列
    Private _DRegiTreeNode As TreeNode                    ' Dレジスタ登録データ
    ''' <summary>
    ''' Same types as the two fields above but kept as a separate pair, so both sets can be held at
    ''' once without one overwriting the other.
    ''' </summary>
    Private _dRegiInfoOnline As DRegisterInfo()           ' Dレジスタ内部名称配列
    Private _DRegiTreeNodeOnline As TreeNode              ' Dレジスタ登録データ

    Private _sys_model As String
    Private _mscode1 As String
    ''' <summary>
    ''' L5A_DataSystem is again the alias for the type nested in IL5A_Host.
    ''' </summary>
    Private _neptune_l5adatasystem As L5A_DataSystem
    Private _neptune_filename As String

    Private _idleTimer As Timer 'アイドル時間更新処理(5分)に使用

    Private _monitorStatus As Integer

    Private _cancelStartGuideDialog As Boolean 'StartGuideDialog中断フラグ

    ''' <summary>
    ''' Unlike the other Integer fields it starts at -1 rather than 0, so a stored 0 can be told
    ''' apart from the initial value.
    ''' </summary>
    Private saveLevl As Integer = -1

    Private _isExecuteComm As Boolean 'これからコミニュケーション処理をするという意思(trueで実行)

    ''' <summary>
    ''' Nothing until a list is created; the field type is List(Of ManageNeptune), so it can hold
    ''' several entries.
    ''' </summary>
    Private AllNeptData As List(Of ManageNeptune)

    ''' <summary>
    ''' NeptuneResource comes through the Imports alias, like L5AStatus above.
    ''' </summary>
    Private _nept As NeptuneResource

    Private _compareFlg As Boolean  'compare格納フラグ

    Private _languageList As List(Of LanguageList) 'ツール→言語→言語選択 に表示するリスト

    Private _timerStartGuideDialog As Timer 'StartGuideダイアログを呼ぶ時のwait

    ''' <summary>
    ''' A label and its placeholder text, both fixed at compile time.
    ''' </summary>
    Private Const DEBUGLABEL_PARAVER As String = "DllVer:"
    Private Const DEBUGLABEL_PARAVER_INIT As String = "none"
    ''' <summary>
    ''' These two strings have no initializer, so they start as Nothing, not as
    ''' DEBUGLABEL_PARAVER_INIT.
    ''' </summary>
    Private beforeDefParaVer As String
    Private beforeTempParaVer As String

    ''' <summary>
    ''' The element type is written with its full namespace, so it resolves to the type nested in
    ''' IL5A_PAR even though that interface is not imported by an alias.
    ''' </summary>
    Private _printGroup As List(Of jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation)
    ''' <summary>
    ''' Integer, not Boolean, despite its name, so it can hold more than two states; it starts at 0.
    ''' </summary>
    Private _registerwindow_checked As Integer

    Private _HelpWindow As HelpWindow
    Private _currentPage As Integer 'クリックされたページ
    Private _printDate As String '(印刷に使用)
    ''' <summary>
    ''' Both flags start False, the value a Boolean field takes before assignment.
    ''' </summary>
    Private PrintInitialize As Boolean
    Private PrintInitialize_FileInfo As Boolean
    Private cancelPrintFlg As Boolean 'キャンセルボタンが押された場合にTruにする
    ''' <summary>
    ''' Nothing until a dialog is created and assigned.
    ''' </summary>
    Private ppDialog As System.Windows.Forms.PrintPreviewDialog


#End Region

#Region " 定数 "

    ''' <summary>(Neptuneの場合)初期化したときのパスワード</summary>
    Private Const NEPTUNE_INITIALIZED_PASS As String = "UTAdvanced_INIT"

    ''' <summary>(Neptuneの場合)初期化したときのパスワード（他者指定ユーザID用）</summary>
    Private Const NEPTUNE_INITIALIZED_USER_PASS As String = "UTAdvanced_USER_INIT"

    ''' <summary>(Neptuneの場合)初期化したときの設定パスワード</summary>
    Private Const NEPTUNE_INITIALIZED_SET_PASS As String = "UTAdvanced_INIT_SET"

    ''' <summary>
    ''' A fourth initial string in the same family as the three documented above, kept separate from
    ''' them.
    ''' </summary>
    Private Const NEPTUNE_INITIALIZED_PATTERN As String = "UTAdvanced_PATTERN_INIT"

    ''' <summary>
    ''' Includes the leading dot, so plain concatenation is enough: "prog" &amp; ".txt" gives
    ''' "prog.txt".
    ''' </summary>
    Private Const NIMONICC_FLIEEXTENTION As String = ".txt"


#End Region

End Class
