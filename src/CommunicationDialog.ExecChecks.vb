' Runs the pre-flight checks for the communication dialog. Each Check_ function looks at the
' dialog type, the file-side data in _L5ATempData and the data in _NPTl5adatasystem, then returns
' False or a stopping ExecResult, usually after showing a message. Check_Download and Check_Upload
' call the checks in a fixed order and stop at the first failure, so later checks and their
' prompts run only when every earlier one passed. Several checks also write state that later steps
' read: Check_LadderPassword sets _download_ladder_pass and _initializedLadderpassword,
' Check_FileName sets _LL50AFilename, Check_LadderSelect_Download sets LADDER_USE, and
' Check_SEGT_Upload may raise InitializePROGData. Check_MaintenancePort, Check_NPT_WRITING and
' Check_ParameterVersion are not part of either chain here.
Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    'UTL50Aホスト

    'ネプチューンにあるシステムデータ
    'パターンデータの通信 < 0 既存パターンの削除
    Private _LL50AFilename As String

    ''' <summary>
    ''' Blocks only one combination: the Programa protocol, one of the three monitor dialog types,
    ''' and MODEUSB equal to 1. That case shows a message and returns False; every other combination
    ''' returns True without a prompt.
    ''' </summary>
    Private Function Check_MaintenancePort(ByVal Protcol As CommCondition.Protcols, ByVal DialogType As CommunicationDialogType, ByVal MODEUSB As Integer) As Boolean
        If Not Protcol.Equals(CommCondition.Protcols.Programa) Then
            Return True
        End If

        Select Case DialogType
            ' The empty Case is deliberate. The three monitor types fall through to the MODEUSB
            ' test, and every other type returns True at once.
            Case CommunicationDialogType.Monitor_Ladder, CommunicationDialogType.Monitor_Register, CommunicationDialogType.Monitor_Tuning
            Case Else
                Return True
        End Select

        If MODEUSB = 1 Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_DONTEXEC_MODEUSB_ON, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' COMWR チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_COMWR() As Boolean

        'ボタン
        If Me.RadioButtonFront.Checked Then
            ' When the front radio button is selected, the check passes whatever _commwr holds.
            Return True
        Else '裏面
            ' On the back side, any nonzero _commwr fails and zero falls through to True. No
            ' message is shown here; Check_Download picks a message for the dialog type.
            If _commwr <> 0 Then
                Return False
            End If
        End If

        Return True
    End Function

    ''NPT裏面書込み中フラグ/0:正常/0以外:LOG参照
    Private Function Check_NPT_WRITING() As Boolean
        Dim result As Boolean
        ' Zero passes. Any other value, for example 3, gives False and shows the writing-error
        ' message.
        result = _npt_writing.Equals(&H0)
        If result = False Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_NPTWRITING_ERR, MsgBoxStyle.Exclamation)
        End If

        Return result
    End Function

    ''' <summary>
    ''' ラダープログラム名チェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Check_LadderName() As Boolean

        ' Applies only to Download_Ladder. The file's ProgramName fills @PROGNAME1@ and
        ' _ladder_name fills @PROGNAME2@. Answering No returns False, which Check_Download turns
        ' into CloseWindow; every other dialog type passes without a prompt.
        If Me._dialogType = CommunicationDialogType.Download_Ladder Then
            Dim PROGNAME1 As String = _L5ATempData.LadderData.ProgramName
            Dim PROGNAME2 As String = Me._ladder_name
            Dim msg As String = Host.ReplaceCRLF(My.Resources.MSG_N_DOWNLOAD_PROGNAME_CHECK)
            msg = msg.Replace("@PROGNAME1@", PROGNAME1).Replace("@PROGNAME2@", PROGNAME2)
            Return _host.NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
        End If

        Return True
    End Function

    ''' <summary>
    ''' ファイル名チェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Check_FileName() As Boolean
        'LL50Aのファイル名格納
        _LL50AFilename = Path.GetFileNameWithoutExtension(_L5AStatus.FileName)
        'ファイルが無い場合は新規を格納
        If String.IsNullOrEmpty(_LL50AFilename) Then
            ' An empty or missing _L5AStatus.FileName leaves the name empty, so the NEWFILE text
            ' is shown instead. A file name such as "abc.ext" becomes "abc".
            _LL50AFilename = My.Resources.NEWFILE
        End If
        Dim _FILENAME As String = Me._file_name

        ' Only Download_All asks for confirmation, although _LL50AFilename was already set above
        ' for every dialog type.
        If Me._dialogType = CommunicationDialogType.Download_All Then

            Dim msg As String = Host.ReplaceCRLF(My.Resources.MSG_N_FILENAMECHECK_DOWNLOAD)
            msg = msg.Replace("@LL50AFILENAME@", _LL50AFilename).Replace("@FILENAME@", _FILENAME)
            Return _host.NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
        End If
        Return True
    End Function

    ''' <summary>
    ''' ラダーパスワードチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Check_LadderPassword() As Boolean
        ' Decides whether the password steps below run at all. It starts False, so dialog types
        ' not listed return True early.
        Dim bCheckOnly = False

        ' Reset on every call so that a cleared-password flag from an earlier run is not carried
        ' over.
        _initializedLadderpassword = False
        Select Case Me._dialogType
            Case CommunicationDialogType.Download_All, _
                 CommunicationDialogType.Download_Ladder, _
                 CommunicationDialogType.Upload_All, _
                 CommunicationDialogType.Upload_Ladder, _
                 CommunicationDialogType.Compare_Ladder, _
                 CommunicationDialogType.Compare_LadderConst, _
                 CommunicationDialogType.Monitor_Ladder
                bCheckOnly = True
            Case Else
        End Select

        'DL_ALL時にラダーを使用しない場合はパスワードチェックを行わない
        'UL_ALL時にラダーを使用しない場合はパスワードチェックを行わない
        If Me._dialogType = CommunicationDialogType.Download_All Then
            ' For the two "All" types, ladder use is read from a different place. Download_All
            ' reads the file's LADDER_USE and Upload_All reads _NPTl5adatasystem. A value of 0
            ' skips the password steps.
            If Me._L5ATempData.SystemData.LADDER_USE = 0 Then
                bCheckOnly = False
            End If
        ElseIf Me._dialogType = CommunicationDialogType.Upload_All Then
            If Me._NPTl5adatasystem.LADDER_USE = 0 Then
                bCheckOnly = False
            End If
        End If

        ' Copied before the early return, so _download_ladder_pass always starts from the current
        ' _ladder_pass, even when no password step runs.
        _download_ladder_pass = _ladder_pass

        If bCheckOnly = False Then
            Return True
        End If

        Dim bPassCheckCancel As Boolean = False
        ' When CancelPasswordCheck is set, verification is skipped, but the new-password dialog
        ' below can still run.
        If _L5AStatus.CancelPasswordCheck = False Then
            'パスワードが設定されている場合パスワードを認証する
            If String.IsNullOrEmpty(_ladder_pass) = False Then
                Dim Passwarddialog = New PasswordDialog
                Passwarddialog.Host = Host
                ' The dialog is given the MD5 hash of _ladder_pass, not the plain text.
                ' Verification runs only when a password is stored.
                Passwarddialog.Password = IL5A_Host.MD5.getMd5Hash(_ladder_pass)
                Dim result As DialogResult = Passwarddialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmPassLadderProgram)
                Passwarddialog.Dispose()
                ' Cancelling verification returns False, and both Check_Download and Check_Upload
                ' then close the window.
                If result <> System.Windows.Forms.DialogResult.OK Then
                    Return False
                End If
            End If
        End If

        ' A new password is asked for only when the checkbox is ticked.
        If UsePasswordCheckBox.Checked Then
            'パスワード設定ダイアログを起動する
            Dim Passwarddialog = New PasswordDialog
            Passwarddialog.Host = Host
            Dim result As DialogResult = Passwarddialog.ShowDialog(PasswordDialog.PasswordWindowType.SettingPassLadderProgram)
            Passwarddialog.Dispose()
            If result <> System.Windows.Forms.DialogResult.OK Then
                ' Cancelling the new-password dialog only shows a notice. The method still returns
                ' True and keeps the copied _ladder_pass.
                _host.NeptuneMsgBox(My.Resources.MSG_N_CANCEL_LADDER_PASS, MsgBoxStyle.Information)
            Else
                _download_ladder_pass = Passwarddialog.Password
                ' Confirming an empty password marks the ladder password as cleared through
                ' _initializedLadderpassword.
                If String.IsNullOrEmpty(_download_ladder_pass) Then
                    _initializedLadderpassword = True
                End If
            End If
        End If

        Return True
    End Function

    Private Function Check_LCID() As Boolean
        ' Only the four upload and pattern-compare types are checked; every other type passes. All
        ' four comparisons are evaluated because And does not short-circuit.
        If Me._dialogType <> CommunicationDialogType.Upload_All And _
           Me._dialogType <> CommunicationDialogType.Upload_Pattern And _
           Me._dialogType <> CommunicationDialogType.Compare_Pattern And _
           Me._dialogType <> CommunicationDialogType.Upload_Pattern_One Then Return True

        ''LCIDがゼロの時はでてこない場合がある
        If Me._location_id = 0 Then Return True

        ' The result comes from _mdi.LCIDCheck, called with the location id and False.
        Return Me._mdi.LCIDCheck(Me._location_id, False)
    End Function

    ''' <summary>
    ''' ラダーのステップサイズチェック アップロード
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_LadderStepSize_Upload() As Boolean
        Dim result As Boolean = True

        If (Me._dialogType = CommunicationDialogType.Upload_Ladder) Then
            ' Fails when MaxStepCnt is less than _ladder_step + 1. For example, MaxStepCnt 1000
            ' with _ladder_step 1000 gives 1000 < 1001, so the check fails. Check_Upload shows the
            ' message.
            If _L5ATempData.LadderData.MaxStepCnt < _ladder_step + 1 Then
                result = False
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' ラダーのステップサイズチェック ダウンロードプレチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_LadderStepSize_Download() As Boolean
        Dim NowSize As Integer = 0

        If Me._dialogType = CommunicationDialogType.Download_Ladder Or _
            (Me._dialogType = CommunicationDialogType.Download_All And Me._L5ATempData.SystemData.LADDER_USE = 1) Then

            'TYPE＝板のラダー２枚分
            NowSize = _L5ATempData.LadderData.LadderCampasData(0).StepNum + _L5ATempData.LadderData.LadderCampasData(1).StepNum + 1

            If NowSize > _ladder_max_step Then
                'エラーメッセージ
                _host.NeptuneMsgBox(My.Resources.MSG_N_OVER_LADDER_SIZE, MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' ラダーチェック　アップロード
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_LadderSelect_Upload() As Boolean
        Dim result As Boolean = True

        ' Blocks only Monitor_Ladder when _NPTl5adatasystem reports LADDER_USE 0; every other case
        ' passes.
        If Me._dialogType = CommunicationDialogType.Monitor_Ladder AndAlso _
           Me._NPTl5adatasystem.LADDER_USE = 0 Then
            'ラダーを使用していないためモニターできない
            _host.NeptuneMsgBox(My.Resources.MSG_N_ERR_LADDER_DONTMONITOR, MsgBoxStyle.Exclamation)
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' ラダーチェック　ダウンロード
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_LadderSelect_Download() As Boolean
        'ネプチューンに存在しない場合は警告を出す
        If Me._dialogType <> CommunicationDialogType.Download_Ladder Then
            ' Any type other than Download_Ladder returns False and changes nothing.
            Return False
        End If
        ''LADDER使用品への差分ダウンロード
        Me._L5ATempData.SystemData.LADDER_USE = Me._NPTl5adatasystem.LADDER_USE

        If Me._NPTl5adatasystem.LADDER_USE = 0 Then
            '質問を出す
            If _host.NeptuneMsgBox(My.Resources.MSG_N_DIFF_LADDER_SELECT, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Only a Yes answer forces the file's LADDER_USE to 1 and returns True.
                _L5ATempData.SystemData.LADDER_USE = 1
                Return True
            End If
        End If
        ' Reached when _NPTl5adatasystem already uses the ladder or the user answered No. The
        ' copied LADDER_USE stays in place. Check_Download does not use this return value.
        Return False

    End Function
    ''' <summary>
    ''' ラダーチェック　ダウンロード　コンパイルデータ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_LadderCompileData_Download() As Boolean
        '条件
        'LADDER変換DLLがアドレス変換DLLの範囲にある

        If Me._dialogType = CommunicationDialogType.Download_Ladder Or _
            (Me._dialogType = CommunicationDialogType.Download_All And Me._L5ATempData.SystemData.LADDER_USE = 1) Then
            ' The DLL series is chosen from the model and SYS_TYPE1 in _NPTl5adatasystem.
            Dim Dll As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_NPTl5adatasystem.GetModel(), _NPTl5adatasystem.GetSYS_TYPE1())
            ' Works on a clone, so replacing PARA_VER below leaves _NPTl5adatasystem unchanged.
            Dim check_systemdata As IL5A_Host.L5A_DataSystem = CType(_NPTl5adatasystem.Clone, IL5A_Host.L5A_DataSystem)

            ' A PARA_VER that this series does not know is replaced by the series' latest version
            ' before the ladder check.
            If Not _mdi.ExistPARA_VER(check_systemdata.PARA_VER, Dll) Then
                check_systemdata.PARA_VER = _mdi.GetLatestPARA_VER(Dll)
            End If

            Dim Compile As Boolean = False

            ' Compile starts as False and is tested after this call, together with CompileData.
            _mdi.LadderProgramCheck(L5A_TempData.LadderData, check_systemdata, Compile)


            ' If the check produced no CompileData, the download cannot go ahead, and both
            ' branches below return False.
            If IsNothing(_L5ATempData.LadderData.CompileData) Then
                ''同一シリーズにアドレス情報が存在しないとき
                Dim CompileDLL As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(L5A_TempData.SystemData.GetModel, L5A_DataSystem.GetSYS_TYPE1)
                'ADR1or2組込み済かどうか
                If Compile And (CompileDLL <> Dll) Then
                    'A.R.X版アドレス変換がある
                    Dim Mscode As String = _mdi.GetMSCodeString(_L5ATempData.SystemData)
                    Dim msg As String = My.Resources.MSG_N_ERR_LADDER_DOWNLOAD_ADR
                    msg = msg.Replace("@MSCODE@", Mscode)
                    _host.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
                Else
                    _host.NeptuneMsgBox(My.Resources.MSG_N_ERR_LADDER_DONTDOWNLOAD, MsgBoxStyle.Exclamation)
                End If

                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' SMPチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_SMP() As Boolean
        Dim result As Boolean = True
        ' Only Download_Parameter is checked; every other type passes.
        If Me._dialogType <> CommunicationDialogType.Download_Parameter Then
            Return result
        End If

        'CTLMDが異なる場合はチェックしない
        If Not _L5ATempData.SystemData.CTLMD.Equals(_NPTl5adatasystem.CTLMD) Then
            Return result
        End If

        If _NPTl5adatasystem.LADDER_USE = 1 Then
            If Not _NPTl5adatasystem.SMP.Equals(_L5ATempData.SystemData.SMP) Then
                ' The SMP question appears only when _NPTl5adatasystem uses the ladder and the SMP
                ' values differ. Answering No makes Check_Download close the window.
                result = _host.NeptuneMsgBox(My.Resources.MSG_Q_DIFF_SMP_DOWNLOAD, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Checks the file's CTLMD against the system codes in _NPTl5adatasystem, only for Download_All
    ''' and Download_Parameter. A failure always shows the CTLMD error message, and other dialog
    ''' types pass without one.
    ''' </summary>
    Private Function Check_Ctlmd() As Boolean
        Dim result As Boolean = True

        If (_dialogType = CommunicationDialogType.Download_All Or _
            _dialogType = CommunicationDialogType.Download_Parameter) Then

            ' SYS_MSTYPE 0 uses the standard check with model, TYPE1 and TYPE2. Any other value
            ' first converts three detail codes into selection names and passes those names
            ' instead.
            If _NPTl5adatasystem.SYS_MSTYPE = 0 Then
                result = SystemdataForm.CTLMDCheckSTD(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, _L5ATempData.SystemData.CTLMD, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE2)
            Else
                Dim SYS_E1 As String = _mdi.GetSelectionNameByKeyName("PNO_SYS_E1", _NPTl5adatasystem.SYSCODE_DTL.SYS_E1, "", False, False, -1)
                Dim SYS_OUTPUT1 As String = _mdi.GetSelectionNameByKeyName("PNO_SYS_OUTPUT1", _NPTl5adatasystem.SYSCODE_DTL.SYS_OUTPUT1, "", False, False, -1)
                Dim SYS_OUTPUT2 As String = _mdi.GetSelectionNameByKeyName("PNO_SYS_OUTPUT2", _NPTl5adatasystem.SYSCODE_DTL.SYS_OUTPUT2, "", False, False, -1)
                result = SystemdataForm.CTLMDCheck(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, _L5ATempData.SystemData.CTLMD, SYS_E1, SYS_OUTPUT1, SYS_OUTPUT2, _NPTl5adatasystem.GetSYS_TYPE1)
            End If
        End If

        If result = False Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_ERR_CTLMD, MsgBoxStyle.Exclamation)
        End If

        Return result
    End Function


    ''' <summary>
    ''' ダウンロード時に異常を検知した場合に警告を表示する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_Download() As ExecResult

        'COMWRチェック
        If Not Check_COMWR() Then
            ' Picks a not-writable message for the dialog type: the three init/default types and
            ' pattern deletion have their own messages, and everything else gets the general one.
            Dim msg As String = String.Empty
            Select Case _dialogType
                Case CommunicationDialogType.Download_INIT_FACTORY
                    msg = My.Resources.MSG_N_NOTWRITABLE_INIT
                Case CommunicationDialogType.Download_INIT_USERDEF
                    msg = My.Resources.MSG_N_NOTWRITABLE_USERINIT
                Case CommunicationDialogType.Download_UserDefault
                    msg = My.Resources.MSG_N_NOTWRITABLE_SETINIT
                Case CommunicationDialogType.Delete_Pattern, CommunicationDialogType.Delete_Pattern_One
                    msg = My.Resources.MSG_N_NOTWRITABLE_PATTERN_DEL
                Case Else
                    msg = My.Resources.MSG_N_NOTWRITEABLE
            End Select

            _host.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
            ' This is the only check in this chain that does not return CloseWindow on failure.
            Return ExecResult.AbortProcess_ContinueCommunication
        End If

        '制御モード不一致
        If Not Check_Ctlmd() Then
            ' The checks below run in a fixed order; the first failure closes the window and skips
            ' every later prompt.
            Return ExecResult.CloseWindow
        End If
        'SMP
        If Not Check_SMP() Then
            Return ExecResult.CloseWindow
        End If
        ' The password prompts come before the compile check, so cancelling a password stops the
        ' download before any compile check or error message.
        If Not Check_LadderPassword() Then
            Return ExecResult.CloseWindow
        End If
        'ラダー
        If Not Check_LadderCompileData_Download() Then '->コンパイルデータがあるかどうかをチェックする
            Return ExecResult.CloseWindow
        End If

        'CPコマンドチェック
        Dim cp As Boolean = _NPTl5adatasystem.SYSCODE_STD.SYS_CP = 1
        If Not _mdi.CheckCPCommand(L5A_TempData.LadderData.LadderCampasData, cp) Then
            _host.NeptuneMsgBox(My.Resources.MSG_E_LADDER_CPCOMMAND_ERR, MsgBoxStyle.Exclamation)
            Return ExecResult.CloseWindow
        End If

        'PID制御専用処理　追加
        If Not checkUT75A_R10101() Then
            Return ExecResult.CloseWindow
        End If

        'ステップチェック
        If Not Check_LadderStepSize_Download() Then
            Return ExecResult.CloseWindow
        End If

        ' The name confirmations come after the data checks, so the user confirms names only when
        ' those checks have passed.
        If Me.Check_FileName() = False Then
            Return ExecResult.CloseWindow
        End If

        If Me.Check_LadderName() = False Then
            Return ExecResult.CloseWindow
        End If

        ' Called only to align the file's LADDER_USE with _NPTl5adatasystem and possibly ask about
        ' it; its return value is ignored.
        Me.Check_LadderSelect_Download()
        'SEGTの通信チェックと画面の更新
        If Check_SEGT_DownLoad() = False Then
            Return ExecResult.CloseWindow
        End If
        'UT75Aの場合は「UT(MOVE)ボタンを表示」にする必要性チェック
        If _mdi.IsUPModel(_L5ATempData.SystemData.GetModel()) And
            (_dialogType = CommunicationDialogType.Download_All Or
             _dialogType = CommunicationDialogType.Delete_Pattern) Then
            If _dialogType = CommunicationDialogType.Download_All Then
                If Not Check_UP_MoveMode(True) Then
                    Return ExecResult.CloseWindow
                End If
            Else
                If Not Check_UP_MoveMode(False) Then
                    Return ExecResult.CloseWindow
                End If
            End If
        End If

        ' Every check passed, so processing continues.
        Return ExecResult.ContinueProcessing
    End Function


    Private Function Check_SEGT_DownLoad() As Boolean
        'SEGTの通信チェックと画面の更新
        Dim result As Boolean = True
        'SEGTがログと異なっていた場合の確認メッセージ
        If Me.LL50A_SEGT <> _SEGT Then
            If Me._dialogType = CommunicationDialogType.Download_Parameter Then
                Dim retMsg As MsgBoxResult = Me.Host.NeptuneMsgBox(My.Resources.MSG_Q_DOWNLOAD_DEL_PATTERN, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If retMsg <> MsgBoxResult.Yes Then
                    result = False
                End If
            End If
        End If

        Return result
    End Function


    ''' <summary>
    ''' UL時に異常を検知した場合に警告を表示する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_Upload() As ExecResult
        'ラダー
        If Check_LadderSelect_Upload() Then
        Else
            Return ExecResult.CloseWindow
        End If

        ' Same password handling as for download. Here the upload types, Monitor_Ladder and
        ' Compare types set bCheckOnly.
        If Me.Check_LadderPassword() = False Then
            Return ExecResult.CloseWindow
        End If

        'ラダーステップエラー
        If Not Check_LadderStepSize_Upload() Then
            ' The message for an oversized ladder is shown here, because
            ' Check_LadderStepSize_Upload shows none itself.
            _host.NeptuneMsgBox(My.Resources.MSG_N_NOTUPLOAD_LADDER_SIZE, MsgBoxStyle.Exclamation)
            Return ExecResult.CloseWindow
        End If

        If Not Check_SEGT_Upload() Then
            Return ExecResult.CloseWindow
        End If
        ' The LCID check runs last, after every prompt above it.
        If Not Check_LCID() Then
            Return ExecResult.CloseWindow
        End If
        Return ExecResult.ContinueProcessing
    End Function

    Private Function Check_SEGT_Upload() As Boolean
        Dim result As Boolean = True
        '２．変換キットチェック　パターン制御無し機＋系統選択１スロットのとき
        Dim Prog_step As Integer
        Dim Ans As MsgBoxResult
        ' Prog_step holds SYS_MODEL and is compared to 6. The other three values are compared on
        ' SYS_MODEL directly, so the condition matches SYS_MODEL 6 to 9 for Upload_Parameter.
        Prog_step = _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL
        If (Prog_step.Equals(6) Or _
            _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL.Equals(7) Or _
            _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL.Equals(8) Or _
            _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL.Equals(9)) AndAlso _
            _dialogType = CommunicationDialogType.Upload_Parameter Then

            If Me.LL50A_SEGT <> _SEGT Then
                'ＳＥＧＴがログとことなっていた場合の確認メッセージ
                'パターンが存入されている可能性があります。パターンの一時削除を行う必要があります。
                Ans = Me.Host.NeptuneMsgBox(My.Resources.MSG_Q_UPLOAD_PARAMETER_SEGT, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                ' Answering Yes raises InitializePROGData with DELETEPATTERN and lets the upload
                ' continue; answering No fails the check.
                If Ans = MsgBoxResult.Yes Then
                    'パターン一時削除の実施
                    RaiseEvent InitializePROGData(IL5A_Host.INITIALIZE_PROGDATA_TYPE.DELETEPATTERN)

                Else
                    result = False
                End If

            End If

        End If

        Return result
    End Function

    ''' <summary>
    ''' パーメータバージョンチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_ParameterVersion() As Boolean

        Dim Parameter_Check As IL5A_Host.PARA_VER_CheckType
        Dim ParameterDll As IL5A_Host.DLLType
        Dim Format As Boolean
        Dim NewSystemVersion As String
        Dim result As Boolean
        Dim SystemVersion As String = String.Empty
        Dim LL50ADllName As IL5A_Host.DLLType
        'L5Aの名称
        '↓GetLatestPARA_VER
        NewSystemVersion = Host.GetLatestPARA_VER(-1)
        Format = False

        '↓systemdataファイルが無い(init)場合はNPTが最新バージョンと同じと仮定する

        If _L5AStatus.HasSystemdata Then '[08.12]

            SystemVersion = _L5ATempData.SystemData.PARA_VER

        Else

            SystemVersion = NewSystemVersion
        End If


        '↓比較ならばFormatを設定
        If _dialogType = CommunicationDialogType.Compare_Ladder Or _
           _dialogType = CommunicationDialogType.Compare_LadderConst Or _
           _dialogType = CommunicationDialogType.Compare_Parameter Or _
           _dialogType = CommunicationDialogType.Compare_Pattern Then
            Format = True
        End If


        '↓UL用 ダウンロードより厳しい
        Select Case _dialogType
            Case CommunicationDialogType.Upload_Systemdata
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadSystemdata

            Case CommunicationDialogType.Upload_All
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadAll

            Case CommunicationDialogType.Upload_Parameter, CommunicationDialogType.Compare_Parameter
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadParameter

            Case CommunicationDialogType.Upload_Ladder, CommunicationDialogType.Compare_Ladder
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadLadder

            Case CommunicationDialogType.Compare_LadderConst
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadCompileData

            Case CommunicationDialogType.Upload_Pattern, CommunicationDialogType.Upload_Pattern_One, CommunicationDialogType.Compare_Pattern
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.UploadPattern

                'DL用
            Case CommunicationDialogType.Download_All
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.DownloadAll

            Case CommunicationDialogType.Download_Parameter
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.DownloadParameter

            Case CommunicationDialogType.Download_Ladder
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.DownloadLadder

            Case CommunicationDialogType.Download_Pattern, CommunicationDialogType.Download_Pattern_One
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.DownloadPattern

            Case CommunicationDialogType.Monitor_Register, CommunicationDialogType.Monitor_Ladder, _
                CommunicationDialogType.Monitor_Tuning
                Parameter_Check = IL5A_Host.PARA_VER_CheckType.Monitor

            Case CommunicationDialogType.Download_UserDefault, CommunicationDialogType.Download_INIT_FACTORY, CommunicationDialogType.Download_INIT_USERDEF
                ' The init and user-default downloads return True without any version check.
                Return True
        End Select

        Dim Dest As String = _NPTl5adatasystem.PARA_VER

        '↓ファイル側のバージョンを取得する　F03
        If _L5AStatus.HasSystemdata Then '[08.12]


            ParameterDll = IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1) '[17.07]
        Else
            ' Without system data, -1 is passed as the file-side DLL series.
            ParameterDll = -1
        End If

        ' ''↓ネプチュー側のバージョンを取得する　F02
        LL50ADllName = IL5A_Host.ModelDLLReference.GetSeriesByModel(_NPTl5adatasystem.GetModel, _NPTl5adatasystem.GetSYS_TYPE1)

        Select Case _dialogType
            ' For system data upload, full upload and monitors, the file version is replaced by
            ' the version from _NPTl5adatasystem, so both version arguments are the same string.
            Case CommunicationDialogType.Upload_Systemdata, CommunicationDialogType.Upload_All, CommunicationDialogType.Monitor_Register, _
            CommunicationDialogType.Monitor_Tuning, CommunicationDialogType.Monitor_Ladder
                '比較はないためFormatは考慮しない
                SystemVersion = Dest 'モニターは比較元が系統情報
        End Select

        ' The whole decision is made by _mdi.CheckParameterVersion, using the file version, the
        ' other version, the latest version, the check type, Format and both DLL series.
        result = _mdi.CheckParameterVersion(SystemVersion, Dest, NewSystemVersion, Parameter_Check, Format, ParameterDll, LL50ADllName)

        If result Then

            If Not (_dialogType = CommunicationDialogType.Compare_Parameter) Then

                ' On success, every type except Compare_Parameter stores Dest back into PARA_VER.
                _NPTl5adatasystem.PARA_VER = Dest

            End If

        End If

        Return result

    End Function
    ''' <summary>
    ''' Returns one hex digit of Data, counted from the left after padding to four digits. For
    ''' example, Data &amp;H1A3 gives "01A3", and Pos 1 returns 1. Pos must fall inside the padded
    ''' string, or Substring throws.
    ''' </summary>
    Private Function GetHexbyteString(ByVal Data As Integer, ByVal Pos As Integer) As Integer
        Return Integer.Parse(Hex(Data).PadLeft(4, Char.Parse("0")).Substring(Pos, 1), Globalization.NumberStyles.HexNumber)
    End Function

End Class
