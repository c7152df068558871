''' <summary>
''' Lets the user edit an L5AProperty in a modal dialog. The caller sets L5AProperty, Host,
''' LaguageList and EnabledChangeUT35J, then shows the form. Load copies the property's folders,
''' flags, timeout, colours and language into controls, and the browse and colour buttons change
''' only those controls. OK checks that all three folders exist, and only then writes every control
''' back into the same L5AProperty object and closes with DialogResult.OK; Cancel writes nothing.
''' EnabledChangeUT35J gates the UT35J, custom-parameter and language controls and the Alt+Ctrl+J
''' path that reveals the hidden UT35J checkbox after a password dialog returns OK.
''' </summary>
Public Class OptionDialog

#Region "Properties"

    ''' <summary>プロパティ情報</summary>
    Private _l5aProperty As L5AProperty

    ''' <summary>L5Aホスト</summary>
    Private _host As L5A_MNG.IL5A_Host

    ''' <summary>UT35J編集変更が可能かどうか</summary>
    Private _enabledChangeUT35J As Boolean

    ''' <summary>プロパティ情報</summary>
    Public Property L5AProperty() As L5AProperty
        Get
            Return Me._l5aProperty
        End Get
        Set(ByVal value As L5AProperty)
            ' The dialog keeps this reference and writes to it directly in OK_Button_Click. It
            ' must be set before Load, which reads it with no null check.
            Me._l5aProperty = value
        End Set
    End Property

    ''' <summary>L5Aホスト</summary>
    Public Property Host() As L5A_MNG.IL5A_Host
        Get
            ' Shows the validation messages in OK_Button_Click and is handed to the password
            ' dialog by the key handler.
            Return Me._host
        End Get
        Set(ByVal value As L5A_MNG.IL5A_Host)
            Me._host = value
        End Set
    End Property

    ''' <summary>UT35J編集変更が可能かどうか</summary>
    Public WriteOnly Property EnabledChangeUT35J() As Boolean
        Set(value As Boolean)
            ' Must be set before Load, which copies it into the Enabled state of three controls;
            ' the key handler also checks it. Left at its default False, it locks those controls
            ' and makes the hotkey do nothing.
            _enabledChangeUT35J = value
        End Set
    End Property

    ''' <summary>
    ''' Order matters: Load adds one combo item per entry in this order, and OK maps the combo's
    ''' SelectedIndex back into this list to get the LCID.
    ''' </summary>
    Private _languageList As List(Of LanguageList)

    ''' <summary>言語情報</summary>
    Public Property LaguageList() As List(Of LanguageList)
        Get
            Return Me._languageList
        End Get
        Set(ByVal value As List(Of LanguageList))
            Me._languageList = value
        End Set
    End Property

    ''' <summary>現在の設定されている言語</summary>
    Private _currentLangIndex As Integer

#End Region

#Region "Form Event"

    ''' <summary>
    ''' Form Load Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OptionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each control is filled from a property field here and written back to the same field in
        ' OK_Button_Click, so a new setting needs both halves.
        Me.TextBoxPath.Text = _l5aProperty.FolderInfo.UserFileFolder
        Me.CheckBoxGuide.Checked = _l5aProperty.VisibleGuide
        Me.CheckBoxLog.Checked = _l5aProperty.UseCommunicationLog
        Me.CheckBoxMSTypeDetail.Checked = _l5aProperty.SYS_MSTYPE = L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MSTYPES.Detail

        TextBoxPath_Pattern.Text = _l5aProperty.FolderInfo.PatternFolder

        ' 通信タイムアウト設定
        For i As Integer = 1 To 10
            Me.ComboBoxTimeout.Items.Add(i.ToString)
        Next
        ' TimeOut is held in milliseconds and the combo lists whole seconds from 1 to 10. The /
        ' operator gives a Double, so 3000 becomes "3" and matches. Values such as 2500 ("2.5") or
        ' 15000 ("15") are not listed, so the combo falls back to index 0, which is 1 second, and
        ' OK would save that.
        Dim communicationTimeoutText As String = (_l5aProperty.CommunicationCondition.TimeOut / 1000).ToString
        If Me.ComboBoxTimeout.Items.Contains(communicationTimeoutText) Then
            Me.ComboBoxTimeout.Text = communicationTimeoutText
        Else
            Me.ComboBoxTimeout.SelectedIndex = 0
        End If

        TextBoxCustomLadderPath.Text = _l5aProperty.FolderInfo.CustomLadderExportPath


        ' カスタムカラー取得
        ' TextBoxへのセットはTextBox.BackColorに対して行った方が確実。
        TextBoxColorDReg.BackColor = Color.FromArgb(_l5aProperty.DREG_BACKCOLOR)
        ' Colours are stored as ARGB integers: FromArgb here and ToArgb in OK make the round trip.
        ' While the dialog is open, the text boxes' BackColor is the only holder of the chosen
        ' colour.
        TextBoxColorIRelay.BackColor = Color.FromArgb(_l5aProperty.IRELAY_BACKCOLOR)

        'KeyDownイベントを有効
        Me.KeyPreview = True

        ' The UT35J checkbox is shown only when the feature is already on; otherwise it stays
        ' hidden until the Alt+Ctrl+J path shows it. KeyPreview, set just above, lets the form's
        ' KeyDown handler see that key combination while a child control has focus.
        CheckBoxUT35J.Checked = _l5aProperty.EnabledUT35J
        CheckBoxUT35J.Visible = _l5aProperty.EnabledUT35J
        CheckBoxUT35J.Enabled = _enabledChangeUT35J

        CheckBoxMSCodeCheck.Checked = _l5aProperty.EnabledMSCodeCheck
        CheckBoxCustomParameter.Checked = _l5aProperty.EnabledCustomParameter
        CheckBoxCustomParameter.Enabled = _enabledChangeUT35J


        ' 言語設定
        Dim langIndex As Integer = 0
        For Each LngList As LanguageList In LaguageList
            ' CultureInfo.DisplayName is cut at the first space or opening parenthesis, so
            ' "English (United States)" shows as "English".
            ComboBoxLanguage.Items.Add(LngList.CultureInfo.DisplayName.Split(" "c, "("c)(0))
            ' If no LCID equals the stored Language, _currentLangIndex stays at 0 and the first
            ' language is selected; if two entries match, the later one wins. An empty list leaves
            ' the combo empty, and setting SelectedIndex to 0 then throws, so LaguageList needs at
            ' least one entry.
            If LngList.CultureInfo.LCID = _l5aProperty.Language Then
                _currentLangIndex = langIndex
            End If
            langIndex += 1
        Next

        ComboBoxLanguage.SelectedIndex = _currentLangIndex
        ComboBoxLanguage.Enabled = _enabledChangeUT35J

    End Sub
#End Region


#Region "Button Event"
    ''' <summary>
    ''' 参照Button Click Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef.Click
        Dim GetFileFolderDialog As New FolderBrowserDialog
        ' The browser opens at the folder currently in the text box. If the user cancels, the text
        ' is left unchanged.
        GetFileFolderDialog.SelectedPath = Me.TextBoxPath.Text
        GetFileFolderDialog.Description = My.Resources.MSG_N_INPUT_PATH

        If GetFileFolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBoxPath.Text = GetFileFolderDialog.SelectedPath
        End If
    End Sub

    Private Sub ButtonRef_Pattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef_Pattern.Click
        Dim GetFileFolderDialog As New FolderBrowserDialog
        GetFileFolderDialog.SelectedPath = Me.TextBoxPath_Pattern.Text
        GetFileFolderDialog.Description = My.Resources.MSG_N_INPUT_PATH

        If GetFileFolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBoxPath_Pattern.Text = GetFileFolderDialog.SelectedPath
        End If
    End Sub


    Private Sub ButtonRef_CustomLadder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef_CustomLadder.Click
        Dim GetFileFolderDialog As New FolderBrowserDialog
        GetFileFolderDialog.SelectedPath = Me.TextBoxCustomLadderPath.Text
        GetFileFolderDialog.Description = My.Resources.MSG_N_INPUT_CUSTOMLADDERPATH

        If GetFileFolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBoxCustomLadderPath.Text = GetFileFolderDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' OK Click Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' ユーザーファイル置き場存在チェック
        If (My.Computer.FileSystem.DirectoryExists(Me.TextBoxPath.Text) = False) Then
            ' All three folder checks run before any field is written. A failure therefore leaves
            ' L5AProperty untouched, focuses the offending box and keeps the dialog open.
            _host.NeptuneMsgBox(My.Resources.MSG_N_NOTEXIST_PATH, MsgBoxStyle.Exclamation)
            Me.TextBoxPath.Focus()
            Exit Sub
        End If

        If My.Computer.FileSystem.DirectoryExists(TextBoxPath_Pattern.Text) = False Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_NOTEXIST_PATTERN_PATH, MsgBoxStyle.Exclamation)
            Me.TextBoxPath_Pattern.Focus()
            Exit Sub
        End If

        If (My.Computer.FileSystem.DirectoryExists(Me.TextBoxCustomLadderPath.Text) = False) Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_NOTEXIST_CUSTOMLADDER_PATH, MsgBoxStyle.Exclamation)
            Me.TextBoxCustomLadderPath.Focus()
            Exit Sub
        End If


        _l5aProperty.FolderInfo.UserFileFolder = Me.TextBoxPath.Text
        _l5aProperty.VisibleGuide = Me.CheckBoxGuide.Checked
        _l5aProperty.UseCommunicationLog = Me.CheckBoxLog.Checked
        _l5aProperty.SYS_MSTYPE = IIf(Me.CheckBoxMSTypeDetail.Checked, L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MSTYPES.Detail, L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MSTYPES.Light)
        _l5aProperty.FolderInfo.PatternFolder = Me.TextBoxPath_Pattern.Text
        _l5aProperty.FolderInfo.CustomLadderExportPath = Me.TextBoxCustomLadderPath.Text
        ' The combo text is whole seconds and is turned back into milliseconds, so "3" becomes
        ' 3000.
        Dim communicationTimeout As Integer = Integer.Parse(Me.ComboBoxTimeout.Text) * 1000
        _l5aProperty.CommunicationCondition.TimeOut = communicationTimeout

        _l5aProperty.DREG_BACKCOLOR = Me.TextBoxColorDReg.BackColor.ToArgb()
        _l5aProperty.IRELAY_BACKCOLOR = Me.TextBoxColorIRelay.BackColor.ToArgb()

        ' These values are saved even when their controls were disabled, so a locked checkbox
        ' writes back the value Load put in it.
        _l5aProperty.EnabledUT35J = Me.CheckBoxUT35J.Checked
        _l5aProperty.EnabledMSCodeCheck = Me.CheckBoxMSCodeCheck.Checked
        _l5aProperty.EnabledCustomParameter = Me.CheckBoxCustomParameter.Checked

        ' コンボボックスでは選択した文字列を取得するので配列を元にあるLCIDを取得する
        _l5aProperty.Language = _languageList(Me.ComboBoxLanguage.SelectedIndex).CultureInfo.LCID

        ' The caller should use the edited L5AProperty only when ShowDialog returns OK. The Cancel
        ' path skips every write.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel Click Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Color Click Event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonBackColor_Click(sender As Object, e As EventArgs) Handles ButtonBackColorD.Click, ButtonBackColorI.Click
        Dim dlg As New ColorDialog
        Dim currentColor As Color = Color.White
        Dim targetTextBox As TextBox = Nothing

        ' Both colour buttons share this handler. Any sender that is not ButtonBackColorD targets
        ' the IRelay text box.
        If Object.ReferenceEquals(sender, ButtonBackColorD) Then
            currentColor = Me.TextBoxColorDReg.BackColor
            targetTextBox = Me.TextBoxColorDReg
        Else
            currentColor = Me.TextBoxColorIRelay.BackColor
            targetTextBox = Me.TextBoxColorIRelay
        End If

        dlg.FullOpen = True
        dlg.ShowHelp = False
        dlg.Color = currentColor
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the text box colour changes here; the property receives it in OK_Button_Click.
            targetTextBox.BackColor = dlg.Color
        End If

    End Sub

#End Region

    Private Sub OptionDialog_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' And on Booleans evaluates all three tests, and the handler acts only when Alt, Ctrl and
        ' J are all true.
        If e.Alt And e.Control And e.KeyCode = Keys.J Then
            ' Alt＋Ctrl＋Jキー押下時の処理
            If _enabledChangeUT35J = False Then
                Exit Sub
            End If

            Dim pwdDialog As New PasswordDialog
            pwdDialog.Host = Me.Host
            pwdDialog.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash("Setjc35")

            Dim result As DialogResult = pwdDialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmJCI)
            ' ShowDialog does not dispose a modal form when it closes, so the form is disposed
            ' here once its result has been read.
            pwdDialog.Dispose()
            If result = Windows.Forms.DialogResult.OK Then
                ' Only visibility changes here: Enabled already came from _enabledChangeUT35J,
                ' which is True on this path. The checkbox value is saved only if the user then
                ' clicks OK.
                Me.CheckBoxUT35J.Visible = True
            End If
        End If
    End Sub

End Class
