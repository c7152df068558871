' Helpers in this part of the system data form fill the MS code and system parameter tables, check
' user input, and show or hide controls by DLL series. updateSystemFormItem loads _mscodeSTD,
' _mscodeDTL and _sysParam from the host, forces a few fixed values, and copies the tables into
' the _tmp_ snapshots. IsModified later writes the version text boxes into _sysParam and compares
' the live tables against those snapshots. Text boxes set up by DefaultTextBoxSetting filter each
' key through CheckVersionInput, and filter the whole text again on every change.
' setEnableItemBySeries first makes every item visible and then hides items per series, so it
' reads the _tmp_sysParam snapshot and needs it filled before it runs.
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].L5A_MNG.L5A_MNG
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports jp.co.welbetor.[is].LL50A.System
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class SystemdataForm
    Inherits Form

    ''' <summary>
    ''' Neptuneの場合のシステムパラメータ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NeptuneModelcodeDTL_To_MSCodeDTL()
        ' Each entry whose KeyName matches a case gets its value from the Neptune system data as a
        ' string. Entries with any other key keep their current Data.
        For i As Integer = 0 To _mscodeDTL.Length - 1
            Select Case _mscodeDTL(i).KeyName
                Case "PNO_SYS_MSTYPE" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYS_MSTYPE.ToString()
                Case "PNO_SYS_MODEL" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_MODEL.ToString()
                Case "PNO_SYS_FIXED"
                    ' The PNO_SYS_FIXED case writes four fixed slots by mscodeIndexDTL position,
                    ' not at i. Those four rows are filled whenever any entry carries that key,
                    ' whatever their own key names are.
                    _mscodeDTL(mscodeIndexDTL.SYS_TYPE1).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_TYPE1.ToString()
                    _mscodeDTL(mscodeIndexDTL.SYS_TYPE2).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_TYPE2.ToString()
                    _mscodeDTL(mscodeIndexDTL.SYS_TYPE3).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_TYPE3.ToString()
                    _mscodeDTL(mscodeIndexDTL.SYS_FIXED).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_FIXED.ToString()
                Case "PNO_SYS_GUIDE" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_GUIDE.ToString()
                Case "PNO_SYS_OUTPUT1" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_OUTPUT1.ToString()
                Case "PNO_SYS_OUTPUT2" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_OUTPUT2.ToString()
                Case "PNO_SYS_PWR" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_PWR.ToString()
                Case "PNO_SYS_TREAT" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_TREAT.ToString()
                Case "PNO_SYS_HBA" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_HBA.ToString()
                Case "PNO_SYS_RET" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_RET.ToString()
                Case "PNO_SYS_E1" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_E1.ToString()
                Case "PNO_SYS_E2" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_E2.ToString()
                Case "PNO_SYS_E3" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_E3.ToString()
                Case "PNO_SYS_E4" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_E4.ToString()
                Case "PNO_SYS_PROG" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_PROG.ToString()
                Case "PNO_SYS_TOKU" : _mscodeDTL(i).Data = _neptune_l5adatasystem.SYSCODE_DTL.SYS_TOKU.ToString()
            End Select
        Next
    End Sub
    ''' <summary>
    ''' システムコード備考入力規制
    ''' </summary>
    ''' <param name="CheckString">チェック文字列</param>
    ''' <returns>OK,NGの真偽値</returns>
    ''' <remarks>規制は例外とし、ここでフォーカスをアウトさせない</remarks>
    Private Function SYS_TOKU_InputCheck(ByVal CheckString As String) As Boolean
        ' バイト数チェック（最大5Byte）
        If StringCheck.GetByteCount(CheckString) > 5 Then
            ' Anything counted above 5 bytes is rejected before the half-width check runs.
            Return False
        End If

        ' 半角のみかチェック
        If Not StringCheck.IsHankaku(CheckString) Then
            ' Text that passes the byte limit but holds characters StringCheck does not treat as
            ' half-width is also rejected.
            Return False
        End If

        ' The function returns True only when both the byte limit and the half-width check pass.
        ' It shows no message and does not move the focus, so the caller decides what happens on
        ' False.
        Return True
    End Function

    ''' <summary>
    ''' ParaVerの比較を行い、整合性チェックを行う
    ''' </summary>
    ''' <param name="BeforeVersion">比較前バージョン</param>
    ''' <param name="SelectedVersion">比較後バージョン</param>
    ''' <returns>True:継続 False:中止</returns>
    ''' <remarks></remarks>
    Private Function ChangeCheck_PARA_VER(ByVal BeforeVersion As String, ByVal SelectedVersion As String) As Boolean
        ' Until a compare result is matched, rtn stays False. Any result other than IsOld or
        ' IsNew, such as equal versions, therefore returns False.
        Dim result As MDIParent.VersionCompareResult
        Dim rtn As Boolean = False

        ' システム設定が無い場合は常にtrue
        If Not _l5aStatus.HasSystemdata Then Return True

        ' ParaVer.比較
        result = _mdi.VersionCompare(SelectedVersion, BeforeVersion)

        ' The selected version is passed first, so IsOld means the newly selected ParaVer is older
        ' than the current one, and that is always refused.
        If (result = LL50A.MDIParent.VersionCompareResult.IsOld) Then '古い場合
            ' メッセージBOXの表示
            rtn = False
            ' The caller is only warned here. The False already in rtn is what stops the change.
            Call _host.NeptuneMsgBox(My.Resources.MSG_N_UNCHANGE_PARAVER, MsgBoxStyle.Exclamation)
        ElseIf (result = LL50A.MDIParent.VersionCompareResult.IsNew) Then  '新しい場合
            ' 継続するのか
            rtn = Me._host.NeptuneMsgBox(My.Resources.MSG_N_CHANGE_PARAVER, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes
        End If

        ' The result is True only when the selected version is newer and the user answered Yes.
        ' Forms without system data returned True earlier without any comparison.
        Return rtn
    End Function
    ''' <summary>
    ''' デフォルトのTextBox設定を行う
    ''' </summary>
    ''' <remarks>
    ''' 各種TextBoxイベントを登録する。</remarks>
    Private Sub DefaultTextBoxSetting(ByRef TextBox As TextBox)
        ' Both handlers below are attached on every call, so calling this twice for the same box
        ' registers each handler twice.
        With TextBox
            ' With the IME off, composed Japanese text cannot reach the box around the KeyPress
            ' filter. TextChanged still catches anything pasted.
            .ImeMode = ImeMode.Disable '日本語入力不可
            ' The eight-character cap applies to typed text. The sizes written to the tables come
            ' from each entry's DataSize in IsModified.
            .MaxLength = 8                                  ' 最大文字長 8
            '----------------------------------
            '   コンテキストメニュー不可
            '----------------------------------
            .ContextMenuStrip = New ContextMenuStrip()
            '---------------------------
            '   TextBoxイベント登録
            '---------------------------
            '   keyPress()
            '   textChanged()
            '---------------------------
            AddHandler .KeyPress, AddressOf TextBox_KeyPress
            ' TextChanged is the second filter. It removes anything that got past KeyPress, such
            ' as pasted text.
            AddHandler .TextChanged, AddressOf TextBox_TextChanged
        End With
    End Sub
    ''' <summary>
    ''' TextBoxコントロール KeyPressイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' KeyChar is a settable property passed ByRef, and VB copies the value back after the
        ' call. A rejected key therefore comes back as Nothing (character code 0) in e.KeyChar.
        Dim textBox As TextBox = CType(sender, TextBox)
        '' 入力キーチェック
        Me.CheckVersionInput(e.KeyChar)
    End Sub
    ''' <summary>
    ''' TextBoxコントロール TextChangedイベント処理 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 文字列の入力チェック(キーチェックで漏れた場合の保険)
    ''' </remarks>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is assigned to a TextBox without a cast, so the handler only works on TextBox
        ' controls. Setting Text at the end raises this event again. On that nested pass every
        ' character already passes, so the text comes out unchanged.
        Dim textBox As TextBox = sender
        Dim inputText As String = textBox.Text
        Dim outputText As String = String.Empty
        ' The caret position is read before the text is rebuilt, because assigning Text moves the
        ' caret.
        Dim selectionStart As Integer = textBox.SelectionStart
        Dim c As Char

        ' The text is rebuilt one character at a time, and only characters that CheckVersionInput
        ' accepts are kept.
        For i = 0 To inputText.Length - 1
            ' Each one-character substring is turned back into a Char so it can be passed ByRef to
            ' the check.
            c = Char.Parse(inputText.Substring(i, 1))
            ' A rejected character is cleared by the check and left out of the output. Accepted
            ' characters are appended as typed, so lowercase letters stay lowercase.
            If Me.CheckVersionInput(c) Then
                outputText += c
            ElseIf i < textBox.SelectionStart Then
                ' Each rejected character before the caret moves the caret one place left.
                ' Example: pasting "1#2" leaves the caret at 3; '#' at index 1 is removed, so the
                ' caret goes to 2, the end of "12".
                selectionStart -= 1
            End If
        Next
        ' If nothing was removed, the assigned text is the same as the original.
        textBox.Text = outputText
        ' This puts the caret back at its place in the filtered text, so typing continues
        ' in place.
        textBox.SelectionStart = selectionStart
    End Sub
    ''' <summary>
    ''' パラメータバージョン入力値文字チェック
    ''' </summary>
    ''' <param name="CheckChar"></param>
    ''' <returns></returns>
    ''' <remarks>true:Pass 外部で制御文字処理が必要</remarks>
    Private Function CheckVersionInput(ByRef CheckChar As Char) As Boolean
        ' The character is upper-cased only for the comparison, and the caller's character keeps
        ' its case. For example, 'x' matches "A"c To "Z"c and passes unchanged, while '#' fails
        ' and is reset.
        Dim rtn As Boolean = False
        Select Case Char.ToUpper(CheckChar)
            ' Backspace is the only control character allowed, so deleting still works. Any other
            ' control key is rejected here, and the remarks leave that handling to callers.
            Case "A"c To "Z"c, "0"c To "9"c, "n"c, vbBack, "."c, "-"c
                rtn = True
            Case Else
                ' On rejection the ByRef argument is set to Nothing, and callers see a character
                ' with code 0.
                CheckChar = Nothing
        End Select
        ' The return value is what TextChanged uses. KeyPress ignores it and relies only on the
        ' cleared character.
        Return rtn
    End Function
    ''' <summary>
    ''' システムデータウィンドウ以外の子ウィンドウの表示チェック
    ''' </summary>
    ''' <returns>true:OK false:NG</returns>
    ''' <remarks>フォーム自体が非表示の場合は考慮しない</remarks>
    Private Function CheckOtherWindowOpened() As Boolean

        ' MdiChildren lists every MDI child of the parent, including this form.
        Dim openedForms() As Form = _mdi.MdiChildren
        ' With no children, or with only this form open, the result stays True.
        Dim ret As Boolean = True
        ' The Nothing test guards the loop before it runs over the children.
        If Not IsNothing(openedForms) Then
            For Each openedForm In openedForms
                ' Any child other than this form counts as another open window, whatever its type.
                If Not openedForm.Equals(Me) Then '自分自身以外を検索する
                    'パラメータ関連のウィンドウが表示されている場合にメッセージを表示する
                    Call _host.NeptuneMsgBox(My.Resources.MSG_N_CLOSEOTHERWINDOW, MsgBoxStyle.Exclamation)
                    ' The message is shown once, and the search stops at the first other child.
                    ret = False
                    Exit For
                End If
            Next
        End If

        ' False means at least one other child window was open and the user has already been
        ' warned.
        Return ret

    End Function

    ''' <summary> 入力内容からパラメータに修正があるかチェックする
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
    Public Function IsModified() As Boolean

        ' システムパラメータの書き込み
        _sysParam(paramIndex.MCU_VER).Data = LL50ACommon.ResizeStringdata(TxtMCU.Text, _sysParam(paramIndex.MCU_VER).DataSize)
        ' IsModified changes data before it compares anything. Each version text box, including
        ' TxtMCU above, is copied into _sysParam and resized to that entry's DataSize. After any
        ' call, _sysParam reflects the boxes.
        _sysParam(paramIndex.DCU_VER).Data = LL50ACommon.ResizeStringdata(TxtDCU.Text, _sysParam(paramIndex.DCU_VER).DataSize)
        _sysParam(paramIndex.ECU_VER_E1).Data = LL50ACommon.ResizeStringdata(TxtECU1.Text, _sysParam(paramIndex.ECU_VER_E1).DataSize)
        _sysParam(paramIndex.ECU_VER_E2).Data = LL50ACommon.ResizeStringdata(TxtECU2.Text, _sysParam(paramIndex.ECU_VER_E2).DataSize)
        _sysParam(paramIndex.ECU_VER_E3).Data = LL50ACommon.ResizeStringdata(TxtECU3.Text, _sysParam(paramIndex.ECU_VER_E3).DataSize)
        _sysParam(paramIndex.ECU_VER_E4).Data = LL50ACommon.ResizeStringdata(TxtECU4.Text, _sysParam(paramIndex.ECU_VER_E4).DataSize)
        _sysParam(paramIndex.SYS_HVER).Data = LL50ACommon.ResizeStringdata(TextBoxHVER.Text, _sysParam(paramIndex.SYS_HVER).DataSize)

        '_mscodeSTDとtmp_mscodeSTDに差異がないかチェックする。
        If RadioButtonSTD.Checked Then
            ' MSコードSTDテーブル
            For i As Integer = 0 To _mscodeSTD.Length - 1
                ' Only the table for the checked radio button is compared, and the compare is
                ' exact with no trimming. The _tmp_ arrays must have the same length and order, as
                ' set up by the Clone calls in updateSystemFormItem.
                If Not (_mscodeSTD(i).Data.Equals(_tmp_mscodeSTD(i).Data)) Then
                    Return True
                End If
            Next
        Else
            ' MSコードDTLテーブル
            For i As Integer = 0 To _mscodeDTL.Length - 1
                ' The first DTL entry whose Data differs from the snapshot ends the check with
                ' True.
                If Not (_mscodeDTL(i).Data.Equals(_tmp_mscodeDTL(i).Data)) Then
                    Return True
                End If
            Next
        End If

        '_sysParamとtmp_sysParamに差異がないかチェックする。
        For i As Integer = 0 To _sysParam.Length - 1
            ' Both sides are trimmed, so padding added by ResizeStringdata is not counted. For
            ' example, "R1.00  " and "R1.00" are equal here.
            If Not (_sysParam(i).Data.Trim.Equals(_tmp_sysParam(i).Data.Trim)) Then
                Return True
            End If
        Next

        ' False means every compared entry matches its snapshot.
        Return False

    End Function

    ''' <summary>
    ''' DataGridViewの有効・無効を設定する
    ''' </summary>
    ''' <param name="DataGridView"></param>
    ''' <param name="Enabled"></param>
    ''' <remarks></remarks>
    Private Sub SetGridEnabled(ByVal DataGridView As DataGridView, ByVal Enabled As Boolean)
        ' Text is black when the grid is enabled and gray when it is disabled.
        Dim uncolor As Color = Color.Black
        DataGridView.Enabled = Enabled
        If (Enabled = False) Then
            uncolor = Color.Gray
        End If
        'Vista不可設定
        DataGridView.EnableHeadersVisualStyles = False 'Vista フラグ
        ' The grid text and the column header text get the same color, so headers gray out
        ' together with the cells.
        DataGridView.ForeColor = uncolor
        DataGridView.ColumnHeadersDefaultCellStyle.ForeColor = uncolor
    End Sub

    ''' <summary>
    ''' アップロード、システム設定有無を判定し、適切なパラメータを
    ''' テーブルにセットする。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub updateSystemFormItem()

        '判定処理成立した場合、システムデータ内のパラメータをセット
        If flgUpload Then
            ' After an upload, the parameter layout follows the Neptune data's PARA_VER. Only the
            ' _sysParam call passes True as the last argument.
            Host.Set_TS_PARAMETER_TABLEs(_mscodeSTD, _neptune_l5adatasystem.PARA_VER, False)
            Host.Set_TS_PARAMETER_TABLEs(_mscodeDTL, _neptune_l5adatasystem.PARA_VER, False)
            Host.Set_TS_PARAMETER_TABLEs(_sysParam, _neptune_l5adatasystem.PARA_VER, True)
        Else
            ' Without an upload, the layout follows the PARA_VER of _l5a_datasystem.
            Host.Set_TS_PARAMETER_TABLEs(_mscodeSTD, _l5a_datasystem.PARA_VER, False)
            Host.Set_TS_PARAMETER_TABLEs(_mscodeDTL, _l5a_datasystem.PARA_VER, False)
            Host.Set_TS_PARAMETER_TABLEs(_sysParam, _l5a_datasystem.PARA_VER, True)
        End If

        ' A_SYSとB_SYSはサポート外のため固定で"0"
        _mscodeSTD(mscodeIndexSTD.SYS_FIXED2).Data = "0"

        ' MSプロトコルはE_NETのみ使用のため固定で"0"をセットする
        Dim selectDllSeries As DLLType = convertSeriesToDLLType(cboSeries.Text)

        ' Every series except IO_V6 gets "0" in SYS_FIXED3. For IO_V6, the value loaded above is
        ' kept.
        If (selectDllSeries <> DLLType.IO_V6) Then
            _mscodeSTD(mscodeIndexSTD.SYS_FIXED3).Data = "0"
        End If

        ' VPU Unit No.は「-1」固定
        _mscodeSTD(mscodeIndexSTD.DUMMY_UT35J).Data = "-1"

        'システムの読込でフォームの値書き換え
        _mscodeSTD(mscodeIndexSTD.SYS_TOKU).Data = LL50ACommon.ResizeStringdata(_mscodeSTD(mscodeIndexSTD.SYS_TOKU).Data, _mscodeSTD(mscodeIndexSTD.SYS_TOKU).DataSize)
        ' SYS_TOKU is resized to its DataSize in both tables, so the snapshot taken next holds the
        ' resized values.
        _mscodeDTL(mscodeIndexDTL.SYS_TOKU).Data = LL50ACommon.ResizeStringdata(_mscodeDTL(mscodeIndexDTL.SYS_TOKU).Data, _mscodeDTL(mscodeIndexDTL.SYS_TOKU).DataSize)

        ' フォームの値をテーブルに反映 (読込時の値を保存)
        _tmp_mscodeSTD = DirectCast(_mscodeSTD.Clone, L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE())
        _tmp_mscodeDTL = DirectCast(_mscodeDTL.Clone, L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE())
        _tmp_sysParam = DirectCast(_sysParam.Clone, L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE())

        ' システム設定がない時は初回起動時アップロードされていないため初期化を行う
        If (Not _l5aStatus.HasSystemdata) And Not flgUpload Then
            ' Tables are reset only when there is neither system data nor an upload. An upload
            ' always keeps the loaded values.
            Call InitializeTS_PARAMETER_TABLE()
        End If

        ' それぞれのKEYデータから更新不要の項目を削除する(項目制御目的)
        Call removeSelectionItems(_mscodeSTD, selectDllSeries, SYS_MSTYPES.STANDARD)           ' MSコードSTD.開放項目を削除
        ' The DTL table is filtered as DETAIL, while the STD table above and the system parameters
        ' below are both filtered as STANDARD.
        Call removeSelectionItems(_mscodeDTL, selectDllSeries, SYS_MSTYPES.DETAIL)           ' MSコードDTL.開放項目を削除
        Call removeSelectionItems(_sysParam, selectDllSeries, SYS_MSTYPES.STANDARD)           ' システムパラ.開放項目を削除

        ' 画面更新
        SettingSystemDataWindow()

    End Sub

    ''' <summary>
    ''' 項目をシリーズ別に表示・非表示する
    ''' </summary>
    ''' <param name="dllSeries">DLLシリーズ</param>
    ''' <remarks></remarks>
    Private Sub setEnableItemBySeries(ByVal dllSeries As Integer)

        ' 全カラムを表示（先頭カラムは非表示）
        For i As Integer = 0 To DataGridViewSTD.ColumnCount - 1
            ' Every column is made visible first, so the hiding below always starts from the same
            ' state whatever series was shown before. Column 0 stays hidden in both grids.
            DataGridViewSTD.Columns.Item(i).Visible = True
        Next
        DataGridViewSTD.Columns.Item(0).Visible = False
        For i As Integer = 0 To DataGridViewDTL.ColumnCount - 1
            DataGridViewDTL.Columns.Item(i).Visible = True
        Next
        DataGridViewDTL.Columns.Item(0).Visible = False

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   PCおよびGatewayは、動作対象外のため常に表示
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        LabelCTLMD.Visible = True
        LabelMustInput2.Visible = True
        NeptuneComboBoxCTLMD.Visible = True
        LabelSMP.Visible = True
        LabelMustInput3.Visible = True
        NeptuneComboBoxSMP.Visible = True
        LabelECU_VER_E1.Visible = True
        TxtECU1.Visible = True
        LabelECU_VER_E2.Visible = True
        TxtECU2.Visible = True
        LabelECU_VER_E3.Visible = True
        TxtECU3.Visible = True
        LabelECU_VER_E4.Visible = True
        TxtECU4.Visible = True
        RadioButtonDTL.Visible = True
        LabelDTL.Visible = True
        DataGridViewDTL.Visible = True
        RadioButtonSTD.Visible = True
        LabelLADDER_USE.Visible = True
        LabelMustInput4.Visible = True
        NeptuneComboBoxLADDER_SELECT.Visible = True

        ' Gatewayとシリーズ9は選択出来ないため表示・非表示を設定

        If (_l5aStatus.HasSystemdata = True) Then ' システム設定がある場合

            If (_l5a_datasystem.SYS_MSTYPE = SYS_MSTYPES.STANDARD) Then
                ' STDの場合、STD固定とする
                RadioButtonDTL.Visible = False
                LabelDTL.Visible = False
                DataGridViewDTL.Visible = False
                ' DTL に選択肢がないため STD に設定
                RadioButtonSTD.Visible = False
                RadioButtonSTD.Checked = True
            Else
                ' DTLの場合、DTL固定とする
                RadioButtonSTD.Visible = False
                LabelSTD.Visible = False
                DataGridViewSTD.Visible = False
                RadioButtonDTL.Visible = False
                RadioButtonDTL.Checked = True
            End If
        Else        ' システム設定がない場合
            ' Without system data, only a STANDARD type from _l5aProperty is locked in. Any other
            ' type leaves both radio buttons as set above.
            If (_l5aProperty.SYS_MSTYPE = SYS_MSTYPES.STANDARD) Then
                ' STDの場合、STD固定とする
                RadioButtonDTL.Visible = False
                LabelDTL.Visible = False
                DataGridViewDTL.Visible = False
                ' DTL に選択肢がないため STD に設定
                RadioButtonSTD.Visible = False
                RadioButtonSTD.Checked = True
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   シリーズ別表示設定
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        DataGridViewSTD.Columns.Item(16).Visible = (dllSeries = DLLType.V6)
        DataGridViewSTD.Columns.Item(12).Visible = (dllSeries = DLLType.IO_V6)
        DataGridViewSTD.Columns.Item(21).Visible = (dllSeries = DLLType.IO_V6)
        DataGridViewSTD.Columns.Item(11).Visible = (dllSeries = DLLType.IO_V6)
        DataGridViewSTD.Columns.Item(22).Visible = (dllSeries = DLLType.IO_V6)
        DataGridViewSTD.Columns.Item(23).Visible = (dllSeries = DLLType.IO_V6)

        ' 作成(予定)者が MDL or RPI 及び変数がサポートされていない場合表示しない
        Dim pnoSysMdl As Integer = 0
        Dim pnoSysRsp As Integer = 0
        Dim tmpBuf As String
        Dim SuportVersion As Boolean = False

        ' Index 6 is read from the snapshot, not from the live table, so _tmp_sysParam must
        ' already be filled when this runs.
        tmpBuf = _tmp_sysParam(6).Data

        ' The two parameter numbers start at 0. A result above 0 is what makes the MDL and RPI
        ' deadline columns visible for AIO_V6 and V3PCI.
        Call Host.PAR_GetParameterNoByName("PNO_SYS_MDL", pnoSysMdl, tmpBuf, DLLType.UNKNOWN)
        Call Host.PAR_GetParameterNoByName("PNO_SYS_RSP", pnoSysRsp, tmpBuf, DLLType.UNKNOWN)
        ' SuportVersion is True only when CompareVersion returns 1 for tmpBuf against "R1.01.04".
        ' Only the V3 branch uses it.
        SuportVersion = (LL50ACommon.CompareVersion(tmpBuf, "R1.01.04") = 1)

        ' A series that matches none of these branches keeps only the reset above and the six
        ' V6/IO_V6 column settings.
        If dllSeries = DLLType.AIO_V6 Then               'V6AIO

            ' AIO_V6 changes no radio buttons or labels, so the MS type chosen above still
            ' applies.
            DataGridViewSTD.Columns.Item(17).Visible = False                     ' IOフォルト
            DataGridViewDTL.Columns.Item(13).Visible = False
            DataGridViewSTD.Columns.Item(18).Visible = (pnoSysMdl > 0)  ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False 'RPI
        ElseIf dllSeries = DLLType.V3PCI Then            'PCI
            ' V3PCI hides the STD and DTL control-device columns along with the CTLMD, SMP and ECU
            ' E2 inputs. It keeps the MS type chosen above.
            DataGridViewSTD.Columns.Item(9).Visible = False             ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(17).Visible = False                     ' IOフォルト
            DataGridViewDTL.Columns.Item(15).Visible = False
            DataGridViewDTL.Columns.Item(13).Visible = False
            LabelCTLMD.Visible = False
            LabelMustInput2.Visible = False
            NeptuneComboBoxCTLMD.Visible = False
            LabelSMP.Visible = False
            LabelMustInput3.Visible = False
            NeptuneComboBoxSMP.Visible = False
            LabelECU_VER_E2.Visible = False
            TxtECU2.Visible = False
            DataGridViewSTD.Columns.Item(18).Visible = (pnoSysMdl > 0)  ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = (pnoSysRsp > 0)  ' 作成(予定)者 RPI 期限
        ElseIf dllSeries = DLLType.APCI_LL50A Then        'APCI
            ' APCI_LL50A hides the whole DTL side and checks STD, overriding whatever the MS-type
            ' block decided.
            DataGridViewSTD.Columns.Item(7).Visible = False             ' PPU空白PGA
            DataGridViewSTD.Columns.Item(8).Visible = False             ' MSコード(STD)
            DataGridViewSTD.Columns.Item(9).Visible = False             ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(15).Visible = False                     ' IOフォルト
            DataGridViewSTD.Columns.Item(17).Visible = False                     ' IOフォルト
            DataGridViewSTD.Columns.Item(18).Visible = False                     '期限MDL
            DataGridViewSTD.Columns.Item(19).Visible = False                     '期限RPI
            LabelECU_VER_E2.Visible = False                      ' ECUパラメータNo.VerE2
            TxtECU2.Visible = False                      ' ECUパラメータNo.VerE2テキスト
            LabelECU_VER_E3.Visible = False                      ' ECUパラメータNo.VerE3
            TxtECU3.Visible = False                      ' ECUパラメータNo.VerE3テキスト
            LabelECU_VER_E4.Visible = False                      ' ECUパラメータNo.VerE4
            TxtECU4.Visible = False                      ' ECUパラメータNo.VerE4テキスト
            LabelCTLMD.Visible = False                      ' 制御機器（DTL）
            LabelMustInput2.Visible = False                      ' 制御機器（DTL）必須項目
            NeptuneComboBoxCTLMD.Visible = False                      ' 制御機器（DTL）コンボボックス
            LabelLADDER_USE.Visible = False                      ' LADDER_USE
            LabelMustInput4.Visible = False                      ' LADDER_USE
            NeptuneComboBoxLADDER_SELECT.Visible = False                      ' LADDER_USE
            RadioButtonDTL.Visible = False                        ' MSコードDTL ラジオボタン
            LabelDTL.Visible = False                        ' MSコードDTL ラベル 
            DataGridViewDTL.Visible = False                        ' MSコードDTL テーブル
            ' DTL に選択肢がないため STD に設定
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True

        ElseIf dllSeries = DLLType.V3 Then        'V3
            ' For V3, IO fault column 17 and DTL column 13 are shown only when SuportVersion is
            ' True.
            DataGridViewSTD.Columns.Item(10).Visible = False             ' PPU(STD)  ※GatewayのV3は非表示
            DataGridViewSTD.Columns.Item(17).Visible = (SuportVersion)  ' IOフォルト
            ' 制御機器をV3のみ表示
            DataGridViewDTL.Columns.Item(13).Visible = SuportVersion

            DataGridViewSTD.Columns.Item(18).Visible = False             ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False             ' 作成(予定)者 RPI 期限
        ElseIf dllSeries = DLLType.L5PL Then            'L5PL
            ' L5PL hides fields but leaves the radio buttons as the MS-type block set them.
            DataGridViewSTD.Columns.Item(9).Visible = False             ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(10).Visible = False             ' PPU(STD)
            DataGridViewDTL.Columns.Item(15).Visible = False             ' 制御機器(DTL)
            DataGridViewSTD.Columns.Item(18).Visible = False             '期限MDL
            DataGridViewSTD.Columns.Item(19).Visible = False             '期限RPI
            LabelCTLMD.Visible = False                      ' 制御機器（DTL）
            LabelMustInput2.Visible = False                      ' 制御機器（DTL）必須項目
            NeptuneComboBoxCTLMD.Visible = False                      ' 制御機器（DTL）コンボボックス
            LabelSMP.Visible = False                      ' SMP文字
            LabelMustInput3.Visible = False                      ' SMP必須項目
            NeptuneComboBoxSMP.Visible = False                      ' シャドウメモリプラグ コンボボックス
            LabelECU_VER_E2.Visible = False                      ' ECUパラメータNo.VerE2
            TxtECU2.Visible = False                      ' ECUパラメータNo.VerE2テキスト
        ElseIf dllSeries = DLLType.LL50A Then           'LL50A
            ' LL50A hides the most items of any series here, including ECU E1, E2 and E4, and
            ' forces STD.
            DataGridViewSTD.Columns.Item(9).Visible = False             ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(10).Visible = False             ' PPU(STD)
            DataGridViewSTD.Columns.Item(17).Visible = False             ' IOフォルト
            DataGridViewSTD.Columns.Item(14).Visible = False              'シーケンサキー
            DataGridViewSTD.Columns.Item(15).Visible = False              'プロセッサキー
            DataGridViewDTL.Columns.Item(15).Visible = False             ' 制御機器(DTL)
            DataGridViewDTL.Columns.Item(13).Visible = False             'プロセッサキー
            DataGridViewSTD.Columns.Item(18).Visible = False             ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False             ' 作成(予定)者 RPI 期限
            LabelCTLMD.Visible = False                      ' 制御機器（DTL）
            LabelMustInput2.Visible = False                      ' 制御機器（DTL）必須項目
            NeptuneComboBoxCTLMD.Visible = False                      ' 制御機器（DTL）コンボボックス
            LabelSMP.Visible = False                      ' SMP文字
            LabelMustInput3.Visible = False                      ' SMP必須項目
            NeptuneComboBoxSMP.Visible = False                      ' シャドウメモリプラグ コンボボックス
            LabelECU_VER_E1.Visible = False                      ' ECUパラメータNo.VerE1
            TxtECU1.Visible = False                      ' ECUパラメータNo.VerE1テキスト
            LabelECU_VER_E2.Visible = False                      ' ECUパラメータNo.VerE2
            TxtECU2.Visible = False                      ' ECUパラメータNo.VerE2テキスト
            LabelECU_VER_E4.Visible = False                      ' ECUパラメータNo.VerE4
            TxtECU4.Visible = False                      ' ECUパラメータNo.VerE4テキスト
            LabelLADDER_USE.Visible = False                      ' LADDER_USE
            LabelMustInput4.Visible = False                      ' LADDER_USE
            NeptuneComboBoxLADDER_SELECT.Visible = False                      ' LADDER_USE
            RadioButtonDTL.Visible = False
            LabelDTL.Visible = False
            DataGridViewDTL.Visible = False
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True

        ElseIf dllSeries = DLLType.V6 Then           'V6
            ' V6 keeps column 16 visible from the series setting above and forces STD.
            DataGridViewSTD.Columns.Item(9).Visible = False             ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(15).Visible = False              'プロセッサキー
            DataGridViewSTD.Columns.Item(10).Visible = False             ' PPU(STD)
            DataGridViewSTD.Columns.Item(17).Visible = False             ' IOフォルト
            DataGridViewDTL.Columns.Item(13).Visible = False             'プロセッサキー
            DataGridViewSTD.Columns.Item(18).Visible = False             ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False             ' 作成(予定)者 RPI 期限
            RadioButtonDTL.Visible = False
            LabelDTL.Visible = False
            DataGridViewDTL.Visible = False
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True
        ElseIf dllSeries = DLLType.IO_V6 Then           'E_NET追加
            ' IO_V6 hides columns 7 through 10 and 20 even though the settings above left other
            ' IO_V6 columns visible, and it forces STD.
            DataGridViewSTD.Columns.Item(7).Visible = False     ' PPU空白PGA
            DataGridViewSTD.Columns.Item(8).Visible = False     ' MSコード(STD)
            DataGridViewSTD.Columns.Item(9).Visible = False     ' 制御機器(STD)
            DataGridViewSTD.Columns.Item(10).Visible = False    ' PPU(STD)
            DataGridViewSTD.Columns.Item(17).Visible = False    ' IOフォルト
            DataGridViewSTD.Columns.Item(14).Visible = False    ' シーケンサキー
            DataGridViewSTD.Columns.Item(15).Visible = False    ' プロセッサキー
            DataGridViewSTD.Columns.Item(20).Visible = False    ' ステーションのタイプ
            DataGridViewDTL.Columns.Item(13).Visible = False    ' プロセッサキー
            DataGridViewSTD.Columns.Item(18).Visible = False    ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False    ' 作成(予定)者 RPI 期限
            LabelCTLMD.Visible = False                          ' 制御機器（DTL）
            LabelMustInput2.Visible = False                     ' 制御機器（DTL）必須項目
            NeptuneComboBoxCTLMD.Visible = False                ' 制御機器（DTL）コンボボックス
            LabelSMP.Visible = False                            ' SMP文字
            LabelMustInput3.Visible = False                     ' SMP必須項目
            NeptuneComboBoxSMP.Visible = False                  ' シャドウメモリプラグ コンボボックス
            LabelECU_VER_E2.Visible = False                     ' ECUパラメータNo.VerE2
            TxtECU2.Visible = False                             ' ECUパラメータNo.VerE2テキスト
            LabelECU_VER_E4.Visible = False                     ' ECUパラメータNo.VerE4
            TxtECU4.Visible = False                             ' ECUパラメータNo.VerE4テキスト
            LabelLADDER_USE.Visible = False                     ' LADDER_USE
            LabelMustInput4.Visible = False                     ' LADDER_USE
            NeptuneComboBoxLADDER_SELECT.Visible = False        ' LADDER_USE
            RadioButtonDTL.Visible = False                      ' MSコードDTL ラジオボタン
            LabelDTL.Visible = False                            ' MSコードDTL ラベル 
            DataGridViewDTL.Visible = False                     ' MSコードDTL テーブル
            ' DTL に選択肢がないため STD に設定
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True
        ElseIf dllSeries = DLLType.AXL50A Then 'AXL
            ' AXL50A hides RPI column 19 but not MDL column 18, so column 18 stays visible from
            ' the reset.
            DataGridViewSTD.Columns.Item(9).Visible = False '制御機器（STD)
            DataGridViewSTD.Columns.Item(10).Visible = False 'PPU(STD)
            DataGridViewSTD.Columns.Item(17).Visible = False 'IOフォルト
            DataGridViewDTL.Columns.Item(15).Visible = False ' 制御機器（DTL）
            DataGridViewDTL.Columns.Item(13).Visible = False 'プロセッサキー
            DataGridViewSTD.Columns.Item(19).Visible = False '作成(予定)者RPI期限
            LabelCTLMD.Visible = False
            LabelMustInput2.Visible = False
            NeptuneComboBoxCTLMD.Visible = False
            LabelSMP.Visible = False
            LabelMustInput3.Visible = False
            NeptuneComboBoxSMP.Visible = False
            LabelECU_VER_E2.Visible = False
            TxtECU2.Visible = False
            LabelECU_VER_E3.Visible = False
            TxtECU3.Visible = False
            LabelECU_VER_E4.Visible = False
            TxtECU4.Visible = False
            RadioButtonDTL.Visible = False
            LabelDTL.Visible = False
            DataGridViewDTL.Visible = False
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True
        ElseIf dllSeries = DLLType.L5C Then 'L5C
            ' L5C keeps PPU column 10 visible, unlike L5PL, LL50A and AXL50A, and forces STD.
            DataGridViewSTD.Columns.Item(9).Visible = False '制御機器（STD）
            DataGridViewSTD.Columns.Item(17).Visible = False 'IOフォルト
            DataGridViewSTD.Columns.Item(15).Visible = False 'シーケンサーキー
            DataGridViewDTL.Columns.Item(15).Visible = False '制御機器（DTL）
            DataGridViewDTL.Columns.Item(13).Visible = False 'ㇷ゚ロセッサーキー
            DataGridViewSTD.Columns.Item(18).Visible = False ' 作成(予定)者 MDL 期限
            DataGridViewSTD.Columns.Item(19).Visible = False ' 作成(予定)者 RPI 期限
            LabelCTLMD.Visible = False
            LabelMustInput2.Visible = False '制御機器DTL必須項目
            NeptuneComboBoxCTLMD.Visible = False '制御機器（DTL）コンボボックス
            LabelSMP.Visible = False
            LabelMustInput3.Visible = False 'SMP必須項目
            NeptuneComboBoxSMP.Visible = False 'シャドウｒメモリープラグ　コンボボックス
            LabelECU_VER_E2.Visible = False
            TxtECU2.Visible = False
            LabelECU_VER_E3.Visible = False
            TxtECU3.Visible = False
            LabelECU_VER_E4.Visible = False
            TxtECU4.Visible = False
            LabelLADDER_USE.Visible = False
            LabelMustInput4.Visible = False ' LADDER_USE
            NeptuneComboBoxLADDER_SELECT.Visible = False ' LADDER_USE
            RadioButtonDTL.Visible = False
            LabelDTL.Visible = False
            DataGridViewDTL.Visible = False
            RadioButtonSTD.Visible = False
            RadioButtonSTD.Checked = True
        End If

    End Sub

End Class
