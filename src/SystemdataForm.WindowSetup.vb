Option Explicit On

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

#Region "System data バージョン、モデルコード初期割り当て"

    ''' <summary>
    ''' Fills the fixed slots of the three parameter tables from the data for the series chosen in
    ''' cboSeries. The arrays must already hold at least 24 (STD), 19 (DTL) and 11 (sysParam)
    ''' entries. STD slots are not filled in field order, so check the index, not the line position,
    ''' when adding a field.
    ''' </summary>
    Private Sub InitializeTS_PARAMETER_TABLE()

        ' モデルコード（標準）データ割り当て（業務機能共通 No.058）
        _mscodeSTD(0).Data = 0.ToString
        _mscodeDTL(0).Data = 0.ToString

        Dim dllType As L5A_MNG.IL5A_Host.DLLType = convertSeriesToDLLType(Me.cboSeries.Text)

        ' Initialize has to run before any SYSCODE or version value is read, so the values match
        ' the selected series.
        _l5a_datasystem.Initialize(dllType)

        ' モデルコード(標準)テーブルにインポート
        _mscodeSTD(1).Data = _l5a_datasystem.SYSCODE_STD.SYS_MODEL.ToString
        _mscodeSTD(2).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE1.ToString
        _mscodeSTD(3).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE2.ToString
        _mscodeSTD(4).Data = _l5a_datasystem.SYSCODE_STD.SYS_TYPE3.ToString
        _mscodeSTD(5).Data = _l5a_datasystem.SYSCODE_STD.SYS_GUIDE.ToString
        _mscodeSTD(6).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED1.ToString
        _mscodeSTD(7).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED2.ToString
        _mscodeSTD(8).Data = _l5a_datasystem.SYSCODE_STD.SYS_FIXED3.ToString
        _mscodeSTD(9).Data = _l5a_datasystem.SYSCODE_STD.SYS_RSPDI.ToString
        _mscodeSTD(10).Data = _l5a_datasystem.SYSCODE_STD.SYS_LPS.ToString
        _mscodeSTD(13).Data = _l5a_datasystem.SYSCODE_STD.SYS_PWR.ToString
        _mscodeSTD(14).Data = _l5a_datasystem.SYSCODE_STD.SYS_TREAT.ToString
        _mscodeSTD(15).Data = _l5a_datasystem.SYSCODE_STD.SYS_HBA.ToString
        _mscodeSTD(17).Data = _l5a_datasystem.SYSCODE_STD.SYS_PROG.ToString

        _mscodeSTD(16).Data = _l5a_datasystem.SYSCODE_STD.SYS_CP.ToString
        _mscodeSTD(20).Data = _l5a_datasystem.SYSCODE_STD.SYS_TOKU
        _mscodeSTD(12).Data = _l5a_datasystem.SYSCODE_STD.DUMMY_UT35J.ToString
        _mscodeSTD(21).Data = _l5a_datasystem.SYSCODE_STD.SYS_RET.ToString
        _mscodeSTD(11).Data = _l5a_datasystem.SYSCODE_STD.SYS_REMOTE_AI.ToString
        'E>>> 20130808 分合算設定追加
        _mscodeSTD(22).Data = _l5a_datasystem.SYSCODE_STD.SYS_AL.ToString
        _mscodeSTD(23).Data = _l5a_datasystem.SYSCODE_STD.SYS_PT.ToString
        'E<<<
        '>>>20131217 基板モデルコード追加
        _mscodeSTD(18).Data = _l5a_datasystem.SYSCODE_STD.SYS_MDL.ToString
        '<<<
        _mscodeSTD(19).Data = _l5a_datasystem.SYSCODE_STD.SYS_RSP.ToString


        ' モデルコード(詳細)テーブルにインポート
        _mscodeDTL(1).Data = _l5a_datasystem.SYSCODE_DTL.SYS_MODEL.ToString
        _mscodeDTL(2).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE1.ToString
        _mscodeDTL(3).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE2.ToString
        _mscodeDTL(4).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TYPE3.ToString
        _mscodeDTL(5).Data = _l5a_datasystem.SYSCODE_DTL.SYS_GUIDE.ToString
        _mscodeDTL(6).Data = _l5a_datasystem.SYSCODE_DTL.SYS_FIXED.ToString
        _mscodeDTL(7).Data = _l5a_datasystem.SYSCODE_DTL.SYS_OUTPUT1.ToString
        _mscodeDTL(8).Data = _l5a_datasystem.SYSCODE_DTL.SYS_OUTPUT2.ToString
        _mscodeDTL(9).Data = _l5a_datasystem.SYSCODE_DTL.SYS_PWR.ToString
        _mscodeDTL(10).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TREAT.ToString
        _mscodeDTL(11).Data = _l5a_datasystem.SYSCODE_DTL.SYS_HBA.ToString

        _mscodeDTL(12).Data = _l5a_datasystem.SYSCODE_DTL.SYS_RET.ToString
        _mscodeDTL(13).Data = _l5a_datasystem.SYSCODE_DTL.SYS_PROG.ToString
        _mscodeDTL(14).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E1.ToString
        _mscodeDTL(15).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E2.ToString
        _mscodeDTL(16).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E3.ToString
        _mscodeDTL(17).Data = _l5a_datasystem.SYSCODE_DTL.SYS_E4.ToString
        _mscodeDTL(18).Data = _l5a_datasystem.SYSCODE_DTL.SYS_TOKU

        '  バージョン情報
        _sysParam(0).Data = _l5a_datasystem.MCU_VER
        _sysParam(1).Data = _l5a_datasystem.DCU_VER
        _sysParam(2).Data = _l5a_datasystem.ECU_VER_E1
        _sysParam(3).Data = _l5a_datasystem.ECU_VER_E2
        _sysParam(4).Data = _l5a_datasystem.ECU_VER_E3
        _sysParam(5).Data = _l5a_datasystem.ECU_VER_E4
        'NPTPAR_VER
        _sysParam(6).Data = _host.GetLatestPARA_VER()

        'SYS_HVER
        _sysParam(10).Data = _l5a_datasystem.SYS_HVER

    End Sub
#End Region
#Region "System data ウィンドウ設定"
    ''' <summary>
    ''' Rebuilds a one-row grid with one column per table entry, so column index N always matches
    ''' param(N).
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
            ' The CellValidating handler is detached while columns and rows are cleared, so
            ' validation does not fire during the teardown.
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

        For KeyNumer = 0 To param.Length - 1
            strKeyName = param(KeyNumer).Name
            If param(KeyNumer).Enabled = False Then
                strKeyName = strHeader
            End If
            ' The column name is KeyName. Disabled entries show the read-only header text instead
            ' of their own name.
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
                    ' Combo items are added in SelectionItems order, so an index from
                    ' GetSelectionIndex can address cell.Items directly.
                    For SelecttionKeyNumer As Integer = 0 To param(KeyNumer).SelectionItemCount - 1
                        sublistKey = param(KeyNumer).SelectionItems(SelecttionKeyNumer).Item
                        cell.Items.Add(sublistKey)
                    Next
                    dataGridView.Item(KeyNumer, 0) = cell
                    'データがある場合にはコンボボックスのインデックスを設定する
                    If IsNothing(param(KeyNumer).SelectionItems) = False Then
                        Dim dataIndex As Integer = 0
                        ' Data must parse as an integer and match a selection, or the cell is left
                        ' with no value.
                        If Int32.TryParse(param(KeyNumer).Data, dataIndex) = True Then
                            Dim selectionIndex As Integer = param(KeyNumer).GetSelectionIndex(dataIndex)
                            If selectionIndex >= 0 Then
                                dataGridView.Item(KeyNumer, 0).Value = cell.Items(selectionIndex)
                            End If
                        End If
                    End If
                    dataGridView.Item(KeyNumer, 0).ReadOnly = Not param(KeyNumer).Enabled

                    ' Once system data is loaded, the model column is locked even when its entry
                    ' is enabled.
                    If _l5aStatus.HasSystemdata Then
                        If param(KeyNumer).KeyName.Equals("PNO_SYS_MODEL") Then
                            dataGridView.Item(KeyNumer, 0).ReadOnly = True
                        End If
                    End If

                Case Else
                    '選択リストが存在しない場合にはデータの設定を行う
                    dataGridView.Item(KeyNumer, 0).Value = param(KeyNumer).Data.TrimEnd()
            End Select

            ' Hidden entries still keep their column, which keeps column and table indexes in
            ' step.
            dataGridView.Columns(KeyNumer).Visible = param(KeyNumer).Visible
        Next

    End Sub


    ''' <summary>
    ''' Fills both grids, then the version and option combos, then applies the series-based Enabled
    ''' state, then the labels and text boxes.
    ''' </summary>
    Private Sub SettingSystemDataWindow()
        ' モデルコード（標準）データ
        SetDataGridViewColumn(Me.DataGridViewSTD, _mscodeSTD)
        ' モデルコード（詳細）データ
        SetDataGridViewColumn(Me.DataGridViewDTL, _mscodeDTL)


        '  バージョン情報
        Me.NeptuneComboBoxPARA_VER.Items.Clear()
        ' With system data loaded, only the current parameter version is offered, so the choice
        ' cannot change. Otherwise the host's full list is offered.
        If (_l5aStatus.HasSystemdata) Then
            Me.NeptuneComboBoxPARA_VER.Items.Add(_sysParam(6).Data)
        Else
            Me.NeptuneComboBoxPARA_VER.Items.AddRange(_host.NPTPAR_LIST())
        End If
        Me.NeptuneComboBoxPARA_VER.Text = _sysParam(6).Data

        ' The drop-down is sized to the number of choices, so the whole list shows at once.
        Me.NeptuneComboBoxCTLMD.MaxDropDownItems = _sysParam(7).SelectionItemCount
        AddComboBoxItems(Me.NeptuneComboBoxCTLMD, _sysParam(7))
        AddComboBoxItems(Me.NeptuneComboBoxSMP, _sysParam(8))
        UT75A_SMP_Special()

        AddComboBoxItems(Me.NeptuneComboBoxLADDER_SELECT, _sysParam(9))

        '機種に応じてコントロールのEnabledを変える
        Dim dllType As L5A_MNG.IL5A_Host.DLLType = convertSeriesToDLLType(Me.cboSeries.Text)
        ' Enabled state is applied only after every combo has been filled.
        setEnableItemBySeries(dllType)


        Me.LabelPARA_VER.Text = GetLabelData(_sysParam(6))
        Me.LabelCTLMD.Text = GetLabelData(_sysParam(7))
        Me.LabelSMP.Text = GetLabelData(_sysParam(8))
        Me.LabelLADDER_USE.Text = _sysParam(9).Name

        Me.LabelHVER.Text = GetLabelData(_sysParam(10))

        Me.LabelMCU_VER.Text = GetLabelData(_sysParam(0))
        Me.LabelDCU_VER.Text = GetLabelData(_sysParam(1))
        Me.LabelECU_VER_E1.Text = GetLabelData(_sysParam(2))
        Me.LabelECU_VER_E2.Text = GetLabelData(_sysParam(3))
        Me.LabelECU_VER_E3.Text = GetLabelData(_sysParam(4))
        Me.LabelECU_VER_E4.Text = GetLabelData(_sysParam(5))

        Me.TextBoxHVER.Text = _sysParam(10).Data.TrimEnd()

        Me.TxtMCU.Text = _sysParam(0).Data.TrimEnd()
        Me.TxtDCU.Text = _sysParam(1).Data.TrimEnd()
        Me.TxtECU1.Text = _sysParam(2).Data.TrimEnd()
        Me.TxtECU2.Text = _sysParam(3).Data.TrimEnd()
        Me.TxtECU3.Text = _sysParam(4).Data.TrimEnd()
        Me.TxtECU4.Text = _sysParam(5).Data.TrimEnd()
    End Sub

    ''' <summary>
    ''' Replaces the combo's items with the entry's selection texts and selects the item matching
    ''' its data.
    ''' </summary>
    Private Sub AddComboBoxItems(ByRef NeptuneComboBox As NeptuneComboBox, ByVal param As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE)

        NeptuneComboBox.Items.Clear()
        ' No selection list leaves the combo empty.
        If IsNothing(param.SelectionItems) = True Then
            Return
        End If

        ' An empty selection list gives a zero-length array, and nothing is added.
        Dim items(param.SelectionItems.Length - 1) As String
        For index As Integer = 0 To param.SelectionItems.Length - 1
            items(index) = param.SelectionItems(index).Item
        Next

        NeptuneComboBox.Items.AddRange(items)
        Dim dataIndex As Integer = 0
        ' If the data is not numeric, the selection stays cleared after Items.Clear. A negative
        ' index from GetSelectionIndex also leaves nothing selected.
        If Int32.TryParse(param.Data, dataIndex) = True Then
            NeptuneComboBox.SelectedIndex = param.GetSelectionIndex(dataIndex)
        End If
    End Sub

    Private Function GetLabelData(ByVal Parameter As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE) As String
        ' Builds "Name(DCUName)". For example, Name "A" and DCUName "B" give "A(B)".
        Return Parameter.Name & "(" & Parameter.DCUName & ")"
    End Function

#End Region

End Class
