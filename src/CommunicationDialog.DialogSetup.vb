' Sets up and drives the communication settings dialog and formats the data it receives. The
' serial port, stop bit, parity, baud rate and address combo boxes are filled from the machine's
' port list and from the host's selection tables and limit values. The saved communication
' condition is then shown by picking matching items, so the lists must be filled before that
' happens. A fixed 53-entry parameter table (_param) is built and handed to the host; the list
' view and the MS code builders read it, some by key name and some by fixed array position. Which
' command is prepared depends on _dialogType, and alarm labels are coloured from received values.
Imports L5A_MNG.L5A_Common
Imports L5A_MNG.L5A_DB
Imports jp.co.welbetor.[is].LL50A.LadderParse.L5ALadderParse
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports CommunicationTypes = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommunicationTypes

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeControl stores each group box in the Tag of its protocol radio button, which links
    ''' each protocol choice to its settings panel.
    ''' </summary>
    Friend WithEvents GroupBoxFront As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxRS485 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxEthernet As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' 通信設定の初期化(シリアルポート)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeSerialPort()
        ' Any exception during port enumeration, including UnauthorizedAccessException, is caught
        ' and ignored, so the form stays open with whatever items were added before the failure.
        Try
            ' The current text of both port combos is saved before their lists are cleared, so a
            ' port that still exists after enumeration can be selected again.
            Dim readFrotSerial As String = ComboBoxFront_Serial.Text   '2009/03 エラー時にフォームが閉じる
            Dim readRS485Serial As String = ComboBoxRS485_Serial.Text

            Me.ComboBoxFront_Serial.Items.Clear()
            Me.ComboBoxRS485_Serial.Items.Clear()

            ' Each port name is added to both combos, so the Front and RS485 lists always hold the
            ' same names in the same order.
            For Each s As String In My.Computer.Ports.SerialPortNames
                'ポートが存在する場合のみ追加
                Me.ComboBoxFront_Serial.Items.Add(s)
                Me.ComboBoxRS485_Serial.Items.Add(s)
            Next
            ' This is the fallback index when a saved name is gone: 0 selects the first port, and
            ' -1 leaves nothing selected when no port exists. It is shared by both combos, but
            ' because their lists match, both checks reach the same value.
            Dim activeComboIndex As Integer = 0

            ' For example, if "COM3" was saved and the ports are COM1 and COM3, the text stays
            ' "COM3". If "COM5" was saved, index 0 (COM1) is selected instead.
            If Me.ComboBoxFront_Serial.Items.Contains(readFrotSerial) Then
                Me.ComboBoxFront_Serial.Text = readFrotSerial
            Else
                If Me.ComboBoxFront_Serial.Items.Count <= 0 Then
                    activeComboIndex = -1
                End If
                Me.ComboBoxFront_Serial.SelectedIndex = activeComboIndex
            End If

            If Me.ComboBoxRS485_Serial.Items.Contains(readRS485Serial) Then
                Me.ComboBoxRS485_Serial.Text = readRS485Serial
            Else
                If Me.ComboBoxRS485_Serial.Items.Count <= 0 Then
                    activeComboIndex = -1
                End If
                Me.ComboBoxRS485_Serial.SelectedIndex = activeComboIndex

            End If

        Catch excepUnauth As System.UnauthorizedAccessException
            '操作は許可されないというエラーの場合

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' 通信設定フォーム初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControl()
        ' The address loop below runs from the second limit value up to the first one, so the
        ' second variable is used as the lower bound.
        Dim ComboIndexAddress As Double
        Dim ComboIndexAddress2 As Double
        Dim index As Integer
        Dim st As String = String.Empty
        ' Selection is filled ByRef by each PAR_GetALLSelectionNamesByName call and is reset to
        ' Nothing before every new lookup.
        Dim Selection() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.SelectionItem = Nothing

        ' The port lists are filled first, and the other combos are filled afterwards.
        ' DispCommCondition selects items by value, so it only works once these lists exist.
        InitializeSerialPort()

        ' PAR_GetALLSelectionNamesByNameは性格に引数宣言されていなため宣言を修正
        If Host.PAR_GetALLSelectionNamesByName("PNO_STP_E1", Selection, st, False, IL5A_Host.DLLType.None) Then
            ' The stop bit names are added in the order the host returns them, and only when the
            ' lookup succeeds; on failure the combo stays empty.
            For i As Integer = 0 To Selection.Length - 1
                ComboBoxStop_Bit.Items.Add(Selection(i).Item)
            Next
        End If

        Selection = Nothing
        ' Parityの設定対称の項目数変更 Ver6.0
        If Host.PAR_GetALLSelectionNamesByName("PNO_PRI_E1", Selection, st, False, IL5A_Host.DLLType.None) Then
            ' DispCommCondition selects the parity by index rather than by text, so the order of
            ' these items must match the index its parity converter returns.
            For i As Integer = 0 To Selection.Length - 1
                ComboBoxParity.Items.Add(Selection(i).Item)
            Next
        End If

        Selection = Nothing
        Dim bit As Integer
        If Host.PAR_GetALLSelectionNamesByName("PNO_BPS_E1", Selection, st, False, IL5A_Host.DLLType.None) Then
            For i As Integer = 0 To Selection.Length - 1
                ' Each baud rate name is parsed as an integer, and only rates of 9600 or more are
                ' offered. For example, 4800 is skipped and 19200 is added.
                bit = Integer.Parse(Selection(i).Item)
                If bit >= 9600 Then
                    ComboBoxBoud_Rate.Items.Add(Selection(i).Item)
                End If
            Next
        End If

        ComboIndexAddress = 0D
        ComboIndexAddress2 = 0D
        index = 0
        ' パラメータNoの取得をグローバル変数から取得するのではなく、取得するように修正 Ver6.0
        Host.PAR_GetParameterNoByName("PNO_ADR_E1", index, st, IL5A_Host.DLLType.None)

        If Host.PAR_GetLimitValue(index, ComboIndexAddress, ComboIndexAddress2, st, IL5A_Host.DLLType.None) Then
            ' CInt rounds each Double limit. With limits 1 and 99, the strings "1" to "99" go into
            ' both the RS485 address combo and the Ethernet serial address combo. If the lookup
            ' fails, neither combo gets any items.
            For i As Integer = CInt(ComboIndexAddress2) To CInt(ComboIndexAddress)
                Me.ComboBoxAddress.Items.Add(i.ToString)
                Me.ComboBoxSerialaddress.Items.Add(i.ToString)
            Next
        End If

        ToolStripStatusLabelMSG.Text = ""
        ToolStripStatusLabelMSG.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        ' Each radio button carries its group box in Tag, tying a protocol choice to its settings
        ' panel.
        RadioButtonFront.Tag = GroupBoxFront
        RadioButtonRS485.Tag = GroupBoxRS485
        RadioButtonEthernet.Tag = GroupBoxEthernet
        ' An empty ContextMenu replaces the default edit menu, so right-clicking these text boxes
        ' shows no menu.
        TextBoxIP.ContextMenu = New ContextMenu()
        TextBoxDecimal.ContextMenu = New ContextMenu()
        TextBoxHex.ContextMenu = New ContextMenu()

        '通信開始ボタンを無効にする
        ButtonExec.Enabled = False
        ' The password checkbox starts disabled together with the start button.
        UsePasswordCheckBox.Enabled = False '2015/07/08 iCS_ProgSW_20150504_024 誤ったPWで通信が可能

    End Sub

    ''' <summary>
    ''' 通信条件の保持項目表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispCommCondition()
        ' This SerialCondition instance is created only to call its parity conversion.
        Dim serial = New CommCondition.SerialCondition()

        ' SelectedItem only finds a match when the value equals an item already in the list, so a
        ' saved port that is no longer present does not become the selection.
        Me.ComboBoxFront_Serial.SelectedItem = Me._commCondition.Programa.SerialPortName
        Me.ComboBoxRS485_Serial.SelectedItem = Me._commCondition.RS485.SerialPortName
        Me.ComboBoxStop_Bit.SelectedItem = Me._commCondition.RS485.StopBits
        ' The stored .NET parity value is converted to a position in the list filled from
        ' PNO_PRI_E1.
        Me.ComboBoxParity.SelectedIndex = serial.ParityConvert_DotnetToNeptune(Me._commCondition.RS485.Parity)    'Ver6.0 コードを文字に変換
        ' Numeric settings are converted to strings because the baud rate and address combos hold
        ' string items.
        Me.ComboBoxBoud_Rate.SelectedItem = Me._commCondition.RS485.BaudRate.ToString()
        Me.ComboBoxAddress.SelectedItem = Me._commCondition.RS485.Address.ToString()
        Me.TextBoxIP.Text = Me._commCondition.Ethernet.IPAddress
        Me.ComboBoxSerialaddress.SelectedItem = Me._commCondition.Ethernet.SerialAddress.ToString()
        Me.TextBoxDecimal.Text = Me._commCondition.Ethernet.Port.ToString()
        ' The port is shown in decimal and also as four-digit hex. For example, 502 becomes "1F6",
        ' which is padded to "01F6". Decimal is the mode selected at start.
        Me.TextBoxHex.Text = Hex(Me._commCondition.Ethernet.Port).PadLeft(4, "0"c)
        Me.RadioButtonDec.Checked = True
        ' A protocol value that matches none of the three cases falls back to Front.
        Select Case Me._commCondition.Protcol
            Case CommCondition.Protcols.Programa
                Me.RadioButtonFront.Checked = True
            Case CommCondition.Protcols.RS485
                Me.RadioButtonRS485.Checked = True
            Case CommCondition.Protcols.Ethernet
                Me.RadioButtonEthernet.Checked = True
            Case Else
                Me.RadioButtonFront.Checked = True
        End Select

        ' When changing the condition is not allowed, all three protocols and their panels are
        ' locked, but the selection made above stays visible.
        If _IsEnabledChangeCommCondition = False Then
            Me.RadioButtonFront.Enabled = False
            Me.GroupBoxFront.Enabled = False
            Me.RadioButtonRS485.Enabled = False
            Me.GroupBoxRS485.Enabled = False
            Me.RadioButtonEthernet.Enabled = False
            Me.GroupBoxEthernet.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' ListViewに各パラメータを挿入
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitListView(ByVal dllType As IL5A_Host.DLLType)
        ' The list view is rebuilt from _param: enabled entries are added by key name, and only
        ' four disabled entries get a row. Rows are then removed by key name according to dllType.
        Dim deleteItem As List(Of String)
        Dim nuData As String = String.Empty
        Dim item1 As String = String.Empty
        Dim item2 As String = String.Empty
        ListView1.Items.Clear()
        '2009/02 Ver2シリーズプロファイルが不正確のため
        For i As Integer = 0 To _param.Length - 1
            '読出・書出可能なパラメータはプロファイルから読取
            '読出・書出可能でないパラメータはここで登録
            'CWの場合とCPU6000通信の関係でタグを修正

            If _param(i).Enabled = True Then
                ' The arguments are key, text and image key, so KeyName is the lookup key and
                ' DCUName selects the image.
                Me.ListView1.Items.Add(_param(i).KeyName, _param(i).Name, _param(i).DCUName)
                ' Each row gets one empty value column, which ClearListView later resets through
                ' SubItems(1).
                Me.ListView1.Items(_param(i).KeyName).SubItems.Add("")
            Else
                '2009/06 SIS_Ver7631_Ver2シリーズ
                Select Case _param(i).KeyName
                    ' Rows for these disabled entries are keyed and labelled by the resource text,
                    ' not by KeyName, so lookups by key name do not find them.
                    Case "PNO_SYS_MSTYPE"
                        nuData = My.Resources.COMMLIST_LINESTATUS
                    Case "PNO_SYS_TYPE1"
                        nuData = My.Resources.COMMLIST_MSCODE1
                    Case "PNO_SYS_TYPE2"
                        nuData = My.Resources.COMMLIST_MSCODE2
                    Case "PNO_SERIAL_NO1"
                        nuData = My.Resources.COMMLIST_SERIAL
                    Case Else
                        ' Any other disabled entry gets no row.
                        Continue For
                End Select

                item1 = nuData
                item2 = nuData
                Me.ListView1.Items.Add(nuData, item1, item2)
                Me.ListView1.Items(nuData).SubItems.Add("")
            End If

        Next

        '通信条件によって削除するパラメータのリストを作成
        deleteItem = getDeleteItemName(dllType)

        '削除するパラメータのリストを削除
        deleteListViewItem(deleteItem)

    End Sub

    ''' <summary>
    ''' Builds the list of key names to hide for a DLL type. Gadget and any type not listed return
    ''' an empty list, so nothing is removed; ProgramaE1, for example, removes three rows.
    ''' </summary>
    Private Function getDeleteItemName(ByVal dllType As IL5A_Host.DLLType) As List(Of String)

        Dim deleteItem As New List(Of String)           '通信条件で削除するパラメータを格納するリスト

        '通信条件でListViewから削除するパラメータをリストに格納する
        Select Case dllType
            Case IL5A_Host.DLLType.Gadget '0はエラー
            Case IL5A_Host.DLLType.ProgramaE1
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
            Case IL5A_Host.DLLType.ProgramaCL2
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_ECU_VER_E3")
                deleteItem.Add("PNO_ECU_VER_E4")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_LADDER_NAME")
                deleteItem.Add("PNO_LOAD")
                deleteItem.Add("PNO_LOAD_MAX")
                deleteItem.Add("PNO_LADDER_SELECT")
            Case IL5A_Host.DLLType.ProgramaCW3
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
            Case IL5A_Host.DLLType.ProgramaMT4
                deleteItem.Add("PNO_ECU_VER_E1")
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_ECU_VER_E4")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
                deleteItem.Add("PNO_LADDER_NAME")
                deleteItem.Add("PNO_LOAD")
                deleteItem.Add("PNO_LOAD_MAX")
                deleteItem.Add("PNO_LADDER_SELECT")
            Case IL5A_Host.DLLType.RS485P4
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_ECU_VER_E4")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
                deleteItem.Add("PNO_LADDER_NAME")
                deleteItem.Add("PNO_LOAD")
                deleteItem.Add("PNO_LOAD_MAX")
                deleteItem.Add("PNO_LADDER_SELECT")
            Case IL5A_Host.DLLType.EthernetCP6
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_ECU_VER_E3")
                deleteItem.Add("PNO_ECU_VER_E4")
        End Select

        Return deleteItem
    End Function

    'InitLitViewで格納したdeleteItemを削除する
    Private Sub deleteListViewItem(ByVal deleteItem As List(Of String))

        For i As Integer = 0 To deleteItem.Count - 1
            ' Looking up by a key that no row has returns Nothing, so keys without a row, such as
            ' entries that were never added, are skipped.
            If Not IsNothing(ListView1.Items(deleteItem(i))) Then       '該当するアイテムの存在チェック
                ListView1.Items(deleteItem(i)).Remove()                 'アイテムの削除
            End If
        Next

    End Sub


    ''' <summary>
    ''' ListViewをクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearListView()
        ' Every row was added with one subitem, so SubItems(1) exists for each one. Only the value
        ' text is cleared, and the rows themselves stay.
        For i As Integer = 0 To Me.ListView1.Items.Count() - 1
            Me.ListView1.Items(i).SubItems(1).Text = ""
        Next

    End Sub

    ''' <summary>
    ''' 通信実行内容を設定
    ''' </summary>
    ''' <param name="CommExec"></param>
    ''' <remarks></remarks>
    Private Sub SetExecAddress(ByRef CommExec As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommExecType)

        Dim Gadget As Integer = 0       '分岐

        ' Type and Index are set before branching. Some branches replace CommExec with a
        ' function's result, while others change it through ByRef.
        CommExec.Type = CommunicationTypes.Address
        CommExec.Index = 0

        Select Case _dialogType
            '初期化
            Case CommunicationDialogType.Download_UserDefault
                ' Each initialize command is given a key name, the value to write and the status
                ' message to show.
                SetCommand_Download_Initialize(CommExec, "PNO_USER_DEF_SET", 1, My.Resources.STATUS_MSG_INIT_SET)
            Case CommunicationDialogType.Download_INIT_FACTORY
                SetCommand_Download_Initialize(CommExec, "PNO_PARA_INIT", -12345, My.Resources.STATUS_MSG_INIT)
            Case CommunicationDialogType.Download_INIT_USERDEF
                SetCommand_Download_Initialize(CommExec, "PNO_USER_INIT", 12345, My.Resources.STATUS_MSG_USER_INIT)
            Case CommunicationDialogType.Upload_All
                ' Marks the combined upload as being in its parameter stage before the parameter
                ' command is built with the all-mode flag set.
                _allCommunicationMode = CommunicationDialogType.Upload_Parameter
                CommExec = SetCommand_Upload_Parameter(CommExec, _USE_PARA_VER, True) '2015/05/07 パラメータ・ラダーまとめUPDATE  ,IsAllMode:=True
            Case CommunicationDialogType.Upload_Parameter, CommunicationDialogType.Compare_Parameter 'パラメータコマンドを作成
                CommExec = SetCommand_Upload_Parameter(CommExec, _USE_PARA_VER, False) '2015/05/07 パラメータ・ラダーまとめUPDATE ,IsAllMode:=False
            Case CommunicationDialogType.Upload_Ladder, _
                 CommunicationDialogType.Monitor_Ladder, _
                 CommunicationDialogType.Compare_Ladder, _
                CommunicationDialogType.Compare_LadderConst        '2009/02 接点比較時の処理追加
                SetCommand_Upload_Ladder(CommExec)
            Case CommunicationDialogType.Upload_Pattern, CommunicationDialogType.Upload_Pattern_One, CommunicationDialogType.Compare_Pattern 'パターンコマンドを作成
                SetCommand_Upload_PatternBaseParam(CommExec)
            Case CommunicationDialogType.Download_All
                ' For a combined download, models for which IsUPModel is true start with the
                ' pattern stage, and the pattern mode flag is cleared. Other models start with the
                ' parameter stage, using the parameter version from the temporary data.
                If _mdi.IsUPModel(_NPTl5adatasystem.GetModel) Then
                    _allCommunicationMode = CommunicationDialogType.Download_Pattern    '2015/05/14 パターン・ラダーまとめUPDATE
                    _PatternCommunicationMode = False                                   '2015/05/14 パターン・ラダーまとめUPDATE
                    SetCommand_Upload_PatternBaseParam(CommExec)
                Else
                    '2015/05/07 パラメータ・ラダーまとめUPDATE
                    _allCommunicationMode = CommunicationDialogType.Download_Parameter
                    CommExec = SetCommand_Download_Parameter(CommExec, _L5ATempData.SystemData.PARA_VER)
                End If

            Case CommunicationDialogType.Download_Parameter
                CommExec = SetCommand_Download_Parameter(CommExec, _L5ATempData.SystemData.PARA_VER)
            Case CommunicationDialogType.Download_Ladder
                SetCommand_Download_Ladder(CommExec, _L5ATempData.SystemData.PARA_VER)
            ' The pattern download, single-pattern delete and pattern upload all start with the
            ' same base-parameter command.
            Case CommunicationDialogType.Download_Pattern, CommunicationDialogType.Download_Pattern_One
                SetCommand_Upload_PatternBaseParam(CommExec)
            Case CommunicationDialogType.Delete_Pattern_One
                SetCommand_Upload_PatternBaseParam(CommExec)
            Case CommunicationDialogType.Delete_Pattern
                SetCommand_Delete_Pattern(CommExec)
        End Select

    End Sub


    ''' <summary>
    ''' パラメータの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetParameter()

        ' ReDim (52) gives 53 entries, indices 0 to 52. STD_MSCode1 and STD_MSCode2 read entries
        ' by fixed position, such as (1), (2), (6), (15) and (34), so moving a key to a different
        ' index breaks them.
        ReDim _param(52)

        '初期化
        For i As Integer = 0 To _param.Length - 1
            ' Every entry is reset first. Entries that are not set to Enabled = False below keep
            ' the Enabled value Initialize gives them.
            _param(i).Initialize()
        Next

        _param(0).KeyName = "PNO_SYS_MSTYPE" '1)
        _param(0).Enabled = False    'ラインステータス
        _param(1).KeyName = "PNO_SYS_MODEL" '2)
        _param(2).KeyName = "PNO_SYS_TYPE1" '3)
        _param(2).Enabled = False    'MSコード1
        _param(3).KeyName = "PNO_SYS_TYPE2" '4)
        _param(3).Enabled = False    'MSコード2
        _param(4).KeyName = "PNO_SYS_TYPE3" '5)
        _param(4).Enabled = False    'MSコード3
        _param(5).KeyName = "PNO_SYS_GUIDE" '8)
        _param(5).Enabled = False   '2015/07/23  iCS_ProgSW_20150622_031 比較結果のUTのガイドが正しくない
        _param(6).KeyName = "PNO_SYS_FIXED" '9)
        _param(6).Enabled = False   '2015/07/23  iCS_ProgSW_20150622_031 比較結果のUTのガイドが正しくない
        _param(7).KeyName = "PNO_SYS_OUTPUT1" '6)
        _param(7).Enabled = False    'OUTPUTコード1
        _param(8).KeyName = "PNO_SYS_OUTPUT2" '7)
        _param(8).Enabled = False    'OUTPUTコード2
        _param(9).KeyName = "PNO_SYS_RET" '9)
        _param(9).Enabled = False    'リターンデマンド
        _param(10).KeyName = "PNO_SYS_RSPDI" '7)
        _param(10).Enabled = False    'RS接点入力数
        _param(11).KeyName = "PNO_SYS_LPS" '9)
        _param(11).Enabled = False    'パスワード
        _param(12).KeyName = "PNO_SYS_HBA" '9)
        _param(12).Enabled = False    'HBA機能
        _param(13).KeyName = "PNO_SYS_PWR" '9)
        _param(13).Enabled = False    '動作電源
        _param(14).KeyName = "PNO_SYS_TREAT" '10)
        _param(14).Enabled = False    '取り扱い説明書
        _param(21).KeyName = "PNO_SYS_TOKU" '21)
        _param(21).Enabled = False    '特記
        _param(22).KeyName = "PNO_SYS_E1" '22)
        _param(22).Enabled = False    'オプション
        _param(23).KeyName = "PNO_SYS_E2" '22)
        _param(23).Enabled = False    'オプション
        _param(24).KeyName = "PNO_SYS_E3" '22)
        _param(24).Enabled = False    'オプション
        _param(25).KeyName = "PNO_SYS_E4" '22)
        _param(25).Enabled = False    'オプション

        ' The version, ladder and load entries here do not change Enabled. InitListView therefore
        ' lists them by name when Initialize leaves them enabled, and getDeleteItemName can later
        ' remove them by key.
        _param(26).KeyName = "PNO_MCU_VER" '3)MCUバージョン
        _param(27).KeyName = "PNO_DCU_VER" '31)DCUバージョン
        _param(28).KeyName = "PNO_ECU_VER_E1" '3)
        _param(29).KeyName = "PNO_ECU_VER_E2" '3)
        _param(30).KeyName = "PNO_ECU_VER_E3" '3)
        _param(31).KeyName = "PNO_ECU_VER_E4" '3)
        _param(32).KeyName = "PNO_PARA_VER" '30)

        '個体情報Rev.追加 2018/04/19
        _param(33).KeyName = "PNO_SYS_HVER" '個体情報Rev.追加 2018/04/19

        ' Indices 15 to 20 are filled here, after index 33, so the array order does not follow the
        ' order of these statements.
        _param(15).KeyName = "PNO_SYS_REMOTE_AI" '4)
        _param(15).Enabled = False    'RS AI数
        _param(16).KeyName = "PNO_SYS_CP" '5)
        _param(16).Enabled = False    '制御周期
        _param(17).KeyName = "PNO_SYS_AL" '7)
        _param(17).Enabled = False    'アラーム
        _param(18).KeyName = "PNO_SYS_PT" '8)
        _param(18).Enabled = False    'パターン数
        _param(19).KeyName = "PNO_SYS_MDL" '7)
        _param(19).Enabled = False    'マルチループ数
        _param(20).KeyName = "PNO_SYS_RSP" '15)
        _param(20).Enabled = False    'リモート／セットポイント選択
        _param(34).KeyName = "PNO_SYS_PROG" '20)
        _param(34).Enabled = False    'プログラム形式
        _param(35).KeyName = "PNO_SERIAL_NO1" '35)
        _param(35).Enabled = False    'シリアルNo1
        _param(36).KeyName = "PNO_SERIAL_NO2" '36)
        _param(36).Enabled = False    'シリアルNo2
        _param(37).KeyName = "PNO_CTLMD" '101)
        _param(38).KeyName = "PNO_SMP" '104)
        _param(39).KeyName = "PNO_LADDER_SELECT" '105)
        _param(40).KeyName = "PNO_LADDER_NAME" '106)
        _param(41).KeyName = "PNO_LADDER_PASS" '107)
        _param(41).Enabled = False 'クロスワープログラミングツール仕様 ラダー保護コードのアクセス制限
        _param(42).KeyName = "PNO_COMWR" '108)
        _param(42).Enabled = False    'USB書込
        _param(43).KeyName = "PNO_MODEUSB" '109)
        _param(43).Enabled = False    'USBモード
        _param(44).KeyName = "PNO_LOAD" '110)
        _param(45).KeyName = "PNO_LOAD_MAX" '111)
        _param(46).KeyName = "PNO_FILE_NAME" '112)
        _param(46).Enabled = False    'ファイル名
        'クロスワープログラミングツールOpen追加
        _param(47).KeyName = "PNO_NPT_WRITTING"
        _param(47).Enabled = False
        _param(48).KeyName = "PNO_LOCATION_ID"
        _param(48).Enabled = False
        _param(49).KeyName = "PNO_IN_LDR_CNT"
        _param(49).Enabled = False
        _param(50).KeyName = "PNO_OUT_LDR_CNT"
        _param(50).Enabled = False
        'ラダーMAXステップ数追加 2018/06/04
        _param(51).KeyName = "PNO_LADDER_MAX_STEP"
        _param(51).Enabled = False    '追加 2018/06/04

        'パターン最大数対応 2018/06/22
        _param(52).KeyName = "PNO_PRG_PTN_MAX" '追加 2018/06/22
        _param(52).Enabled = False    '追加 2018/06/22

        'パラメータテーブルを更新
        Host.Set_TS_PARAMETER_TABLEs(_param, String.Empty, True)

    End Sub


    ''' <summary>
    ''' アラーム表示(1bit)
    ''' </summary>
    ''' <param name="Label">表示するLabel</param>
    ''' <param name="Value">パラメータ値</param>
    ''' <remarks></remarks>
    Private Sub Reflesh_Alarm(ByVal Label As Label, ByVal Value As Integer)
        ' Any nonzero value counts as an alarm.
        dispAlarm(Label, Value <> 0)
    End Sub

    ''' <summary>
    ''' アラーム表示(2bit)
    ''' </summary>
    ''' <param name="Label">表示するLabel</param>
    ''' <param name="ADError">パラメータ値(AD系)</param>
    ''' <param name="OPTError">パラメータ値(OPT系)</param>
    ''' <remarks></remarks>
    Private Sub Reflesh_Alarm(ByVal Label As Label, ByVal ADError As Integer, ByVal OPTError As Integer)

        Dim IsError As Boolean
        ' The label shows an alarm when either value is nonzero. For example, AD 0 with OPT 4 is
        ' an error.
        IsError = (ADError <> 0) Or (OPTError <> 0)

        dispAlarm(Label, IsError)

    End Sub

    ''' <summary>
    ''' アラーム表示
    ''' </summary>
    ''' <param name="Label">表示するLabel</param>
    ''' <param name="IsError">パラメータ値</param>
    ''' <remarks></remarks>
    Private Sub dispAlarm(ByVal Label As Label, ByVal IsError As Boolean)

        ' The normal state is grey text on a transparent background, and an alarm is white text on
        ' red.
        Dim foreColor As System.Drawing.Color = Color.Gray
        Dim backColor As System.Drawing.Color = Color.Transparent

        If IsError = True Then
            foreColor = Color.White
            backColor = Color.Red
        End If

        Label.ForeColor = foreColor
        Label.BackColor = backColor

    End Sub

    ''' <summary>
    ''' MSCode1の設定
    ''' </summary>
    ''' <param name="CommType">通信データ</param>
    ''' <returns>MTコード1</returns>
    ''' <remarks></remarks>
    Private Function STD_MSCode1(ByVal CommType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommType) As String
        ' Builds the first MS code by appending parts in the order they appear in AdrList, so the
        ' hyphen positions rely on TYPE1, TYPE2, TYPE3, GUIDE, FIXED and REMOTE_AI arriving in
        ' that order.
        Dim NuReturn As String = String.Empty
        Dim IsUT35J As Boolean = False

        ' パラメータ取得の判断を取得パラメータのKeyNameで判定するよう修正 Ver6.0
        For i As Integer = 0 To CommType.AdrList.Length - 1

            Select Case CommType.AdrList(i).KeyName
                Case "PNO_SYS_TYPE1"
                    NuReturn &= "-" & GetSelectionItem(CommType.AdrList(i).nData, _param(2))
                Case "PNO_SYS_TYPE2"
                    NuReturn &= GetSelectionItem(CommType.AdrList(i).nData, _param(3))
                Case "PNO_SYS_TYPE3"
                    NuReturn &= GetSelectionItem(CommType.AdrList(i).nData, _param(4))
                Case "PNO_SYS_GUIDE"
                    NuReturn &= "-" & GetSelectionItem(CommType.AdrList(i).nData, _param(5))
                Case "PNO_SYS_FIXED"
                    ' The UT35J check reads _param(1) and _param(2), so those entries must already
                    ' hold received data.
                    IsUT35J = L5A_DataSystem.IsUT35J(_param(1).Data, _param(2).Data)
                    ' When _INF.Type is 3, the fixed item is appended alone. Otherwise a model
                    ' that is not UT35J also gets "-00"; for example, item "X" becomes "X-00".
                    If _INF.Type = 3 Then    'UT/CW型
                        NuReturn &= GetSelectionItem(CommType.AdrList(i).nData, _param(6))
                    Else
                        If IsUT35J Then
                            NuReturn &= GetSelectionItem(CommType.AdrList(i).nData, _param(6))
                        Else
                            NuReturn &= GetSelectionItem(CommType.AdrList(i).nData, _param(6)) & "-00"
                        End If
                    End If
                Case "PNO_SYS_REMOTE_AI"
                    IsUT35J = L5A_DataSystem.IsUT35J(_param(1).Data, _param(2).Data)
                    ' The remote AI part is only appended for UT35J, as "-" plus the item plus
                    ' "N". The loop ends at this key, so any later entries are ignored.
                    If IsUT35J Then
                        NuReturn &= "-" & GetSelectionItem(CommType.AdrList(i).nData, _param(15)) & "N"
                    End If
                    Exit For
            End Select

        Next

        Return NuReturn

    End Function

    ''' <summary>
    ''' MSコード2の設定
    ''' </summary>
    ''' <param name="CommType">通信データ</param>
    ''' <returns>MTコード2</returns>
    ''' <remarks></remarks>
    Private Function STD_MSCode2(ByVal CommType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommType) As String
        ' Codes are collected by key in any arrival order and then joined in a fixed order.
        Dim NuReturn As String = String.Empty
        Dim code1 As String = String.Empty
        Dim code2 As String = String.Empty
        Dim code3 As String = String.Empty
        Dim code4 As String = String.Empty
        Dim code5 As String = String.Empty
        Dim code6 As String = String.Empty
        Dim code7 As String = String.Empty
        Dim code8 As String = String.Empty
        Dim code9 As String = String.Empty
        Dim code10 As String = String.Empty
        Dim code12 As String = String.Empty
        Dim mscode As String = String.Empty


        ' パラメータ取得の判断を取得パラメータのKeyNameで判定するよう修正 Ver6.0
        For i As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(i).KeyName
                Case "PNO_SYS_RSPDI"
                    code1 = GetMSCode2Item(CommType.AdrList(i).nData, _param(10))
                Case "PNO_SYS_LPS"
                    code2 = GetMSCode2Item(CommType.AdrList(i).nData, _param(11))
                Case "PNO_SYS_PWR"
                    code3 = GetMSCode2Item(CommType.AdrList(i).nData, _param(13))
                Case "PNO_SYS_TREAT"
                    code4 = GetMSCode2Item(CommType.AdrList(i).nData, _param(14))
                Case "PNO_SYS_HBA"
                    code5 = GetMSCode2Item(CommType.AdrList(i).nData, _param(12))
                Case "PNO_SYS_CP"
                    code6 = GetMSCode2Item(CommType.AdrList(i).nData, _param(16))
                Case "PNO_SYS_RET"
                    code7 = GetMSCode2Item(CommType.AdrList(i).nData, _param(9))
                Case "PNO_SYS_AL"
                    code8 = GetMSCode2Item(CommType.AdrList(i).nData, _param(17))
                Case "PNO_SYS_PT"
                    code9 = GetMSCode2Item(CommType.AdrList(i).nData, _param(18))
                Case "PNO_SYS_PROG"
                    mscode = GetMSCode2Item(CommType.AdrList(i).nData, _param(34))
                    ' PNO_SYS_PROG ends the loop, so keys after it in AdrList, including TOKU, are
                    ' never read.
                    Exit For
                Case "PNO_SYS_MDL"
                    code10 = GetMSCode2Item(CommType.AdrList(i).nData, _param(19))
                Case "PNO_SYS_RSP"
                    code12 = GetMSCode2Item(CommType.AdrList(i).nData, _param(20))
                Case "PNO_SYS_TOKU"
                    ' Non-blank special-note data becomes a "/" suffix, which is appended only in
                    ' the general case below.
                    If Not (String.IsNullOrEmpty(CommType.AdrList(i).Data.Trim)) Then
                        NuReturn = "/" & CommType.AdrList(i).Data
                    End If
            End Select
        Next
        'キー名で判定するよう修正 Ver6.0
        If _param(1).Data = "2" And _param(2).Data = "6" Then 'UTのみの場合   ModelはKeyNameで取得
            NuReturn = code3 & code7 & code8 & code9
        Else
            ' The general order is codes 1 to 5, then the program code, control cycle, multi-loop
            ' and RSP codes, and finally any "/" special note.
            NuReturn = code1 & code2 & code3 & code4 & code5 & mscode & code6 & code10 & code12 & NuReturn
        End If

        Return NuReturn

    End Function

End Class
