' Runs the print range dialog: the caller sets Host, L5A_DataSystem and DLLType, shows the form,
' and then reads PrintDialogResult. On load, every section is checked through the All box, and the
' pattern and ladder sections are then shown, enabled and checked according to the data system.
' Section handlers are attached only once the form is shown. Each section change then recomputes
' the All box while the All box's own handler is detached. The Print and Preview buttons close the
' form only when at least one section is selected; any other close leaves Cancel.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class PrintSelectionDialog
    Enum PrintDialogResults
        Preview = 0
        Print = 1
        Cancel = 2
    End Enum

    Private _host As IL5A_Host
    Private _l5a_datasystem As IL5A_Host.L5A_DataSystem

    Private _dlltype As IL5A_Host.DLLType

    ''' <summary>定義情報の設定</summary>
    Public WriteOnly Property Host() As IL5A_Host
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    ''' <summary>定義情報の設定</summary>
    Public WriteOnly Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            _l5a_datasystem = value
        End Set
    End Property
    Private _printDialogResult As PrintDialogResults

    ''' <summary>印刷ダイアログの選択結果</summary>
    Public ReadOnly Property PrintDialogResult() As PrintDialogResults
        Get
            Return Me._printDialogResult
        End Get
    End Property

    ''' <summary> DLLのタイプ</summary>
    Public Property DLLType() As IL5A_Host.DLLType
        Get
            Return _dlltype
        End Get
        Set(ByVal Value As IL5A_Host.DLLType)
            _dlltype = Value
        End Set
    End Property
    ''' <summary>
    ''' Applies one state to every section and resets both radio groups to their all option. The
    ''' ladder box is touched only when visible and the pattern box only when visible and enabled,
    ''' so hidden or unusable sections are not turned on.
    ''' </summary>
    Private Sub InitializedCheckBox(ByVal Checked As Boolean)
        Me.CheckBoxFileInfo.Checked = Checked
        If Me.CheckBoxLadder.Visible = True Then
            Me.CheckBoxLadder.Checked = Checked
        End If
        Me.CheckBoxParameter.Checked = Checked
        Me.RadioButtonParameterALL.Checked = True
        If CheckBoxPattern.Visible Then
            If CheckBoxPattern.Enabled Then
                Me.CheckBoxPattern.Checked = Checked
            End If
            Me.rdoAllPTN.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' 選択されているか？
    ''' </summary>
    ''' <value></value>
    Private Function IsExistChecked() As Boolean
        ' The setup methods leave hidden ladder and pattern boxes unchecked, so those boxes never
        ' count here.
        If Me.CheckBoxFileInfo.Checked = True Then
            Return True
        End If
        If Me.CheckBoxLadder.Checked Then
            Return True
        End If
        If Me.CheckBoxParameter.Checked = True Then
            Return True
        End If
        If Me.CheckBoxPattern.Checked = True Then
            Return True
        End If
        Return False
    End Function

    Private Sub Setting_PatternCheckBox()
        Dim Patternvisible As Boolean = False
        Dim Patternchecked As Boolean = False

        ' The pattern section exists only for the D3 and F3 series. It is enabled and pre-checked
        ' only when PatternCount is above zero after GetPTN_USE; otherwise it shows disabled and
        ' unchecked.
        If CType(DLLType, L5A_MNG.IL5A_Host.DLLType) = L5A_MNG.IL5A_Host.DLLType.L5A_D3_SERIES Or CType(DLLType, L5A_MNG.IL5A_Host.DLLType) = L5A_MNG.IL5A_Host.DLLType.L5A_F3_SERIES Then
            Patternvisible = True
            ' パターンコメントがあるか
            Dim PatternCount As Integer = 0
            _host.GetPTN_USE(_l5a_datasystem.PARA_VER, 0, PatternCount)
            Patternchecked = If(PatternCount > 0, True, False)
        End If

        GroupBox1.Visible = Patternvisible
        CheckBoxPattern.Visible = Patternvisible
        CheckBoxPattern.Checked = Patternchecked
        CheckBoxPattern.Enabled = Patternchecked
        GroupBox1.Enabled = Patternchecked
    End Sub

    Private Sub Setting_LadderCheckBox()
        Dim LadderVisible As Boolean = False
        ' The model comes from SYSCODE_DTL when SYS_MSTYPE is 1, and from SYSCODE_STD otherwise.
        ' Model 5 never shows the ladder box; any other model shows it when LADDER_USE is 1, and
        ' the box is then also enabled and checked.
        Dim SCPUModel As Integer = _l5a_datasystem.SYSCODE_STD.SYS_MODEL
        If _l5a_datasystem.SYS_MSTYPE = 1 Then SCPUModel = _l5a_datasystem.SYSCODE_DTL.SYS_MODEL

        If SCPUModel <> 5 Then
            LadderVisible = _l5a_datasystem.LADDER_USE = 1
        End If

        CheckBoxLadder.Enabled = LadderVisible
        CheckBoxLadder.Visible = LadderVisible
        CheckBoxLadder.Checked = LadderVisible
    End Sub

    Private Sub PrintSelectionDialog_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub PrintSelectionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting All first checks every section, and the two setup calls then override the
        ' pattern and ladder boxes. The result starts as Cancel, so closing by Escape or the title
        ' bar reports Cancel. KeyPreview lets the form see Escape before the focused control does.
        CheckBoxAll.Checked = True
        _printDialogResult = PrintDialogResults.Cancel
        KeyPreview = True
        Setting_PatternCheckBox()
        Setting_LadderCheckBox()
    End Sub

    Private Sub PrintSelectionDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Attached here so that the programmatic changes made during Load do not run the All
        ' recomputation.
        AddHandler CheckBoxPattern.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler CheckBoxFileInfo.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler CheckBoxLadder.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler CheckBoxParameter.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler rdoAllPTN.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler rdoSelPTN.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler RadioButtonParameterALL.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler RadioButtonParameterGroup.CheckedChanged, AddressOf CheckBox_CheckedChanged
    End Sub


    Private Sub CheckBoxAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAll.CheckedChanged
        Me.InitializedCheckBox(Me.CheckBoxAll.Checked)
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click, ButtonPreview.Click
        'チェックボックスが、すべてOFFかどうか確認する
        If IsExistChecked() = False Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_SELECT_PRINTRANGE, MsgBoxStyle.Exclamation)
        Else
            ' Both buttons share this handler, and the sender decides between Preview and Print.
            ' With nothing selected, the form stays open after the warning.
            If sender.Equals(ButtonPreview) Then
                _printDialogResult = PrintDialogResults.Preview
            Else
                _printDialogResult = PrintDialogResults.Print
            End If
            Me.Close()
        End If
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim all As Boolean = True

        Try
            ' Detached while All is set from the sections; otherwise that assignment would run
            ' InitializedCheckBox and overwrite every section. Finally reattaches it even on an
            ' exception.
            RemoveHandler CheckBoxAll.CheckedChanged, AddressOf CheckBoxAll_CheckedChanged
            ' ファイル情報にチェックが入っていなければAllにチェックは入らない
            If CheckBoxFileInfo.Checked = False Then all = False
            ' プログラムパラメータ
            GroupBoxParameter.Enabled = CheckBoxParameter.Checked
            If CheckBoxParameter.Checked = True Then
                If RadioButtonParameterGroup.Checked = True Then
                    all = False
                End If
            Else
                all = False
            End If
            ' パターンコメント
            GroupBox1.Enabled = CheckBoxPattern.Checked
            ' All stays True only when file info is checked, parameters are checked with the all
            ' option, and each enabled pattern or ladder box is checked, with pattern also on its
            ' all option. Disabled sections do not count.
            If CheckBoxPattern.Enabled Then
                If CheckBoxPattern.Checked Then
                    If rdoAllPTN.Checked = False Then
                        all = False
                    End If
                Else
                    all = False
                End If
            End If
            ' ラダーにチェックが付いていない時はAllにチェックは付かない
            If CheckBoxLadder.Enabled = True AndAlso CheckBoxLadder.Checked = False Then
                all = False
            End If
            ' 対象確定
            CheckBoxAll.Checked = all
        Finally
            AddHandler CheckBoxAll.CheckedChanged, AddressOf CheckBoxAll_CheckedChanged
        End Try
    End Sub

End Class
