' Handles the main MDI window's form events, file-menu commands, drag-and-drop, progress bar and
' printing, sending the actual data work to routines such as DataOpen, DataSave, DataClose and
' UpdateData. The constructor loads _l5aProperty and creates the plugins. Load resets the status
' and menus and keeps the menu and tool strips disabled. Shown enables them and opens a
' command-line file or the start guide. Every open path (drop, menu, command line) checks
' IsWindowEnabled or falls back to ShowStartGuideDialog when DataOpen fails. Printing uses a bit
' mask in _printSelection: PrintPage works through file info, parameters, steps and ladder across
' successive PrintPage events.
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports jp.co.welbetor.ls.ms.ld
Imports jp.co.welbetor.ls.ms.ms
Imports System.Threading
Imports System.IO

Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports TypeSubWindow = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TypeSubWindow, L5AStatus = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5AStatus, FolderInfo = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.FolderInfo

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

    ' データオープン用OpenFileDialogのフィルタインデックス設定用
    Dim _filedialog_filterIndex As Integer = 1

    ' 通信Dレジスタエラー出力
    Private Sub debug_errorDRegister_LogOutput(ByVal sERR As String)
        ' CommunicationDRegisterCheck picks the output: 0 does nothing, 1 writes a log file, 2
        ' shows a message box, and any other value also does nothing.
        If _l5aProperty.CommunicationDRegisterCheck = 0 Then
            Exit Sub
        End If
        ' An empty or null message is never written or shown, so callers may pass the result of a
        ' check that found no error.
        If String.IsNullOrEmpty(sERR) Then
            Exit Sub
        End If

        ' ログファイルへ出力
        If _l5aProperty.CommunicationDRegisterCheck = 1 Then
            Try
                Dim logFolderInfo As New FolderInfo()
                Dim logFilePath As String = Path.Combine(logFolderInfo.LOGFolder, "comm_register.txt")
                ' The append flag is False, so each call overwrites comm_register.txt and the file
                ' holds only the latest message. Write errors are swallowed so that logging can
                ' never interrupt communication.
                My.Computer.FileSystem.WriteAllText(logFilePath, sERR, False, System.Text.Encoding.UTF8)
            Catch ex As Exception
            End Try
        End If

        ' メッセージボックスで表示
        If _l5aProperty.CommunicationDRegisterCheck = 2 Then
            MsgBox(sERR, MsgBoxStyle.Exclamation, "error dregister")
        End If
    End Sub

#Region "プログレスバー制御用"

    ''' <summary>
    ''' Call this before a run of ProgressBar_Reflesh calls and close it with ProgressBar_End. With
    ''' Maximum 10 and the default IncStep of 1, ten Reflesh calls fill the bar.
    ''' </summary>
    Private Sub ProgressBar_Start(ByVal Maximum As Integer, ByVal Mode As ProgressMode, ByVal Path As String, _
                                  Optional ByVal IncStep As Integer = 1)
        ' プログレスバーを開始する
        ToolStripProgressBar.Maximum = Maximum
        ToolStripProgressBar.Step = IncStep
        ToolStripProgressBar.Value = 0
        ToolStripProgressBar.Visible = True

        ' Only FileOpen and FileSave set the label text; any other mode leaves the previous label
        ' text in place.
        Select Case Mode
            Case ProgressMode.FileOpen
                ToolStripStatusLabel.Text = My.Resources.STATUS_OPENING + Path
            Case ProgressMode.FileSave
                ToolStripStatusLabel.Text = My.Resources.STATUS_SAVING + Path
        End Select
        ToolStripStatusLabel.Visible = True
        ' Refresh repaints the strip immediately, so the bar and label show even if the caller
        ' keeps the UI thread busy.
        Me.StatusStrip.Refresh()
    End Sub
    ''' <summary>
    ''' Does nothing while the bar is hidden, so stray calls before ProgressBar_Start or after
    ''' ProgressBar_End do not move it.
    ''' </summary>
    Private Sub ProgressBar_Reflesh()
        ' プログレスバーを１ステップ進める
        If Me.ToolStripProgressBar.Visible = False Then
            Exit Sub
        End If
        Me.ToolStripProgressBar.PerformStep()
    End Sub
    ''' <summary>
    ''' Hides the bar and clears the label rather than filling it; MDIParent_Load also calls this to
    ''' start in the hidden state.
    ''' </summary>
    Private Sub ProgressBar_End()
        ' プログレスバーの処理を完了する（１００％にする）
        Me.ToolStripProgressBar.Visible = False
        Me.ToolStripStatusLabel.Text = ""
        Me.ToolStripStatusLabel.Visible = False
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()

        ' Puts the main tool strip at the top panel origin, so MDI children can later merge their
        ' strips into it in MdiChildActivate.
        ToolStripPanelTop.Join(ToolStrip, 0, 0)
        SubWindowPanel1.Visible = False

        AddHandler Application.Idle, AddressOf Application_Idle
        AddHandler My.Application.StartupNextInstance, AddressOf MyApplication_StartupNextInstance
        AddHandler My.Application.UnhandledException, AddressOf Application_UnhandledException

        ' KeyPreview lets the form's KeyDown handler see key presses before the focused child
        ' control does, which MDIParent_KeyDown depends on.
        KeyPreview = True
        Me.AllowDrop = True

        ' アイドル用タイマー開始
        _idleTimer = New System.Windows.Forms.Timer()
        ' A 100 ms WinForms timer raises IdleTimerTick on the UI thread, alongside the
        ' Application.Idle handler registered above.
        AddHandler _idleTimer.Tick, AddressOf IdleTimerTick
        _idleTimer.Interval = 100
        _idleTimer.Start()

        ' Properties must be loaded before the plugins are created and before Load and Shown read
        ' values such as LEVL_PARAMETER and EnabledUT35J.
        _l5aProperty = New L5AProperty()
        _l5aProperty.Load()

        AllNeptData = New List(Of ManageNeptune)

        ' If plugin creation fails, the user sees a critical message and End stops the process at
        ' once, before the form is ever shown.
        If Not CreatePluginIncetance() Then
            NeptuneMsgBox(My.Resources.MSG_N_ERR_INCETANCE, MsgBoxStyle.Critical)
            End
        End If
    End Sub

#Region "メニュー処理"

#Region "Form Events"

    Private Sub MDIParent_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        ' Only the first dropped file is considered; any other files in the same drop are ignored.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())

            If EqualsLL50AFileExtention(files(0)) = True Then
                ' KeepOut状態ならOpenしない
                If Not IsWindowEnabled() Then
                    Exit Sub
                End If
                ' A failed open, such as a read error or a cancelled prompt, returns the user to
                ' the start guide instead of an empty main window.
                If Not DataOpen(files(0), CompareType.none) Then
                    ShowStartGuideDialog()
                End If
            End If
        End If
    End Sub

    Private Sub MDIParent_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        ' ファイルがドラッグされた場合に、コピーのカーソルにする
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())

            ' Unless the first file has a matching extension and the window is enabled, Effect
            ' stays None. WinForms then shows a no-drop cursor and does not raise DragDrop.
            If EqualsLL50AFileExtention(files(0)) = True AndAlso IsWindowEnabled() Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub MDIParent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'データクローズ実行
        If DataClose(True, False) = False Then
            e.Cancel = True
            Exit Sub
        End If
        e.Cancel = False

        ' ヘルプ画面クローズ
        If _HelpWindow IsNot Nothing Then
            _HelpWindow.Close()
        End If

    End Sub

    Private Sub MDIParent_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Stores a deadline instead of a flag: a press at time t stays valid until t + 300 ms, for
        ' code that checks _debugKeyPressAltCtrlShiftEnabledTime against Now.
        If e.Alt = True And e.Control = True And e.Shift = True Then
            ' 300ミリ秒の間、Alt+Ctrl+Shift押下を有効とする
            _debugKeyPressAltCtrlShiftEnabledTime = Now.AddMilliseconds(300)
        End If
    End Sub

    Private Sub MDIParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ステータスクリア
        _l5aStatus = New L5AStatus

        ' MDI Window Enabled
        FileWindowToolStripMenuItem.CheckOnClick = True
        ' With CheckOnClick, each click toggles the item's Checked state before its Click handler
        ' runs.
        RegisterWindowToolStripMenuItem.CheckOnClick = True
        PrivateFunctionToolStripMenuItem.CheckOnClick = True
        NoPasswordCheckToolStripMenuItem.CheckOnClick = True

        ' for developper
        InputModeToolStripMenuItem.CheckOnClick = True

        Me.DebugMenu.Visible = False

        'ProgressBar初期化
        ProgressBar_End()

        CreateCommInstance()

        ' for developper
        Me.LevelParameterToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = LevelProperty.Level0)
        Me.LevelEasyToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = LevelProperty.Level1)
        Me.LevelStandardToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = LevelProperty.Level2)
        Me.LevelProfessionalToolStripMenuItem.Checked = (_l5aProperty.LEVL_PARAMETER = LevelProperty.Level3)

        ' 画面配置アップロード、ダウンロード
        Me.UplpadStepDataToolStripMenuItem.Enabled = False
        Me.DownloadStepDataToolStripMenuItem.Enabled = False
        ' メニューからステップ同時No使用の切り替えを削除
        Me.UplpadStepDataToolStripMenuItem.Visible = False
        Me.DownloadStepDataToolStripMenuItem.Visible = False

        ' initDebugParaVer
        Call initDebugParaVer(True)
        ' initDebugParaVer is called with True and then with False, in that order.
        Call initDebugParaVer(False)

        'メニュー、ツールバーはShown時に制御を行う
        Me.MenuStrip.Enabled = False
        Me.ToolStrip.Enabled = False

        '言語リストを取得する
        _languageList = getLanguageList()
        ' The language list must be read first, because setL5ALAD_LanguageProperty runs after
        ' getLanguageList and can use _languageList.
        setL5ALAD_LanguageProperty()

        ' 画面自己最前面
        Me.Activate()
    End Sub

    Private Sub MDIParent_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        ' Keeps the file window's selected node in step with the active child's caption; it
        ' becomes an empty string when no child is active.
        If Not IsNothing(_subwinFileWindow) Then
            Dim SelNodeText As String = String.Empty
            If Not IsNothing(ActiveMdiChild) Then
                SelNodeText = ActiveMdiChild.Text
            End If

            _subwinFileWindow.SelectedNodeText = SelNodeText
        End If

        ' The previous child's tool strip items are removed before the new child's are merged,
        ' so items do not pile up when switching windows. Mono throws when nothing is merged yet.
        Try
            ToolStripManager.RevertMerge(Me.ToolStrip)
        Catch ex As ArgumentNullException
        End Try

        If IsNothing(ActiveMdiChild) Then
            ' チェックステータス初期化
            _registerwindow_checked = -2
            Exit Sub
        End If

        Dim ctrl As Control
        ' Only direct child controls are scanned, so a ToolStrip nested inside a panel of the
        ' child is not merged.
        For Each ctrl In ActiveMdiChild.Controls
            If TypeOf ctrl Is ToolStrip Then
                ' ToolStripをマージする
                ' Object.Mergeの第2パラメータに本体のToolStripを指定することが要件
                ToolStripManager.Merge(TryCast(ctrl, ToolStrip), Me.ToolStrip)
            End If
        Next

        ' 登録窓アクティブの場合、登録窓の表示値を前面化対応した後の
        ' 表示値をセットする
        If Not UseRegisterWindow() Then
            Me.VisibleWindow(TypeSubWindow.Register) = False
            Me.RegisterWindowToolStripMenuItem.Enabled = False
            Me.RegisterWindowToolStripMenuItem.Checked = False
        Else
            Dim isVisibleRegisterWindowLastly As Boolean = True

            ' Any stored value above -2 is turned into a Boolean (nonzero is True) and written
            ' back with CInt. A stored 1 becomes True and is saved as -1; a stored 0 stays 0. Both
            ' stay above -2, so they are still remembered next time.
            If Me._registerwindow_checked > -2 Then
                isVisibleRegisterWindowLastly = Me._registerwindow_checked
                Me._registerwindow_checked = CInt(isVisibleRegisterWindowLastly)

            End If

            Me.VisibleWindow(TypeSubWindow.Register) = isVisibleRegisterWindowLastly
            RegisterWindowToolStripMenuItem.Enabled = True
            RegisterWindowToolStripMenuItem.Checked = isVisibleRegisterWindowLastly

        End If
    End Sub

    Private Sub MDIParent_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' ステータスバーの文字表示がおかしくなる対応 
        My.Application.DoEvents()
    End Sub

    '起動後に実行される処理
    Private Sub MDIParent_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim OpenFileName As String = String.Empty

        ' checkCommandLineArgument fills OpenFileName by reference from the command-line arguments
        ' and EnabledUT35J; it stays empty when no file is given.
        checkCommandLineArgument(My.Application.CommandLineArgs, OpenFileName, _l5aProperty.EnabledUT35J)

        'Load で Systemを読み込み
        ' その後Formが表示された後にメニュー、ツールバーを操作可能にする
        Me.MenuStrip.Enabled = True
        Me.ToolStrip.Enabled = True

        '2014/05/09 インストーラー起動時にコントロールメモリが無い状態でメニュー、ツールバーが押せるため処理を行う
        Me.FileMenuItemEnabled(False, False)
        Me.EditMenuItemEnabled(False, False, False)

        ' KeepOut状態ならスタートガイドも表示しない
        If Not IsWindowEnabled() Then
            Exit Sub
        End If

        ' With no file on the command line the start guide is shown. If the named file fails to
        ' open, the start guide is shown as well.
        If String.IsNullOrEmpty(OpenFileName) Then
            ' 対応オフラインスタート画面表示
            ShowStartGuideDialog()
        Else
            ' ファイル読み込み
            If Not DataOpen(OpenFileName, CompareType.none) Then
                ShowStartGuideDialog()
            End If
        End If
    End Sub

#End Region

#Region "File Menu Events"
    Private Sub FileMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenu.DropDownOpening
        ' データ未入力時は、閉じる、印刷プレビュー、印刷を不許可にする
        Dim hasSystemData As Boolean = _l5aStatus.HasSystemdata

        ' if online mode, make disable
        If _monitorStatus > 0 Then
            hasSystemData = False
        End If

        ' 閉じる、印刷プレビュー、印刷
        Me.FileMenuItemEnabled(hasSystemData, _monitorStatus > 0)
    End Sub

    '新規
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        NewToolStripMenuItem.Click, _
        NewToolStripButton.Click, _
        NewWizardToolStripMenuItem.Click
        ' A single handler serves three sources; only the wizard menu item turns on wizard mode.
        Dim isWizard As Boolean = sender.Equals(NewWizardToolStripMenuItem)

        If Not DataNew(isWizard) Then
            Exit Sub
        End If
    End Sub
    '開く
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        OpenToolStripMenuItem.Click, _
        OpenToolStripButton.Click
        ' Passing Nothing as the path leaves DataOpen to ask for the file; a failure or
        ' cancellation returns to the start guide.
        If Not DataOpen(Nothing, CompareType.none) Then
            ShowStartGuideDialog()
        End If
    End Sub
    '上書き保存
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        SaveToolStripMenuItem.Click, _
        SaveToolStripButton.Click
        ' Save and Save As share DataSave; only the first argument differs, True for Save As.
        Call DataSave(False, False, False)
    End Sub
    '名前を付けて保存
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Call DataSave(True, False, False)
    End Sub
    '計画登録結果比較
    Private Sub CompareFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareFilesToolStripMenuItem.Click
        ' パラメータ表示データ反映
        If Me.UpdateData(False, False, String.Empty, True, False, False) = False Then
            Exit Sub
        End If

        Dim comDlg As New CompareDialog()
        comDlg.L5A_DataSystem = _L5AWorkData.SystemData
        comDlg.Host = Me

        If System.Windows.Forms.DialogResult.OK = comDlg.ShowDialog Then
            Dim ct As CompareType

            ' The checks run in order, so if several radio buttons were checked the last one wins.
            ' If none is checked, ct keeps the enumeration's default value.
            If comDlg.RadioButton1.Checked = True Then
                ct = CompareType.Parameter
            End If
            If comDlg.RadioButton2.Checked = True Then
                ct = CompareType.Pattern_File
            End If
            If comDlg.RadioButton3.Checked = True Then
                ct = CompareType.Ladder_File
            End If
            If comDlg.RadioButton4.Checked = True Then
                ct = CompareType.LadderConst_File
            End If

            ' メインウィンドウオープン処理
            If DataOpen(String.Empty, ct) = False Then
                Exit Sub
            End If

            ' 比較処理実行
            DataCompare(ct)

        End If
    End Sub
    'ユーザーファイルパスワード登録
    Private Sub UserFilePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserFilePasswordToolStripMenuItem.Click
        Dim userFileName As String = String.Empty

        ' OpenFileDialog returns the chosen path by reference in userFileName; a cancelled dialog
        ' ends the command here.
        If Not OpenFileDialog(userFileName, "", CompareType.none) Then
            Exit Sub
        End If
        ' データファイル読み込み
        If FileRead(userFileName) = False Then
            Exit Sub
        End If

        ' パスワード設定 call
        PasswordSet(userFileName)

        ' 一時データクリア
        _L5ATempData = Nothing

    End Sub
    ' ユーザーファイル情報
    Private Sub UserFileInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserFileInformationToolStripMenuItem.Click
        ShowFileInfoForm()

    End Sub
    '閉じる
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' The start guide appears only when the close really happened; a cancelled close leaves
        ' the current data on screen.
        If DataClose(True, False) Then
            ShowStartGuideDialog()
        End If
    End Sub
    '印刷プレビュー
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PrintToolStripMenuItem.Click, PrintToolStripButton.Click

        Dim PrintDialogResults As PrintSelectionDialog.PrintDialogResults = PrintSelectionDialog.PrintDialogResults.Cancel

        ' Only monitor status 2 hands printing to the monitor plugin. Other values, including
        ' other nonzero ones, go through the local print path below.
        If _monitorStatus = 2 Then
            ' online mode の場合、データアップロード後印刷機能へ push
            pluginMNT.ToolbarPrintAction()
        Else
            ' データがなければExit
            If _l5aStatus.HasSystemdata = False Then
                Exit Sub
            End If

            ' データ整合チェック
            If Me.UpdateData(False, False, String.Empty, False, True, False) = False Then
                Exit Sub
            End If

            ' ダイアログは表示が必要な場合のみ行なう
            PrintDialogResults = ShowDialogPrintSelectionForm()
            If PrintDialogResults = PrintSelectionDialog.PrintDialogResults.Cancel Then
                Exit Sub
            End If

            printStart(PrintDialogResults)
        End If
    End Sub



    ' print sart
    Private Sub printStart(ByVal PrintDialogResults As PrintSelectionDialog.PrintDialogResults)
        ' And does not short-circuit, so both IsNothing checks always run. The ladder print unit
        ' is copied only when both the plugin and the properties exist.
        If Not IsNothing(pluginLAD) And Not IsNothing(_l5aProperty) Then
            pluginLAD.PrintLadderType = _l5aProperty.PrintLadderUnit
        End If
        'プレビューを表示する
        Try
            Dim pdDocument As PrintDocument = Nothing
            'プリンタの設定
            GetPrintSettings(pdDocument)

            If PrintDialogResults = PrintSelectionDialog.PrintDialogResults.Preview Then
                cancelPrintFlg = False
                ' ppDialog is kept in a field so that pdBiginPrint, pdEndPrint and ppFormClosing
                ' can reach the open preview while pages are being rendered.
                ppDialog = New PrintPreviewDialog
                AddHandler ppDialog.FormClosing, AddressOf ppFormClosing

                ppDialog.StartPosition = FormStartPosition.CenterScreen
                ppDialog.Document = pdDocument
                ppDialog.ShowDialog()
                ppDialog.Dispose()
                ppDialog = Nothing
            End If

            '印刷
            If PrintDialogResults = PrintSelectionDialog.PrintDialogResults.Print Then
                Dim prtDialog As New PrintDialog
                prtDialog.Document = pdDocument
                ' Pages are printed only if the printer dialog returns OK; otherwise the document
                ' is discarded unprinted.
                If prtDialog.ShowDialog = DialogResult.OK Then
                    pdDocument.Print()
                End If
            End If

        Catch ex As Exception
            ' Any exception while setting up, previewing or printing is shown to the user instead
            ' of reaching the global handler.
            MessageBox.Show(ex.Message, My.Resources.MSGBOX_TITLE_C, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        '印刷に使用する項目をクリア
        _printGroup = Nothing
    End Sub

    Private Sub ppFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Closing the preview only raises a flag; QueryPageSettings checks it before the next page
        ' and cancels the rest of the rendering.
        cancelPrintFlg = True
    End Sub

    'プリンタの設定
    Private Sub GetPrintSettings(ByRef pd As PrintDocument)

        'PrintDocumentオブジェクトを作成
        pd = New PrintDocument()
        'イベントハンドラの追加
        AddHandler pd.QueryPageSettings, AddressOf QueryPageSettings
        AddHandler pd.PrintPage, AddressOf PrintPage
        AddHandler pd.EndPrint, AddressOf pdEndPrint
        AddHandler pd.BeginPrint, AddressOf pdBiginPrint
        'PrintDocumentにデフォルトのマージンを設定する
        pd.DefaultPageSettings.Margins = New Printing.Margins(10, 0, 0, 40)
        ' 印刷日時の設定
        Dim PrtDate As Date = Now
        ' The time is captured once per document, so every page of one job shows the same print
        ' date.
        _printDate = Format(PrtDate, "yyyy/MM/dd  HH:mm")
        ' 現在のページ番号の初期化（page = 1として印刷される為"0"を設定）
        _currentPage = 0
        cancelPrintFlg = False

    End Sub

    Private Sub Print_Init()
        ' PrintPage resets its static section counter while PrintInitialize is True. Clearing it
        ' here stops later pages of the same job from starting over.
        PrintInitialize = False
        'すべてのファイル情報を印刷するかどうか
        Call Print_Init_FileInfo()

        'パラメータに関する情報を印刷するかどうか
        pluginPAR.Print_Init()

        'ラダーに関する情報を印刷するかどうか
        pluginLAD.Print_Init()

        ''ステップに関する情報を印刷するかどうか
        pluginSTP.Print_Init()
    End Sub

    ''' <summary>
    ''' While pages render, the first item of every tool strip on the preview dialog is disabled;
    ''' pdEndPrint enables it again.
    ''' </summary>
    Private Sub pdBiginPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        'キャンセルだけは押せるようにする
        If ppDialog IsNot Nothing Then
            For Each c As Control In ppDialog.Controls
                If TypeOf c Is ToolStrip Then
                    Dim ts As ToolStrip = TryCast(c, ToolStrip)
                    If ts IsNot Nothing Then
                        ts.Items(0).Enabled = False
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub pdEndPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        If ppDialog IsNot Nothing Then
            For Each c As Control In ppDialog.Controls
                If TypeOf c Is ToolStrip Then
                    Dim ts As ToolStrip = TryCast(c, ToolStrip)
                    If ts IsNot Nothing Then
                        ts.Items(0).Enabled = True
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs)
        Try
            ' DoEvents lets a pending close of the preview dialog run ppFormClosing before the
            ' flag is checked.
            Application.DoEvents()
            ' The flag is reset as it is consumed, so a later job is not cancelled by an old
            ' request.
            If cancelPrintFlg = True Then
                cancelPrintFlg = False
                e.Cancel = True
            End If
        Catch ex As Exception
            ' ここでエラー
        End Try
    End Sub


    ''' <summary>
    ''' Turns a list of flags into the 1-based numbers of the set entries, for example False, True,
    ''' True gives 2 and 3. An empty or all-False list returns Nothing, not an empty array.
    ''' </summary>
    Private Function GetCommPtnNo(ByVal PtnNo As List(Of Boolean)) As Integer()
        Dim cpn As Integer = 0
        Dim comPtnNo() As Integer = Nothing
        Dim cnt As Integer = 0

        For cpn = 1 To PtnNo.Count
            If PtnNo.Item(cpn - 1) Then
                ReDim Preserve comPtnNo(cnt)
                comPtnNo(cnt) = cpn
                cnt += 1
            End If
        Next

        Return comPtnNo
    End Function
#End Region


    'ページ印刷イベントハンドラ
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Static keeps the value between PrintPage events and between jobs. It holds the bits of
        ' _printSelection that still need printing: 1 file info, 2 parameters, 4 steps, 8 ladder.
        Static page As Integer = 0
        Dim totalPages As Integer
        Dim currentPage As Integer
        Dim levlInex As Integer

        If PrintInitialize Then
            page = 0
        End If

        'ページ初回印刷
        'ページが１ページ目ならば初期化する
        If page = 0 Then
            page = _printSelection
            _currentPage = 0
            Call Print_Init()
        End If

        '#Region "FileInfoの印刷"
        If (page And 1) = 1 Then
            PrintHeaderFooter(e, My.Resources.DEF_FILEINFO_FINF, totalPages, currentPage)

            PrintFileInfo(CType(_L5AWorkData.L5A_FileInfo.Clone, L5A_FileInfo), e, totalPages, currentPage)

            '次のページがあればイベントを発生させる
            If e.HasMorePages = True Then
                Exit Sub
            Else
                page = page - 1
                ' Setting HasMorePages when bits remain makes the next PrintPage event start on
                ' the next section, even though this section has no more pages.
                If page > 0 Then
                    e.HasMorePages = True
                End If
                If page = 0 Then
                    e.HasMorePages = False
                    Exit Sub
                End If
            End If
        ElseIf (page And 2) = 2 Then
            '#Region "パラメータの印刷"
            Dim mi As ToolStripMenuItem
            ' The level used for parameters is the index of the first checked item in the level
            ' menu, or 0 if none is checked.
            For i As Integer = 0 To Me.LevelParametersToolStripMenuItem.DropDownItems.Count - 1
                mi = CType(Me.LevelParametersToolStripMenuItem.DropDownItems(i), ToolStripMenuItem)
                If mi.Checked Then
                    levlInex = i
                    Exit For
                End If
            Next
            Dim prtPar() As IL5A_PAR.SystemDataInformation = GetPrintSystemInfo()
            pluginPAR.Host = Me
            pluginPAR.PRINT_LEVL_PARA = levlInex
            pluginPAR.PRINT_SYSTEMDATA = prtPar
            pluginPAR.PRINT_TITLE = My.Resources.SUBWIN_FILE_FOLDER_SYS

            'パラメータの印刷
            PrintHeaderFooter(e, My.Resources.PRINT_HEADER_TITLE_PARAMETER, totalPages, currentPage)

            pluginPAR.SPPTNLP1Color = _l5aProperty.SPPTNLP1Color
            pluginPAR.SPPTNLP2Color = _l5aProperty.SPPTNLP2Color
            ' Clones are passed to the plugins, so printing works on copies of the work data, not
            ' the live objects.
            pluginPAR.GetPrintPage(CType(_L5AWorkData.ParameterData.Clone, IL5A_PAR.L5A_DataParameter), e, totalPages, currentPage, _printGroup)

            '次のページがあればイベントを発生させる
            If e.HasMorePages = True Then
                Exit Sub
            Else
                page = page - 2
                If page > 0 Then
                    e.HasMorePages = True
                End If
                If page = 0 Then
                    e.HasMorePages = False
                    Exit Sub
                End If
            End If

            ''#Region "ステップの印刷"

        ElseIf (page And 4) = 4 Then
            'ステップの印刷
            Dim comPtnCnt As Integer = 0
            GetPTN_USE(_L5AWorkData.SystemData.PARA_VER, 0, comPtnCnt)
            If comPtnCnt > 0 Then
                Dim lds As IL5A_STP.L5A_DataStep = CType(_L5AWorkData.StepData.Clone, IL5A_STP.L5A_DataStep)
                Dim comPtnNo() As Integer = GetCommPtnNo(_selectPrintPattern)
                Dim c1 As Integer = 0
                ' Builds a copy of the step data that holds only the selected patterns, in their
                ' original order. The array is first sized to the selection count, then ReDim
                ' Preserve shrinks it to the number of patterns actually matched.
                ReDim lds.PatternDatas(comPtnNo.Length - 1)
                For c As Integer = 0 To _L5AWorkData.StepData.PatternDatas.Length - 1
                    For c2 As Integer = 0 To comPtnNo.Length - 1
                        ' Patterns are matched by PTN_No against the 1-based selected numbers.
                        ' With selection 2 and 3 and patterns numbered 1, 2, 3, only patterns 2
                        ' and 3 are copied.
                        If _L5AWorkData.StepData.PatternDatas(c).PTN_No = comPtnNo(c2) Then
                            ReDim Preserve lds.PatternDatas(c1)
                            lds.PatternDatas(c1) = CType(_L5AWorkData.StepData.PatternDatas(c).Clone, IL5A_STP.PatternData)
                            c1 += 1
                            Exit For
                        End If
                    Next
                Next
                PrintHeaderFooter(e, My.Resources.PRINT_HEADER_TITLE_PATTERN, totalPages, currentPage)
                pluginSTP.DLLType = GetDllType(IL5A_Host.DLLType.None)
                pluginSTP.PatternSetting = _l5aProperty.PatternSettings
                pluginSTP.PRINT_LEVL_PARA = _l5aProperty.LEVL_PARAMETER
                pluginSTP.GetPrintPage(lds, e, totalPages, currentPage)

                '次のページがあればイベントを発生させる
                If e.HasMorePages = True Then
                    Exit Sub
                Else
                    page = page - 4
                    If page > 0 Then
                        e.HasMorePages = True
                    End If
                    If page = 0 Then
                        e.HasMorePages = False
                        Exit Sub
                    End If
                End If
            Else
                page = page - 4
                If page > 0 Then
                    ' When no patterns are in use, the step bit is cleared and PrintPage is called
                    ' again with the same event, so the next section prints on this page instead
                    ' of leaving it blank.
                    PrintPage(sender, e)
                End If
                If page = 0 Then
                    e.HasMorePages = False
                    Exit Sub
                End If
            End If


            '#Region "ラダーの印刷"

        ElseIf (page And 8) = 8 Then
            'ラダーの印刷
            pluginLAD.Host = Me
            ' The ladder plugin is given the host and the current system data before the ladder
            ' page is drawn.
            pluginLAD.L5A_DataSystem = _L5AWorkData.SystemData
            PrintHeaderFooter(e, My.Resources.PRINT_HEADER_TITLE_LADDER, totalPages, currentPage)
            pluginLAD.GetPrintPage(CType(_L5AWorkData.LadderData.Clone, IL5A_LAD.L5A_DataLadder), e, totalPages, currentPage)

            '次のページがあればイベントを発生させる
            If e.HasMorePages = True Then
                Exit Sub
            Else
                page = page - 8
                If page > 0 Then
                    e.HasMorePages = True
                End If
                If page = 0 Then
                    e.HasMorePages = False
                    Exit Sub
                End If
            End If
        End If
    End Sub
#End Region

   
End Class
