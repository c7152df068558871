' Fills the form's model-code tables (standard and detailed) and its version parameters from the
' data system for the selected series, then shows them in two single-row grids, combo boxes,
' labels and text boxes. InitializeTS_PARAMETER_TABLE writes the Data of _mscodeSTD, _mscodeDTL
' and _sysParam. SettingSystemDataWindow only reads those tables, so the values appear only if it
' runs after the initialization. Both methods take the DLL type from the text of cboSeries. When
' _l5aStatus.HasSystemdata is set, the model column is locked and the parameter-version list holds
' only the current value.
Option Explicit On

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

#Region "System data バージョン、モデルコード初期割り当て"

    ''' <summary>
    ''' Only the Data of each entry is written here. Names, selection lists and the Enabled and
    ''' Visible flags are left as they are, so the grids and labels built later keep their layout
    ''' and show the new values.
    ''' </summary>
    Private Sub InitializeTS_PARAMETER_TABLE()

        ' モデルコード（標準）データ割り当て（業務機能共通 No.058）
        _mscodeSTD(mscodeIndexSTD.SYS_MSTYPE).Data = 0.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_MSTYPE).Data = 0.ToString

        ' The series text picks the DLL type, and Initialize must run before the reads below.
        ' Every SYSCODE_STD, SYSCODE_DTL and version value copied afterwards is read from the data
        ' system in the state Initialize leaves it.
        Dim dllType As L5A_MNG.IL5A_Host.DLLType = convertSeriesToDLLType(Me.cboSeries.Text)

        _l5a_datasystem.Initialize(dllType)

        ' モデルコード(標準)テーブルにインポート
        _mscodeSTD(mscodeIndexSTD.SYS_MODEL).Data = _l5a_datasystem.SYSCODE_STD.SYS_MODEL.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_TYPE1).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE1.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_TYPE2).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE2.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_TYPE3).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE3.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_GUIDE).Data = _l5a_datasystem.SYSCODE_STD.SYS_GUIDE.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED1.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_FIXED2).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED2.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_FIXED3).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED3.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_RSPDI).Data = _l5a_datasystem.SYSCODE_STD.SYS_RSPDI.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_LPS).Data = _l5a_datasystem.SYSCODE_STD.SYS_LPS.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_PWR).Data = _l5a_datasystem.SYSCODE_STD.SYS_PWR.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_TREAT).Data = _l5a_datasystem.SYSCODE_STD.SYS_TREAT.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_HBA).Data = _l5a_datasystem.SYSCODE_STD.SYS_HBA.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_PROG).Data = _l5a_datasystem.SYSCODE_STD.SYS_PROG.ToString

        _mscodeSTD(mscodeIndexSTD.SYS_CP).Data = _l5a_datasystem.SYSCODE_STD.SYS_CP.ToString
        ' SYS_TOKU is assigned as it is, without ToString, unlike its neighbours; the detailed
        ' table does the same further down.
        _mscodeSTD(mscodeIndexSTD.SYS_TOKU).Data = _l5a_datasystem.SYSCODE_STD.SYS_TOKU
        _mscodeSTD(mscodeIndexSTD.DUMMY_UT35J).Data = _l5a_datasystem.SYSCODE_STD.DUMMY_UT35J.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_RET).Data = _l5a_datasystem.SYSCODE_STD.SYS_RET.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_REMOTE_AI).Data = _l5a_datasystem.SYSCODE_STD.SYS_REMOTE_AI.ToString
        'E>>> 20130808 分合算設定追加
        _mscodeSTD(mscodeIndexSTD.SYS_AL).Data = _l5a_datasystem.SYSCODE_STD.SYS_AL.ToString
        _mscodeSTD(mscodeIndexSTD.SYS_PT).Data = _l5a_datasystem.SYSCODE_STD.SYS_PT.ToString
        'E<<<
        '>>>20131217 基板モデルコード追加
        _mscodeSTD(mscodeIndexSTD.SYS_MDL).Data = _l5a_datasystem.SYSCODE_STD.SYS_MDL.ToString
        '<<<
        _mscodeSTD(mscodeIndexSTD.SYS_RSP).Data = _l5a_datasystem.SYSCODE_STD.SYS_RSP.ToString


        ' モデルコード(詳細)テーブルにインポート
        _mscodeDTL(mscodeIndexDTL.SYS_MODEL).Data = _l5a_datasystem.SYSCODE_DTL.SYS_MODEL.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_TYPE1).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE1.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_TYPE2).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE2.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_TYPE3).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE3.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_GUIDE).Data = _l5a_datasystem.SYSCODE_DTL.SYS_GUIDE.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_FIXED).Data = _l5a_datasystem.SYSCODE_DTL.SYS_FIXED.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_OUTPUT1).Data = _l5a_datasystem.SYSCODE_DTL.SYS_OUTPUT1.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_OUTPUT2).Data = _l5a_datasystem.SYSCODE_DTL.SYS_OUTPUT2.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_PWR).Data = _l5a_datasystem.SYSCODE_DTL.SYS_PWR.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_TREAT).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TREAT.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_HBA).Data = _l5a_datasystem.SYSCODE_DTL.SYS_HBA.ToString

        _mscodeDTL(mscodeIndexDTL.SYS_RET).Data = _l5a_datasystem.SYSCODE_DTL.SYS_RET.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_PROG).Data = _l5a_datasystem.SYSCODE_DTL.SYS_PROG.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_E1).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E1.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_E2).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E2.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_E3).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E3.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_E4).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E4.ToString
        _mscodeDTL(mscodeIndexDTL.SYS_TOKU).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TOKU

        '  バージョン情報
        _sysParam(paramIndex.MCU_VER).Data = _l5a_datasystem.MCU_VER
        _sysParam(paramIndex.DCU_VER).Data = _l5a_datasystem.DCU_VER
        _sysParam(paramIndex.ECU_VER_E1).Data = _l5a_datasystem.ECU_VER_E1
        _sysParam(paramIndex.ECU_VER_E2).Data = _l5a_datasystem.ECU_VER_E2
        _sysParam(paramIndex.ECU_VER_E3).Data = _l5a_datasystem.ECU_VER_E3
        _sysParam(paramIndex.ECU_VER_E4).Data = _l5a_datasystem.ECU_VER_E4
        'NPTPAR_VER
        _sysParam(paramIndex.PARA_VER).Data = _host.GetLatestPARA_VER()

        'SYS_HVER
        _sysParam(paramIndex.SYS_HVER).Data = _l5a_datasystem.SYS_HVER

    End Sub
#End Region
#Region "System data ウィンドウ設定"
    ''' <summary>
    ''' Rebuilds the grid as one column per parameter and a single row. Each column is keyed by the
    ''' parameter's KeyName. SELECT parameters get a combo-box cell; every other type shows its Data
    ''' as text.
    ''' </summary>
    Private Sub SetDataGridViewColumn(ByRef dataGridView As DataGridView, _
                                      ByVal param() As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE)

        '------------------------
        '  共通変数
        '------------------------
        Dim strHeader As String = My.Resources.Resources.SYS_ROWHEADER_READONLY
        Dim strKeyName As String = ""
        Dim cell As DataGridViewComboBoxCell
        Dim sublistKey As String

        Dim KeyNumer As Integer


        '------------------------
        '  カラム情報の設定
        '------------------------
        ' カラム項目をすべて非表示（イベントを削除してから実施）
        If dataGridView.Equals(Me.DataGridViewSTD) Then
            ' The validation handler is detached while the grid is cleared, so removing cells does
            ' not run validation on them. Because it is removed before being added back, repeated
            ' calls do not stack duplicate subscriptions. Any grid other than DataGridViewSTD is
            ' treated as the detailed grid.
            RemoveHandler Me.DataGridViewSTD.CellValidating, AddressOf DataGridViewSTD_CellValidating
        Else
            RemoveHandler Me.DataGridViewDTL.CellValidating, AddressOf DataGridViewDTL_CellValidating
        End If

        dataGridView.Columns.Clear()
        dataGridView.Rows.Clear()

        If dataGridView.Equals(Me.DataGridViewSTD) Then
            AddHandler Me.DataGridViewSTD.CellValidating, AddressOf DataGridViewSTD_CellValidating
        Else
            AddHandler Me.DataGridViewDTL.CellValidating, AddressOf DataGridViewDTL_CellValidating
        End If

        ' Each header is two spaces plus the parameter name. A disabled parameter shows the
        ' read-only header resource instead, so a disabled "X" appears as two spaces plus that
        ' resource text rather than "  X".
        For KeyNumer = 0 To param.Length - 1
            strKeyName = param(KeyNumer).Name
            If param(KeyNumer).Enabled = False Then
                strKeyName = strHeader
            End If
            dataGridView.Columns.Add(param(KeyNumer).KeyName, "  " + strKeyName)
        Next

        '------------------------
        '  行情報の設定
        '------------------------
        dataGridView.Rows.Add(1)
        For KeyNumer = 0 To param.Length - 1
            Select Case param(KeyNumer).ParaType
                Case L5A_MNG.IL5A_Host.TS_PARAMETER_TYPE.SELECT
                    '選択リストが存在する場合にはコンボボックスセルを設定する
                    cell = New DataGridViewComboBoxCell
                    ' The list is built from SelectionItemCount entries, while the check below
                    ' tests whether SelectionItems is Nothing.
                    For SelecttionKeyNumer As Integer = 0 To param(KeyNumer).SelectionItemCount - 1
                        sublistKey = param(KeyNumer).SelectionItems(SelecttionKeyNumer).Item
                        cell.Items.Add(sublistKey)
                    Next
                    dataGridView.Item(KeyNumer, 0) = cell
                    'データがある場合にはコンボボックスのインデックスを設定する
                    If IsNothing(param(KeyNumer).SelectionItems) = False Then
                        Dim dataIndex As Integer = 0
                        ' Data must parse as an integer, and GetSelectionIndex turns that value
                        ' into a list position. Non-numeric Data, such as blank text, or a
                        ' negative index leaves the cell without a value.
                        If Int32.TryParse(param(KeyNumer).Data, dataIndex) = True Then
                            Dim selectionIndex As Integer = param(KeyNumer).GetSelectionIndex(dataIndex)
                            If selectionIndex >= 0 Then
                                dataGridView.Item(KeyNumer, 0).Value = cell.Items(selectionIndex)
                            End If
                        End If
                    End If
                    ' The cell is read-only when the parameter is disabled. Once system data
                    ' exists, the PNO_SYS_MODEL cell is locked even when the parameter is enabled.
                    dataGridView.Item(KeyNumer, 0).ReadOnly = Not param(KeyNumer).Enabled

                    If _l5aStatus.HasSystemdata Then
                        If param(KeyNumer).KeyName.Equals("PNO_SYS_MODEL") Then
                            dataGridView.Item(KeyNumer, 0).ReadOnly = True
                        End If
                    End If

                ' Trailing spaces are trimmed from Data before it is shown.
                Case Else
                    '選択リストが存在しない場合にはデータの設定を行う
                    dataGridView.Item(KeyNumer, 0).Value = param(KeyNumer).Data.TrimEnd()
            End Select

            ' Hidden columns still hold their values; only their display follows the Visible flag.
            dataGridView.Columns(KeyNumer).Visible = param(KeyNumer).Visible
        Next

    End Sub


    ''' <summary>
    ''' Shows the already-filled tables in the window, first the two grids, then the version combo
    ''' boxes, labels and text boxes.
    ''' </summary>
    Private Sub SettingSystemDataWindow()
        ' モデルコード（標準）データ
        SetDataGridViewColumn(Me.DataGridViewSTD, _mscodeSTD)
        ' モデルコード（詳細）データ
        SetDataGridViewColumn(Me.DataGridViewDTL, _mscodeDTL)


        '  バージョン情報
        Me.NeptuneComboBoxPARA_VER.Items.Clear()
        ' With existing system data the list holds only the stored version, so the user cannot
        ' pick another. Otherwise it offers the host's full list. The displayed text is the stored
        ' version in both cases.
        If (_l5aStatus.HasSystemdata) Then
            Me.NeptuneComboBoxPARA_VER.Items.Add(_sysParam(paramIndex.PARA_VER).Data)
        Else
            Me.NeptuneComboBoxPARA_VER.Items.AddRange(_host.NPTPAR_LIST())
        End If
        Me.NeptuneComboBoxPARA_VER.Text = _sysParam(paramIndex.PARA_VER).Data

        ' The drop-down height is set to CTLMD's item count, so the whole list shows at once.
        Me.NeptuneComboBoxCTLMD.MaxDropDownItems = _sysParam(paramIndex.CTLMD).SelectionItemCount
        AddComboBoxItems(Me.NeptuneComboBoxCTLMD, _sysParam(paramIndex.CTLMD))
        AddComboBoxItems(Me.NeptuneComboBoxSMP, _sysParam(paramIndex.SMP))
        ' This is called after the SMP combo has been filled and its selection set.
        UT75A_SMP_Special()

        AddComboBoxItems(Me.NeptuneComboBoxLADDER_SELECT, _sysParam(paramIndex.LADDER_SELECT))

        '機種に応じてコントロールのEnabledを変える
        Dim dllType As L5A_MNG.IL5A_Host.DLLType = convertSeriesToDLLType(Me.cboSeries.Text)
        ' Enabling by series runs after all combo boxes are filled.
        setEnableItemBySeries(dllType)


        Me.LabelPARA_VER.Text = GetLabelData(_sysParam(paramIndex.PARA_VER))
        Me.LabelCTLMD.Text = GetLabelData(_sysParam(paramIndex.CTLMD))
        Me.LabelSMP.Text = GetLabelData(_sysParam(paramIndex.SMP))
        ' This label shows only the name, unlike the others, which add the DCU name through
        ' GetLabelData.
        Me.LabelLADDER_USE.Text = _sysParam(paramIndex.LADDER_SELECT).Name

        Me.LabelHVER.Text = GetLabelData(_sysParam(paramIndex.SYS_HVER))

        Me.LabelMCU_VER.Text = GetLabelData(_sysParam(paramIndex.MCU_VER))
        Me.LabelDCU_VER.Text = GetLabelData(_sysParam(paramIndex.DCU_VER))
        Me.LabelECU_VER_E1.Text = GetLabelData(_sysParam(paramIndex.ECU_VER_E1))
        Me.LabelECU_VER_E2.Text = GetLabelData(_sysParam(paramIndex.ECU_VER_E2))
        Me.LabelECU_VER_E3.Text = GetLabelData(_sysParam(paramIndex.ECU_VER_E3))
        Me.LabelECU_VER_E4.Text = GetLabelData(_sysParam(paramIndex.ECU_VER_E4))

        ' The version text boxes show Data with trailing spaces trimmed, matching the grid cells.
        Me.TextBoxHVER.Text = _sysParam(paramIndex.SYS_HVER).Data.TrimEnd()

        Me.TxtMCU.Text = _sysParam(paramIndex.MCU_VER).Data.TrimEnd()
        Me.TxtDCU.Text = _sysParam(paramIndex.DCU_VER).Data.TrimEnd()
        Me.TxtECU1.Text = _sysParam(paramIndex.ECU_VER_E1).Data.TrimEnd()
        Me.TxtECU2.Text = _sysParam(paramIndex.ECU_VER_E2).Data.TrimEnd()
        Me.TxtECU3.Text = _sysParam(paramIndex.ECU_VER_E3).Data.TrimEnd()
        Me.TxtECU4.Text = _sysParam(paramIndex.ECU_VER_E4).Data.TrimEnd()
    End Sub

    ''' <summary>
    ''' Clears the combo box and returns it empty when SelectionItems is Nothing. Otherwise it
    ''' copies each item's text and selects the entry matching the integer in Data. Unlike the grid,
    ''' the list length here comes from SelectionItems.Length, not SelectionItemCount.
    ''' </summary>
    Private Sub AddComboBoxItems(ByRef NeptuneComboBox As NeptuneComboBox, ByVal param As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE)

        NeptuneComboBox.Items.Clear()
        If IsNothing(param.SelectionItems) = True Then
            Return
        End If

        Dim items(param.SelectionItems.Length - 1) As String
        For index As Integer = 0 To param.SelectionItems.Length - 1
            items(index) = param.SelectionItems(index).Item
        Next

        NeptuneComboBox.Items.AddRange(items)
        Dim dataIndex As Integer = 0
        ' When Data is not numeric, no selection is set, and because the list was just cleared,
        ' nothing is selected. A -1 from GetSelectionIndex also clears the selection.
        If Int32.TryParse(param.Data, dataIndex) = True Then
            NeptuneComboBox.SelectedIndex = param.GetSelectionIndex(dataIndex)
        End If
    End Sub

    ''' <summary>
    ''' Builds a label as name plus DCU name in brackets; Name "MCU" with DCUName "M1" gives
    ''' "MCU(M1)".
    ''' </summary>
    Private Function GetLabelData(ByVal Parameter As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE) As String
        Return Parameter.Name & "(" & Parameter.DCUName & ")"
    End Function

#End Region

End Class
