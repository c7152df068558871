' Drives the system-data dialog: choosing the controller series, editing the system codes in two
' single-row grids (STD and DTL), and writing the result into _l5a_datasystem. Load fills the
' series list, picks the series from the stored data or from the configured DLL series, has the
' MDI fill the three parameter tables (_mscodeSTD, _mscodeDTL, _sysParam), and then builds the
' grid and combo items. The combo handlers keep each _sysParam entry's Data in step with the text
' shown, by mapping displayed text to a stored value through GetSelectionValue. Changing the
' series or PARA_VER rebuilds the items; a PARA_VER change first saves what the user entered and
' puts it back afterwards. OK writes the control values and then the _sysParam values into
' _l5a_datasystem. Upload reads the data from the device and refreshes the whole dialog from it.
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

#Region "Attributes"

#End Region

#Region "Property"    
#End Region

#Region "Controls"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Order matters here: the series items must exist before an index is selected, and the
    ''' selection is made with the change handler detached. The parameter tables must also be filled
    ''' before the item rebuild and set_SYS_FIXED run.
    ''' </summary>
    Private Sub SystemdataForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DialogResult starts as Cancel, so any close other than through OK reports Cancel, and
        ' _path stays empty unless OK supplies a save path.
        _path = String.Empty
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Dim UT30JSERIES As String = My.Resources.Resources.UT30JSERIES

        'UT30Jの選択可能設定
        If Me._l5aProperty.EnabledUT35J = True Then
            ' The Contains checks make this idempotent: UT30J is added only when EnabledUT35J is
            ' set and is not already listed, and it is removed when the flag is off.
            If Me.cboSeries.Items.Contains(UT30JSERIES) = False Then
                Me.cboSeries.Items.Add(UT30JSERIES)
            End If
        Else
            If Me.cboSeries.Items.Contains(UT30JSERIES) = True Then
                Me.cboSeries.Items.Remove(UT30JSERIES)
            End If
        End If
        'UT30Dの選択可能設定
        Me.cboSeries.Items.Add(My.Resources.Resources.UT30DSERIES)
        ' Unlike UT30J, these two entries are appended without a Contains check, after the UT30J
        ' handling.
        Me.cboSeries.Items.Add(My.Resources.Resources.UT30ENTRY)

        ' Without this, setting SelectedIndex below would run cboSeries_SelectedIndexChanged,
        ' which loads the latest PARA_VER for the series and rebuilds the items before the tables
        ' are ready. The handler is attached again after the initial selection.
        RemoveHandler Me.cboSeries.SelectedIndexChanged, AddressOf cboSeries_SelectedIndexChanged
        '初期表示時のSERIES設定
        If Me._l5aStatus.HasSystemdata = False Then
            Dim iSeries As Integer
            ' With no system data loaded, the series comes from the property's SelectedDLLSeries.
            ' A type that is not in the list gives a negative index, and the code then falls back
            ' to index 1.
            iSeries = Me.convertDLLTypeToSeriesIndex(CType(Me._l5aProperty.SelectedDLLSeries, IL5A_Host.DLLType))
            If iSeries < 0 Then
                Me.cboSeries.SelectedIndex = 1 ' disable event
            Else
                Me.cboSeries.SelectedIndex = iSeries
            End If
        Else
            '2011-10-28 Add Start
            Dim [type] As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(Me._l5a_datasystem.GetModel, Me._l5a_datasystem.GetSYS_TYPE1())
            ' With system data loaded, the series follows the data itself, found from its model
            ' and SYS_TYPE1 rather than from the property.
            Me.cboSeries.SelectedIndex = Me.convertDLLTypeToSeriesIndex([type])
            '2011-10-28 Add End

        End If
        AddHandler Me.cboSeries.SelectedIndexChanged, AddressOf cboSeries_SelectedIndexChanged

        ' When system data already exists, upload and series choice are disabled, so the series
        ' stays the one derived from that data.
        Me.ButtonUpload.Enabled = Not Me._l5aStatus.HasSystemdata   '2012-08-02 StartFrom030 Add.
        Me.ButtonUpload.Enabled = Not Me._l5aStatus.HasSystemdata
        Me.cboSeries.Enabled = Not Me._l5aStatus.HasSystemdata     '2012/06/29 Add 1.0.6.リリース PB-019

        '2011-06-16 add start
        Me.DataGridViewDefaultSetting(Me.DataGridViewSTD)
        Me.DataGridViewDefaultSetting(Me.DataGridViewDTL)
        '2011-06-16 add end
        Me.resetNotMustInputColumn()

        'テキストボックス項目を初期化する
        Me.DefaultTextBoxSetting(Me.TxtMCU)
        Me.DefaultTextBoxSetting(Me.TxtDCU)
        Me.DefaultTextBoxSetting(Me.TxtECU1)
        Me.DefaultTextBoxSetting(Me.TxtECU2)
        Me.DefaultTextBoxSetting(Me.TxtECU3)
        Me.DefaultTextBoxSetting(Me.TxtECU4)
        Me.DefaultTextBoxSetting(Me.TextBoxHVER)

        ' This separate data-system instance is the one ButtonUpload_Click later reads the model,
        ' SYS_TYPE1 and SYS_MSTYPE from.
        Me._neptune_l5adatasystem = New IL5A_Host.L5A_DataSystem()
        Me.ChangeSYS_MSTYPE()

        'フォームからモデルコード情報を設定
        Me._mdi = CType(Me.Host, MDIParent)
        ' The MDI fills the three tables here. This must happen before updateSystemFormItem and
        ' set_SYS_FIXED, which read _sysParam(paramIndex.PARA_VER).
        Me._mdi.SetSystemData_ParaInfo(Me._mscodeSTD, Me._mscodeDTL, Me._sysParam)

        '項目のインデックス値を解決
        Me.updateSystemFormItem()
        '表示変更
        Me.set_SYS_FIXED(Me._sysParam(paramIndex.PARA_VER).Data)
    End Sub

    ''' <summary>
    ''' _InitSetting is cleared only once the dialog has finished displaying. ButtonUpload_Click
    ''' sets it again while it refreshes the controls.
    ''' </summary>
    Private Sub SystemdataForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'ダイアログ画面の表示が完了後
        '初期設定完了
        Me._InitSetting = False
    End Sub

    ''' <summary>
    ''' CheckSystemData_OKButtonClick fills path through ByRef when a save dialog is shown. A False
    ''' result leaves the dialog open. If nothing was modified, that function has already closed the
    ''' form with OK and returned True.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' オフラインの場合、書き込む
        Dim path As String = String.Empty
        If Me.CheckSystemData_OKButtonClick(path, False) = False Then
            Exit Sub
        End If

        '2016-08-25 Add Start
        Me._path = String.Empty
        ' _path is left empty unless a save path was actually chosen, which happens only when
        ' system data already existed.
        If String.IsNullOrEmpty(path) = False Then
            Me._path = path
        End If
        '2016-08-25 Add End
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the edited values have been committed to _l5a_datasystem, and also when
    ''' nothing was modified (the form is then just closed with OK). Every Exit Function returns the
    ''' Boolean default False. IsCommunication True skips the overwrite question.
    ''' </summary>
    Private Function CheckSystemData_OKButtonClick(ByRef path As String, ByVal IsCommunication As Boolean, Optional ByVal IsDataSave As Boolean = False) As Boolean
        'Enterキーによるイベント発生時，Modifyの判定を行う
        If IsModified() = False Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Return True
        End If

        'Modelコードを設定対象としないモデルの場合　自動判定
        If _l5aProperty.EnabledMSCodeCheck = True AndAlso OKButunCheckIsComplete(NeptuneComboBoxPARA_VER.Text) = False Then
            ' Exit Function returns False here, so the caller keeps the dialog open for
            ' correction.
            Exit Function
        End If
        If Me.CheckOtherWindowOpened() = False Then
            Exit Function
        End If

        ' The overwrite question is asked only for an offline write over existing system data. Yes
        ' continues, No reports the abort and closes with Cancel, and Cancel returns False and
        ' leaves the dialog open.
        If IsCommunication = False Then
            If _l5aStatus.HasSystemdata Then
                Dim selected As MsgBoxResult
                selected = _host.NeptuneMsgBox(My.Resources.Resources.MSG_N_SYSDATAUPDATE, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                If selected = MsgBoxResult.Yes Then
                    'do nothing 
                ElseIf selected = MsgBoxResult.No Then
                    _host.NeptuneMsgBox(My.Resources.Resources.MSG_N_ABORT_SYSTEMDATA, MsgBoxStyle.Information)
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Return False
                ElseIf selected = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        End If

        If _l5aStatus.HasSystemdata Then
            ' The save dialog fills path. Cancelling it returns False before any data is touched.
            If Me._mdi.SaveFileDialog(True, path) = False Then
                Return False
            End If
        End If

        If _l5aStatus.HasSystemdata Then
            ' Marking the data modified happens only for existing system data, after both the
            ' confirmation and the save path have succeeded.
            _l5a_datasystem.Modified = True
        End If

        Me.Cursor = Cursors.WaitCursor

        'データをクリア(_sysParamは保持)
        '２バイトデータはnew;で初期化すると，最大値が設定されるため対象外とする
        If Me.RadioButtonSTD.Checked Then
            ' The radio button picks which grid, STD or DTL, supplies the system code for the data
            ' system.
            Me.SetSysCode(CodeType.STD)
        Else
            Me.SetSysCode(CodeType.DTL)
        End If

        ' First pass: values are taken from the controls as the user sees them. The _sysParam
        ' block further down overwrites every one of these fields.
        With _l5a_datasystem
            .PARA_VER = NeptuneComboBoxPARA_VER.Text
            .CTLMD = _sysParam(paramIndex.CTLMD).Data
            .DCU_VER = TxtDCU.Text
            .ECU_VER_E1 = TxtECU1.Text
            .ECU_VER_E2 = TxtECU2.Text
            .ECU_VER_E3 = TxtECU3.Text
            .ECU_VER_E4 = TxtECU4.Text
            .LADDER_USE = _sysParam(paramIndex.LADDER_SELECT).Data
            .MCU_VER = TxtMCU.Text
            .SMP = _sysParam(paramIndex.SMP).Data
            .SYS_HVER = TextBoxHVER.Text
        End With

        ' Runs after the control values are written and before the three tables are handed to Host
        ' with the current PARA_VER.
        UpDateParamData()

        ' The STD table is handed to Host before the three STD entries below are overwritten, so
        ' Host gets the values as they were before those assignments.
        Host.Set_TS_PARAMETER_TABLEs(Me._mscodeSTD, _l5a_datasystem.PARA_VER, True)

        '2010-10-29 SUPPORT Add. BGN  
        '選択項目数設定値を撤去する。
        '品目コード：-1
        'レンジ指定：0
        'タグ入力数：0
        Me._mscodeSTD(mscodeIndexSTD.SYS_FIXED2).Data = "0"
        ' These overrides come after the STD table has gone to Host but before SetSysCode(STD)
        ' runs again below, so only that later call sees them.
        Me._mscodeSTD(mscodeIndexSTD.SYS_FIXED3).Data = "0"
        Me._mscodeSTD(mscodeIndexSTD.DUMMY_UT35J).Data = "-1"
        'SYS_MS_TYPE
        Host.Set_TS_PARAMETER_TABLEs(Me._mscodeDTL, _l5a_datasystem.PARA_VER, True)
        'UT30Dの追加パラメータ
        Host.Set_TS_PARAMETER_TABLEs(Me._sysParam, _l5a_datasystem.PARA_VER, True)

        '2010-10-29 SUPPORT Add. END  
        If Me.RadioButtonSTD.Checked Then
            'SET DataSystem
            Me.SetSysCode(CodeType.STD)
            '2015-04-10 add Start
        Else
            'SET DataSystem
            Me.SetSysCode(CodeType.DTL)
            '2015-04-10 Add End
        End If

        ' This block runs last, so its values win over the control values written earlier.
        ' Versions are trimmed, and PARA_VER comes from _sysParam(paramIndex.PARA_VER) rather than from the combo
        ' text.
        With _l5a_datasystem
            .PARA_VER = _sysParam(paramIndex.PARA_VER).Data
            .CTLMD = _sysParam(paramIndex.CTLMD).Data
            ' Trim drops surrounding blanks from the version texts; for example, " 1.00 " is
            ' stored as "1.00".
            .DCU_VER = _sysParam(paramIndex.DCU_VER).Data.Trim
            .ECU_VER_E1 = _sysParam(paramIndex.ECU_VER_E1).Data.Trim
            .ECU_VER_E2 = _sysParam(paramIndex.ECU_VER_E2).Data.Trim
            .ECU_VER_E3 = _sysParam(paramIndex.ECU_VER_E3).Data.Trim
            .ECU_VER_E4 = _sysParam(paramIndex.ECU_VER_E4).Data.Trim
            .LADDER_USE = _sysParam(paramIndex.LADDER_SELECT).Data
            .MCU_VER = _sysParam(paramIndex.MCU_VER).Data.Trim
            .SMP = _sysParam(paramIndex.SMP).Data
            .SYS_HVER = _sysParam(paramIndex.SYS_HVER).Data.Trim
        End With

        ' True tells OK_Button_Click to store the path and close with OK.
        Return True
    End Function

    ''' <summary>
    ''' When focus enters the OK button while system data exists and _ExistMessage is set, the full
    ''' click logic runs without a click.
    ''' </summary>
    Private Sub OK_Button_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Enter
        If _l5aStatus.HasSystemdata AndAlso _ExistMessage Then
            OK_Button_Click(sender, e)
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        'ダイアログの戻り値を返し，本フォームを閉じます
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    ''' <summary>
    ''' On a successful upload, the series combo is moved to the uploaded model's series and the
    ''' whole dialog is refreshed from _neptune_l5adatasystem. Otherwise the DLL type is set again
    ''' from the series currently shown.
    ''' </summary>
    Private Sub ButtonUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpload.Click
        'SystemDataのアップロード

        '2009/04/20 PBPDORG-6   エンジニアリングソフトウェアからの単体通信
        '順序変更　アップロード成功時DLLType変更
        Dim mdi As MDIParent = CType(Me.MdiParent, MDIParent)
        If mdi.ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Upload_Systemdata) = System.Windows.Forms.DialogResult.OK Then
            flgUpload = True '2009/04/20 add 
            Dim tmpType As IL5A_Host.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(Me._neptune_l5adatasystem.GetModel, Me._neptune_l5adatasystem.GetSYS_TYPE1())
            Dim tmpInt As Integer = Me.convertDLLTypeToSeriesIndex(tmpType)
            ' A model that maps to no series gives a negative index, and the combo is then left as
            ' it is.
            If tmpInt >= 0 Then
                RemoveHandler Me.cboSeries.SelectedIndexChanged, AddressOf cboSeries_SelectedIndexChanged
                ' Resetting to -1 with the handler detached means the next assignment is always a
                ' real change, so SelectedIndexChanged fires even when the uploaded series equals
                ' the current one. For example, index 2 goes to -1 silently and then back to 2
                ' with the event raised.
                Me.cboSeries.SelectedIndex = -1
                AddHandler Me.cboSeries.SelectedIndexChanged, AddressOf cboSeries_SelectedIndexChanged
                Me.cboSeries.SelectedIndex = tmpInt     'ここでカレントがMDIParentに送信されDLL設定が行われる      
            End If
            flgUpload = False '2009/04/20 add 

            'SystemDataのアップロード成功時にコードの変換処理を行う
            Me.NeptuneModelcodeToMSCode()
            ' _InitSetting is held True while the radio buttons and window items are reset from
            ' the uploaded data, and cleared at the end.
            Me._InitSetting = True
            'SYS_MSTYPE radio buttons
            If _neptune_l5adatasystem.SYS_MSTYPE = 0 Then
                Me.RadioButtonSTD.Checked = True
            Else
                Me.RadioButtonDTL.Checked = True
            End If

            Me.SettingSystemDataWindow()
            Me.ChangeSYS_MSTYPE()
            _InitSetting = False
        Else
            ' Cancel or failure of the dialog: the DLL type is set again from the series text
            ' still shown, with False as the flag.
            Dim tmpType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(Me.cboSeries.Text)
            mdi.SetDLLTypeByType(tmpType, False)
        End If

    End Sub

    ''' <summary>
    ''' EventHandler 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RadioButtonSTD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSTD.CheckedChanged
        '標準仕様に変更
        Me.SetGridEnabled(Me.DataGridViewSTD, True)
        ' Switching to STD enables only the STD grid. The DTL handler does the mirror image.
        Me.SetGridEnabled(Me.DataGridViewDTL, False)
    End Sub

    ''' <summary>
    ''' EventHandler 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RadioButtonDTL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDTL.CheckedChanged
        '詳細仕様に変更
        If CType(sender, System.Windows.Forms.RadioButton).Checked Then
            ' The DTL grid is made visible only when this button becomes checked; it is never
            ' hidden here.
            If Not Me.DataGridViewDTL.Visible Then
                Me.DataGridViewDTL.Visible = True
            End If
        End If
        Me.SetGridEnabled(Me.DataGridViewSTD, False)
        Me.SetGridEnabled(Me.DataGridViewDTL, True)
    End Sub


    ''' <summary>
    ''' The combo shows display text, while _sysParam stores the matching selection value as a
    ''' string.
    ''' </summary>
    Private Sub NeptuneComboBoxSMP_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles NeptuneComboBoxSMP.SelectionChangeCommitted

        'Compoboxから選択された値を取得し，Data(Value値)を更新する

        Me._sysParam(paramIndex.SMP).Data = Me._sysParam(paramIndex.SMP).GetSelectionValue(NeptuneComboBoxSMP.Text).ToString()

    End Sub

    Private Sub NeptuneComboBoxLADDER_SELECT_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles NeptuneComboBoxLADDER_SELECT.SelectionChangeCommitted
        Me._sysParam(paramIndex.LADDER_SELECT).Data = Me._sysParam(paramIndex.LADDER_SELECT).GetSelectionValue(NeptuneComboBoxLADDER_SELECT.Text).ToString()
    End Sub

    ''' <summary>
    ''' With system data loaded, a CTLMD choice equal to entry 7 of _tmp_sysParam is accepted
    ''' silently. A different choice needs confirmation, and answering No reverts the combo. The
    ''' Finally block runs on every exit, including the early Return and the revert, so the SMP list
    ''' always matches the CTLMD shown.
    ''' </summary>
    Private Sub NeptuneComboBoxCTLMD_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles NeptuneComboBoxCTLMD.SelectionChangeCommitted
        Try

            If Me._l5aStatus.HasSystemdata Then
                ' The comparison is against the selection value of the chosen text, not the text
                ' itself.
                If Me._tmp_sysParam(7).Data.Equals(Me._sysParam(paramIndex.CTLMD).GetSelectionValue(Me.NeptuneComboBoxCTLMD.Text).ToString()) = True Then
                    Me._sysParam(paramIndex.CTLMD).Data = Me._sysParam(paramIndex.CTLMD).GetSelectionValue(Me.NeptuneComboBoxCTLMD.Text).ToString()
                    Return
                ElseIf Me._host.NeptuneMsgBox(My.Resources.Resources.MSG_N_CHANGE_CTLMD, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    ' On No, the combo is reverted and _sysParam(paramIndex.CTLMD) keeps its previous value.
                    Me.NeptuneComboBoxCTLMD.CancelSelectionChangeCommitted()
                    Exit Sub
                End If
            End If
            '制御モードの選択によって, SMPと制御モードの制御を行う
            Me._sysParam(paramIndex.CTLMD).Data = Me._sysParam(paramIndex.CTLMD).GetSelectionValue(Me.NeptuneComboBoxCTLMD.Text).ToString()
        Finally
            ' UT75A_SMP_Special reads the CTLMD combo text, so after a revert it works on the
            ' restored choice.
            Me.UT75A_SMP_Special()
        End Try

    End Sub

    ''' <summary>
    ''' ChangeCheck_PARA_VER decides whether to move from the previous PARA_VER to the new one. If
    ''' accepted, the DLL language ID, _sysParam, SYS_FIXED and the data system are updated, and the
    ''' items are rebuilt with the user's entries kept; if refused, the combo is reverted.
    ''' </summary>
    Private Sub NeptuneComboBoxPARA_VER_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles NeptuneComboBoxPARA_VER.SelectionChangeCommitted
        'NP書込時PARADLLを使用するインスタンスを上書きしない
        Dim prePara As String = CType(Me.NeptuneComboBoxPARA_VER.Items(Me.NeptuneComboBoxPARA_VER.CancelSelectedIndex), String)
        Dim targetPara As String = Me.NeptuneComboBoxPARA_VER.Text

        If Me.ChangeCheck_PARA_VER(prePara, targetPara) = True Then
            Dim eDLLType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(Me.cboSeries.Text)
            Me._mdi.SetPARDLL_LangguageID(eDLLType, targetPara)

            'SYS_FIXED設定
            Me._sysParam(paramIndex.PARA_VER).Data = Me.NeptuneComboBoxPARA_VER.Text
            Me.set_SYS_FIXED(Me._sysParam(paramIndex.PARA_VER).Data)

            Me._l5a_datasystem.PARA_VER = Me.NeptuneComboBoxPARA_VER.Text

            'Target SaveValue（設定変更を管理）
            'PARA_VER,CTLMD,SMP,LADDER_SELECT
            Me.SystemDataSelection_UpDate()
        Else
            Me.NeptuneComboBoxPARA_VER.CancelSelectionChangeCommitted()
        End If
    End Sub

#Region "System Code"
    ''' <summary>
    ''' The STD and DTL painters share one routine and pass their own list of optional columns,
    ''' which resetNotMustInputColumn rebuilds for each series.
    ''' </summary>
    Private Sub DataGridViewDTL_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridViewDTL.CellPainting
        Me.DataGridView_CellPainting(sender, e, Me.NotMustInputCoulum_DTL)
    End Sub
    Private Sub DataGridViewSTD_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridViewSTD.CellPainting
        Me.DataGridView_CellPainting(sender, e, Me.NotMustInputCoulum_STD)
    End Sub

    ''' <summary>
    ''' The outcome of the last cell validation is kept in _validationCancel for other code in the
    ''' class to consult.
    ''' </summary>
    Private Sub DataGridViewSTD_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridViewSTD.CellValidating
        Me.DataGridView_CellValidating(sender, e, Me._mscodeSTD)
        Me._validationCancel = e.Cancel
    End Sub

    Private Sub DataGridViewDTL_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridViewDTL.CellValidating
        Me.DataGridView_CellValidating(sender, e, Me._mscodeDTL)

        Me._validationCancel = e.Cancel

    End Sub
#End Region

    ''' <summary>
    ''' The check compares the exact type, so combo-box editing controls are left alone and only
    ''' text cells get these limits. They are applied again on every edit, since the grid hands out
    ''' its editing control anew each time.
    ''' </summary>
    Private Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridViewDTL.EditingControlShowing, DataGridViewSTD.EditingControlShowing
        '文字の編集ならば、e.Controlを編集元の
        'TextBoxにキャストできる
        If e.Control.GetType() Is GetType(DataGridViewTextBoxEditingControl) Then
            '編集のためのTextBoxを取得
            txtEditBox = CType(e.Control, DataGridViewTextBoxEditingControl)

            'TextBoxコントロールのPasteメソッドは、半角文字チェックは行われません
            txtEditBox.ImeMode = ImeMode.Disable

            '右クリックメニューを表示しないようにする
            txtEditBox.ContextMenuStrip = New ContextMenuStrip()

            '入力数を制限する
            txtEditBox.MaxLength = 5
        End If
    End Sub

    ''' <summary>
    ''' EventHandler 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSeries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSeries.SelectedIndexChanged
        'program changed
        Me._mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Enabled = True
        ' Both SYS_FIXED entries are enabled again before the rebuild, so a setting from the
        ' previous series does not carry over.
        Me._mscodeDTL(mscodeIndexDTL.SYS_FIXED).Enabled = True

        ' A new series always starts at the latest PARA_VER that Host reports for its DLL type.
        Dim modelDLLType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(Me.cboSeries.Text)
        Dim PARA_VER As String = Me.Host.GetLatestPARA_VER(modelDLLType)
        Me._mdi.SetPARDLL_LangguageID(modelDLLType, PARA_VER)

        Me.updateSystemFormItem()
        ' set_SYS_FIXED reads the PARA_VER held in _sysParam after the rebuild.
        Me.set_SYS_FIXED(Me._sysParam(paramIndex.PARA_VER).Data)

        'SystemdataGrid_NotMustInputCoulmは，シリーズごとに相違する設定を対象とする
        Me.resetNotMustInputColumn()

    End Sub

    'PARA_VER変更時の項目更新
    Private Sub SystemDataSelection_UpDate()

        '2009/02 D_Sys　１段化 Neptuneデータ変換
        Dim STD_Table As System.Collections.Hashtable
        Dim DTL_Table As System.Collections.Hashtable
        Dim Control_Table As System.Collections.Hashtable
        '2016-08-25 Add Start
        STD_Table = New Collections.Hashtable
        DTL_Table = New Collections.Hashtable
        Control_Table = New Collections.Hashtable
        ' The current entries are captured before updateSystemFormItem rebuilds the grids and
        ' combos, and written back afterwards. Values that are still valid under the new PARA_VER
        ' therefore survive the change.
        Me.SystemDataSelectionGet(STD_Table, DTL_Table, Control_Table)
        '2016-08-25 Add End

        'DataGridView＆ComboBox更新
        Me.updateSystemFormItem()

        Me.SystemDataSelectionSet(STD_Table, DTL_Table, Control_Table)

    End Sub

    ''' <summary>
    ''' Only row 0 of each grid is read, keyed by column index, and the other controls are keyed by
    ''' their Name. Hashtable.Add throws on a duplicate key, so the tables passed in must be empty,
    ''' as the fresh ones from SystemDataSelection_UpDate are.
    ''' </summary>
    Private Sub SystemDataSelectionGet(ByRef STD_Table As System.Collections.Hashtable, ByRef DTL_Table As System.Collections.Hashtable, ByRef Control_Table As System.Collections.Hashtable)
        Dim Table_Index As Integer

        'GridView Data Set..
        For Table_Index = 0 To Me.DataGridViewSTD.ColumnCount - 1
            STD_Table.Add(Table_Index, Me.DataGridViewSTD.Item(Table_Index, 0).Value)
        Next
        For Table_Index = 0 To Me.DataGridViewDTL.ColumnCount - 1
            DTL_Table.Add(Table_Index, Me.DataGridViewDTL.Item(Table_Index, 0).Value)
        Next

        'Control Data Set..
        Control_Table.Add(Me.RadioButtonDTL.Name, Me.RadioButtonDTL.Checked)
        Control_Table.Add(Me.RadioButtonSTD.Name, Me.RadioButtonSTD.Checked)

        Control_Table.Add(Me.NeptuneComboBoxCTLMD.Name, Me.NeptuneComboBoxCTLMD.Text)
        Control_Table.Add(Me.NeptuneComboBoxSMP.Name, Me.NeptuneComboBoxSMP.Text)
        Control_Table.Add(Me.NeptuneComboBoxLADDER_SELECT.Name, Me.NeptuneComboBoxLADDER_SELECT.Text)

        Control_Table.Add(Me.TxtMCU.Name, Me.TxtMCU.Text)
        Control_Table.Add(Me.TxtDCU.Name, Me.TxtDCU.Text)
        Control_Table.Add(Me.TxtECU1.Name, Me.TxtECU1.Text)
        Control_Table.Add(Me.TxtECU2.Name, Me.TxtECU2.Text)
        Control_Table.Add(Me.TxtECU3.Name, Me.TxtECU3.Text)
        Control_Table.Add(Me.TxtECU4.Name, Me.TxtECU4.Text)
        Control_Table.Add(Me.TextBoxHVER.Name, Me.TextBoxHVER.Text)
    End Sub

    ''' <summary>
    ''' Text boxes and the STD radio button are restored as they were. A combo is restored only if
    ''' its saved text is still one of its items, and its _sysParam Data is then worked out again
    ''' from that text. Otherwise the combo keeps what the rebuild set.
    ''' </summary>
    Private Sub SystemDataSelectionSet(ByVal STD_Table As System.Collections.Hashtable, ByVal DTL_Table As System.Collections.Hashtable, ByVal Control_Table As System.Collections.Hashtable)

        '2009/02 D_Sys　１段化 Neptuneデータ変換

        '''''''''''''''''''''''''''''''
        'GridView ComboBox SelectedIndex 設定に変更
        Me.SystemDataComboboxSelectionSet(Me.DataGridViewSTD, STD_Table)
        Me.SystemDataComboboxSelectionSet(Me.DataGridViewDTL, DTL_Table)

        'Data aset
        Me.RadioButtonSTD.Checked = CType(Control_Table(Me.RadioButtonSTD.Name), Boolean)

        Me.TxtMCU.Text = Control_Table(Me.TxtMCU.Name).ToString()
        Me.TxtDCU.Text = Control_Table(Me.TxtDCU.Name).ToString()
        Me.TxtECU1.Text = Control_Table(Me.TxtECU1.Name).ToString()
        Me.TxtECU2.Text = Control_Table(Me.TxtECU2.Name).ToString()
        Me.TxtECU3.Text = Control_Table(Me.TxtECU3.Name).ToString()
        Me.TxtECU4.Text = Control_Table(Me.TxtECU4.Name).ToString()
        Me.TextBoxHVER.Text = Control_Table(Me.TextBoxHVER.Name).ToString()

        '''''''''''''''''''''''''''''''
        'NeptuneComboBox SelectedIndex 設定に変更
        If Me.NeptuneComboBoxCTLMD.Items.Contains(Control_Table(Me.NeptuneComboBoxCTLMD.Name)) Then
            ' For example, if the rebuilt CTLMD list no longer has the saved text, both the combo
            ' and _sysParam(CTLMD).Data keep the values the rebuild gave them.
            Me.NeptuneComboBoxCTLMD.Text = Control_Table(Me.NeptuneComboBoxCTLMD.Name).ToString()
            Me._sysParam(paramIndex.CTLMD).Data = Me._sysParam(paramIndex.CTLMD).GetSelectionValue(NeptuneComboBoxCTLMD.Text).ToString()
        End If

        If Me.NeptuneComboBoxSMP.Items.Contains(Control_Table(Me.NeptuneComboBoxSMP.Name)) Then
            Me.NeptuneComboBoxSMP.Text = Control_Table(Me.NeptuneComboBoxSMP.Name).ToString()
            Me._sysParam(paramIndex.SMP).Data = Me._sysParam(paramIndex.SMP).GetSelectionValue(NeptuneComboBoxSMP.Text).ToString()
        End If

        If Me.NeptuneComboBoxLADDER_SELECT.Items.Contains(Control_Table(Me.NeptuneComboBoxLADDER_SELECT.Name)) Then
            Me.NeptuneComboBoxLADDER_SELECT.Text = Control_Table(Me.NeptuneComboBoxLADDER_SELECT.Name).ToString()
            Me._sysParam(paramIndex.LADDER_SELECT).Data = Me._sysParam(paramIndex.LADDER_SELECT).GetSelectionValue(NeptuneComboBoxLADDER_SELECT.Text).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Writes the saved values back into row 0, column by column. A key the table lacks gives
    ''' Nothing from the Hashtable indexer.
    ''' </summary>
    Private Sub SystemDataComboboxSelectionSet(ByVal Grid As System.Windows.Forms.DataGridView, ByVal GridHashTable As System.Collections.Hashtable)

        '2009/02 D_Sys　１段化 Neptuneデータ変換

        '''''''''''''''''''''''''''''''
        'GridView ComboBox SelectedIndex 設定に変更
        For Grid_Column As Integer = 0 To Grid.ColumnCount - 1
            ' Each visible cell is made current in turn before it is written.
            If Grid.Item(Grid_Column, 0).Visible Then
                Grid.CurrentCell = Grid.Item(Grid_Column, 0)
            End If
            ' Combo cells are recognised by the name of their editing control type. They accept a
            ' saved value only when its text is one of the cell's items, so a value the rebuilt
            ' list dropped is not forced in.
            If Grid.Item(Grid_Column, 0).EditType.Name.Equals("DataGridViewComboBoxEditingControl") Then
                'BOF comboBox syscode-----------------------------------------
                Dim Grid_Cell As System.Windows.Forms.DataGridViewComboBoxCell = CType(Grid.Item(Grid_Column, 0), DataGridViewComboBoxCell)

                Dim viewCellKey As String = String.Empty
                ' A missing or Nothing saved value becomes an empty key, which is matched against
                ' the items like any other.
                If IsNothing(GridHashTable(Grid_Column)) = False Then
                    viewCellKey = GridHashTable(Grid_Column).ToString()
                End If
                If Grid_Cell.Items.Contains(viewCellKey) Then
                    Grid.Item(Grid_Column, 0).Value = GridHashTable(Grid_Column)
                End If
            Else
                ' Cells that are not combo cells take the saved value as it is, which may be
                ' Nothing.
                Grid.Item(Grid_Column, 0).Value = GridHashTable(Grid_Column)
            End If

        Next

        ' Afterwards the first visible cell is made current and then deselected, so the grid does
        ' not show a highlighted selection.
        For Grid_Column As Integer = 0 To Grid.ColumnCount - 1
            If Grid.Item(Grid_Column, 0).Visible Then
                Grid.CurrentCell = Grid.Item(Grid_Column, 0)
                Grid.CurrentCell.Selected = False
                Exit For

            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns False only when the user refuses the change, and True in every other case. The
    ''' question is asked only for UT30 or UT30R at PARA_VER 1.2.3 or later, and only when the value
    ''' moves from 0 to non-zero.
    ''' </summary>
    Private Function check_SYS_GUIDE_UT3_R10203Later(ByVal BeforeValue As Integer, ByVal AfterValue As Integer) As Boolean
        'UT30 , UT30R R10203以降MSTYPEROW追加
        '制御モードSTD->DTLに変更し、Excel側の保存処理、DATAGRID変更時の制御を判定する
        Dim isEffective As Boolean = True      '２点目の判定 cancelフラグ
        Dim UTTargetTypes As IL5A_Host.DLLType() = New IL5A_Host.DLLType() {IL5A_Host.DLLType.UT30, IL5A_Host.DLLType.UT30R}
        Dim nowSelectType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(cboSeries.Text)
        If UTTargetTypes.Contains(nowSelectType) Then
            ' The first character of PARA_VER is dropped and the rest is parsed as a Version. For
            ' example, "V1.2.3" gives 1.2.3, which compares equal to Version(1, 2, 3), so the
            ' check applies, while "V1.2.2" does not. Text that is not in version form makes the
            ' constructor throw.
            Dim ver As New System.Version(_sysParam(paramIndex.PARA_VER).Data.Substring(1))  '制御モード行対象パラメータ
            If ver.CompareTo(New System.Version(1, 2, 3)) >= 0 Then
                ' 値判定　標準仕様(0)時のみ変更の是非を問う
                If (BeforeValue = 0) And (AfterValue <> 0) Then
                    Dim msg As String = My.Resources.Resources.MSG_Q_CHANGE_MSTYPE
                    Dim paraName As String = "UNI, P.UNI"
                    msg = msg.Replace("@PARA@", paraName)
                    ' The placeholder @PARA@ in the message is replaced with the parameter names
                    ' before it is shown.
                    Dim result As Integer = Me.Host.NeptuneMsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                    If result = MsgBoxResult.No Then
                        isEffective = False
                    End If
                End If
            End If
        End If
        Return isEffective
    End Function
    ''' <summary>
    ''' Keeps the first SMP selection item in the SMP combo only when the current CTLMD allows it.
    ''' When CTLMD rules it out, the item is removed, and the user is told if the current SMP
    ''' selection value is 0.
    ''' </summary>
    Private Sub UT75A_SMP_Special()
        'UT75A制御モードSMPValue50msに連動するSMP-> 50msを隠蔽する
        Dim isAdd As Boolean = False
        ' The CTLMD and SMP values come from mapping the combo text through GetSelectionValue, not
        ' from _sysParam Data.
        If (Me.SMP_50ms_IsNone(_sysParam(paramIndex.CTLMD).GetSelectionValue(Me.NeptuneComboBoxCTLMD.Text))) Then
            If (_sysParam(paramIndex.SMP).GetSelectionValue(Me.NeptuneComboBoxSMP.Text) = 0) Then
                Me._host.NeptuneMsgBox(My.Resources.Resources.MSG_I_CHANGE_SMP_UT75A, MsgBoxStyle.Information)
            End If
            isAdd = False
        Else
            isAdd = True
        End If
        Me.addremoveSMP50ms_UT75A(isAdd)
    End Sub
    ''' <summary>
    ''' 制御モードにより50が選択可能かどうか判定する
    ''' </summary>
    ''' <param name="CTLMDValue"></param>
    ''' <returns>False 制御モードが50を許さない</returns>
    ''' <remarks></remarks>
    Private Function SMP_50ms_IsNone(ByVal CTLMDValue As Integer) As Boolean
        ' Returns True only for the UT75A series with a CTLMD value of 4 or 11. Every other series
        ' or value gives False.
        Dim returnValue As Boolean = False
        Dim nowSelectType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(cboSeries.Text)
        If nowSelectType = IL5A_Host.DLLType.UT75A Then
            If (CTLMDValue = 4 Or _
                CTLMDValue = 11) Then
                returnValue = True
            End If
        End If
        Return returnValue
    End Function
    Private Sub addremoveSMP50ms_UT75A(ByVal IsAdd As Boolean)
        ' The previous position is taken before the item list changes, so removing the first item
        ' can still be detected.
        Dim BeforeIndex As Integer = _sysParam(paramIndex.SMP).GetSelectionIndex(Me.NeptuneComboBoxSMP.Text)
        Dim ItemName As String = _sysParam(paramIndex.SMP).SelectionItems(0).Item
        If IsAdd Then
            If Me.NeptuneComboBoxSMP.Items.Contains(ItemName) = False Then
                Me.NeptuneComboBoxSMP.Items.Insert(0, ItemName)
            End If
        Else
            If Me.NeptuneComboBoxSMP.Items.Contains(ItemName) Then
                Me.NeptuneComboBoxSMP.Items.Remove(ItemName)
            End If
            ' If the removed first item was the one selected, index 0 now selects the item that
            ' followed it. For example, [A, B, C] with A selected becomes [B, C] with B selected.
            If BeforeIndex = 0 Then
                Me.NeptuneComboBoxSMP.SelectedIndex = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' SystemDataWindow 入力不要列を更新する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub resetNotMustInputColumn()
        ' The columns listed are the ones that need no input. The UT30D series gets seven STD
        ' columns; every other series gets four. The DTL list always has five.
        Dim nowSelectType As IL5A_Host.DLLType = Me.convertSeriesToDLLType(cboSeries.Text)
        If nowSelectType = IL5A_Host.DLLType.UT30D Then
            ' ReDim without Preserve creates a new array, and the bound is the upper index: 6
            ' gives seven slots, 0 through 6.
            ReDim Me.NotMustInputCoulum_STD(6)
            'STD基本配置
            Me.NotMustInputCoulum_STD(0) = 6    'STD品目コード
            Me.NotMustInputCoulum_STD(1) = 7    'STDスン数
            Me.NotMustInputCoulum_STD(2) = 8    'STDタグ数
            Me.NotMustInputCoulum_STD(3) = 20   'SYS_TAG_HIN_LOCK
            Me.NotMustInputCoulum_STD(4) = 12
            Me.NotMustInputCoulum_STD(5) = 4
            Me.NotMustInputCoulum_STD(6) = 5
        Else
            ReDim Me.NotMustInputCoulum_STD(3)
            'STD基本配置
            Me.NotMustInputCoulum_STD(0) = 6    'STD品目コード
            Me.NotMustInputCoulum_STD(1) = 7    'STDスン数
            Me.NotMustInputCoulum_STD(2) = 8    'STDタグ数
            Me.NotMustInputCoulum_STD(3) = 20   'SYS_TAG_HIN_LOCK
        End If
        ' The DTL list does not depend on the series.
        ReDim Me.NotMustInputCoulum_DTL(4)
        'DTL基本配置
        Me.NotMustInputCoulum_DTL(0) = 2  'MSMP
        Me.NotMustInputCoulum_DTL(1) = 3  'TSMP
        Me.NotMustInputCoulum_DTL(2) = 4  'SMP
        Me.NotMustInputCoulum_DTL(3) = 6  'STDコード
        Me.NotMustInputCoulum_DTL(4) = 18 'LAD_TAG_CHECK。v1.221
    End Sub

#End Region

End Class
