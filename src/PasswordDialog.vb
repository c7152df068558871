Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' Modal password form with two kinds of mode. In setting modes a new password is typed twice and
''' must match, use allowed characters and stay within a length limit. In confirm modes the typed
''' password must match a stored MD5 hash. The caller picks the mode with
''' ShowDialog(PasswordWindowType), and the OK handler runs the checks for that mode before closing
''' with OK.
''' </summary>
Public Class PasswordDialog

#Region "フィールド・定数定義"
    ''' <summary>
    ''' The three Setting values show the re-entry box and validate a new password on OK; every
    ''' Confirm value shows a single box and checks it against the hash held in Password.
    ''' </summary>
    Public Enum PasswordWindowType
        SettingPassUserFile
        SettingPassLadderProgram
        ConfirmPassUserFile
        ConfirmPassLadderProgram
        ConfirmInitializeFactory
        ConfirmInitializeUserDefault
        ConfirmUserDefault
        ConfirmDebugMode
        ConfirmProgramPattern
        SettingCustomLadderCommand
        ConfirmCustomLadderCommand
        ConfirmJCI
    End Enum
    ''' <summary>
    ''' Holds the stored MD5 hash on entry for confirm modes, or a preset plain value for
    ''' SettingCustomLadderCommand, and the typed text after OK; Cancel clears it to an empty
    ''' string.
    ''' </summary>
    Private _Passwd As String   ' 設定または確認するパスワード文字列
    ' パスワードダイアログのタイプ
    Private _passwordWindowType As PasswordWindowType

    ''' <summary>
    ''' ASCII letters and digits only, applied on OK to the two standard setting modes; the + means
    ''' an empty string never matches, which is why IsInvalidPasswordChar tests for empty first.
    ''' </summary>
    Private Const _rure As String = "^[a-zA-Z0-9]+$"
    ''' <summary>
    ''' Printable ASCII from ! to ~, so space and every non-ASCII character fail; used for
    ''' SettingCustomLadderCommand both per keypress and on OK.
    ''' </summary>
    Private Const _customladder_rule As String = "^[\x21-\x7E]+$"

    ''' <summary>
    ''' Every validation failure is reported through this host's NeptuneMsgBox, so Host must be
    ''' assigned before the user can press OK.
    ''' </summary>
    Private _host As IL5A_Host
#End Region

#Region "New"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

#Region "プロパティ定義"
    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Passwd
        End Get
        Set(ByVal pwd As String)
            _Passwd = pwd
        End Set
    End Property
    ''' <summary>
    ''' Sets the same limit on both boxes; IsOverLengthPassword still rejects anything over 8
    ''' characters regardless of this value.
    ''' </summary>
    Public WriteOnly Property MaxLength() As Integer
        Set(ByVal value As Integer)
            TextBoxPassword.MaxLength = value
            TextBoxChkPwd.MaxLength = value
        End Set
    End Property

    Public Property Host() As IL5A_Host
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
        Get
            Return _host
        End Get
    End Property


#End Region

#Region "イベントメソッド定義"

    ''' <summary>
    ''' Configures title, description, height and visible controls for the requested mode, then
    ''' shows the form modally; a value outside the enum returns Cancel without showing anything.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal PasswordWindowType As PasswordWindowType) _
        As DialogResult
        Dim message As String = ""
        Dim description As String = ""
        ' 140 fits the single-box confirm layout; setting modes raise it to 173 to make room for
        ' the re-entry row.
        Dim height As Integer = 140
        Dim enableTextBoxChk As Boolean = False

        _passwordWindowType = PasswordWindowType
        ' パスワードダイアログのタイプ分析
        Select Case (_passwordWindowType)
            Case PasswordWindowType.SettingPassUserFile
                message = My.Resources.PASS_TITLE_SETTING
                description = My.Resources.PASS_DESCRIPTION_USERFILE
                height = 173 ' フォームの高さを決定
                enableTextBoxChk = True
            Case PasswordWindowType.SettingPassLadderProgram
                message = My.Resources.PASS_TITLE_SETTING
                description = My.Resources.PASS_DESCRIPTION_LADDER
                height = 173 ' フォームの高さを決定
                enableTextBoxChk = True
            Case PasswordWindowType.ConfirmPassUserFile
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_USERFILE
            Case PasswordWindowType.ConfirmPassLadderProgram
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_LADDER
            Case PasswordWindowType.ConfirmInitializeFactory
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_INIT_FACTORY
            Case PasswordWindowType.ConfirmInitializeUserDefault
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_INIT_USERDEFAULT
            Case PasswordWindowType.ConfirmUserDefault
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_SETTING_USERDEFALUT
            Case PasswordWindowType.ConfirmDebugMode
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_DEBUGMODE
            Case PasswordWindowType.ConfirmProgramPattern
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_PATTERN
            Case PasswordWindowType.SettingCustomLadderCommand
                message = My.Resources.PASS_TITLE_SETTING
                description = My.Resources.PASS_DESCRIPTION_CUSTOMLADDER
                height = 173 ' フォームの高さを決定
                enableTextBoxChk = True

                ' Pre-fills both boxes with the value already held in Password so an existing
                ' custom-command password can be edited.
                If Not String.IsNullOrEmpty(_Passwd) Then
                    TextBoxPassword.Text = _Passwd
                    TextBoxChkPwd.Text = _Passwd
                End If
            Case PasswordWindowType.ConfirmCustomLadderCommand
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_CUSTOMLADDER
            Case PasswordWindowType.ConfirmJCI
                message = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_JCI

            Case Else
                Return DialogResult.Cancel
        End Select

        Me.Text = message
        Me.LabelDescription.Text = description
        Me.Height = height
        Me.TextBoxChkPwd.Visible = enableTextBoxChk
        Me.LblPwd.Visible = enableTextBoxChk
        Me.LblChk.Visible = enableTextBoxChk

        ' With labels shown, boxes start 30 pixels right of LblChk and end 20 pixels before the
        ' form edge: for LblChk at Left 12, Width 60 and a form 300 wide, Left is 102 and Width is
        ' 300 - 122 = 178.
        If enableTextBoxChk Then
            Dim LblChkRight As Integer = Me.LblChk.Left + Me.LblChk.Width
            Dim TextBoxLeft As Integer = LblChkRight + 30
            Dim TextBoxWidth As Integer = Me.Width - (TextBoxLeft + 20)
            Me.TextBoxPassword.Left = TextBoxLeft
            Me.TextBoxPassword.Width = TextBoxWidth
            Me.TextBoxChkPwd.Left = TextBoxPassword.Left
            Me.TextBoxChkPwd.Width = TextBoxPassword.Width
        Else
            ' The single-box layout keeps a 20-pixel margin on each side, so a form 300 wide gives
            ' a box 260 wide.
            Me.TextBoxPassword.Left = 20
            Me.TextBoxPassword.Width = Me.Width - 40
        End If

        Me.TextBoxPassword.Focus()

        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, leaving the dialog open with the
    ''' offending box focused and selected; only when all pass does it set OK and store the typed
    ''' text.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim pattern As String = _rure
        ' 設定の時、不正な文字チェック
        Select Case _passwordWindowType
            Case PasswordWindowType.SettingPassUserFile, PasswordWindowType.SettingPassLadderProgram, PasswordWindowType.SettingCustomLadderCommand
                ' パスワードとパスワード再入力不一致チェック
                If EqualsPassword(Me.TextBoxPassword.Text, Me.TextBoxChkPwd.Text) = False Then
                    Me.TextBoxChkPwd.Focus()
                    Me.TextBoxChkPwd.SelectAll()
                    Return
                End If

                ' Custom ladder commands allow any printable ASCII; the other setting modes keep
                ' the alphanumeric pattern.
                If _passwordWindowType = PasswordWindowType.SettingCustomLadderCommand Then
                    pattern = _customladder_rule
                End If
                ' パスワードにアルファベット以外文字、スペースチェック
                If IsInvalidPasswordChar(Me.TextBoxPassword.Text, pattern) = False Then
                    Me.TextBoxPassword.Focus()
                    Me.TextBoxPassword.SelectAll()
                    Return
                End If

                ' パスワード長さチェック
                If Me.IsOverLengthPassword(Me.TextBoxPassword.Text) = False Then
                    Me.TextBoxPassword.Focus()
                    Me.TextBoxPassword.SelectAll()
                    Return
                End If

            ' Every confirm mode runs the same hash check, so the mode only changes the texts
            ' shown.
            Case PasswordWindowType.ConfirmPassUserFile, PasswordWindowType.ConfirmPassLadderProgram, PasswordWindowType.ConfirmInitializeFactory, PasswordWindowType.ConfirmInitializeUserDefault, PasswordWindowType.ConfirmUserDefault, PasswordWindowType.ConfirmDebugMode, PasswordWindowType.ConfirmProgramPattern, PasswordWindowType.ConfirmCustomLadderCommand, PasswordWindowType.ConfirmJCI
                ' パスワード不一致チェック
                If EqualsPassword(Me.TextBoxPassword.Text) = False Then
                    Me.TextBoxPassword.Focus()
                    Me.TextBoxPassword.SelectAll()
                    Return
                End If
        End Select

        ' 暗証番号を覚えておく
        Me.DialogResult = DialogResult.OK
        ' Replaces whatever Password held (hash or preset) with the plain entered text, so callers
        ' read the new or confirmed password from here after OK.
        Me.Password = Me.TextBoxPassword.Text
        Me.Close()
    End Sub

    ' 設定の時、不正な文字チェック
    Private Function IsInvalidPasswordChar(ByVal CheckPassword As String, ByVal pattern As String) As Boolean
        ' Returns True when the text is acceptable: empty text passes, otherwise the whole string
        ' must match the pattern, e.g. "ab12" passes _rure but "ab 12" fails.
        Dim ret As Boolean = False

        If String.IsNullOrEmpty(CheckPassword) Then
            ret = True
        Else
            ret = System.Text.RegularExpressions.Regex.IsMatch(CheckPassword, pattern)
        End If
        If ret = False Then
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_INVALIDPASSWORDCHAR, MsgBoxStyle.Exclamation)
        End If
        Return ret
    End Function

    ' 設定の時、長すぎる文字チェック
    Private Function IsOverLengthPassword(ByVal CheckPassword As String) As Boolean
        Dim ret As Boolean = True

        ' Eight characters is the longest accepted: "abcdefgh" passes, "abcdefghi" fails.
        If CheckPassword.Length > 8 Then
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_OVERLENGTHPASSWORD, MsgBoxStyle.Exclamation)
            ret = False
        End If
        Return ret
    End Function

    ' 設定の時、パスワードとパスワード再入力不一致チェック
    Private Function EqualsPassword(ByVal InputPassword As String, ByVal CheckPassword As String) As Boolean
        Dim ret As Boolean = True

        ' String.Equals is an ordinal, case-sensitive comparison, so "Abc" and "abc" count as
        ' different.
        If InputPassword.Equals(CheckPassword) = False Then
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_DIFF_PASSCONF, MsgBoxStyle.Exclamation)
            ret = False
        End If
        Return ret
    End Function


    ' 確認の時、パスワード不一致チェック
    Private Function EqualsPassword(ByVal InputPassword As String) As Boolean
        Dim ret As Boolean = True

        ' データベースから格納したパスワードは既にMD5で暗号化したから照合する入力パスワードは暗号化必要
        If L5A_MNG.IL5A_Host.MD5.verifyMd5Hash(InputPassword, Me.Password) = False Then
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_DIFF_PASSWORD, MsgBoxStyle.Exclamation)
            ret = False
        End If
        Return ret
    End Function


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        ' Clearing Password means a cancelled dialog never leaves the stored hash or a preset
        ' value for the caller to read.
        Me.Password = ""
        Me.Close()
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxPassword.KeyPress, TextBoxChkPwd.KeyPress
        ' Backspace and space always pass, as do characters for which Char.IsLetterOrDigit is
        ' true, which includes non-ASCII letters; other characters are dropped only in setting
        ' modes, and confirm modes accept every key.
        Select Case e.KeyChar
            Case ChrW(Keys.Back)
            Case ChrW(Keys.Space)
                Return
            Case Else
                If Char.IsLetterOrDigit(e.KeyChar) Then Return
                Select Case _passwordWindowType
                    Case PasswordWindowType.SettingPassLadderProgram, PasswordWindowType.SettingPassUserFile
                        ' ラダープログラム暗証番号 あるいは ユーザーファイル暗証番号
                        ' Backspace、Space以外は
                        e.KeyChar = Chr(0)
                    ' Keeps a symbol such as '#' that matches _customladder_rule and drops
                    ' anything else; non-ASCII letters have already passed the IsLetterOrDigit
                    ' test above and are refused later by the pattern check on OK.
                    Case PasswordWindowType.SettingCustomLadderCommand
                        ' 上記以外で 文字、数字 to judge
                        If System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, _customladder_rule) = False Then
                            e.KeyChar = Chr(0)
                        End If
                End Select
        End Select
        Return
    End Sub
#End Region

End Class
