' Runs the dialog's communication sequence. A timer sends the request of the first execution entry
' once per status-strip interval. Each response arriving through CommnunicationForm_CommReturn is
' checked by Recived_Data, copied into fields and list rows by RefleshCommData, and routed by its
' source kind to a handler that either requests the entry's next mode or stops. Requests go out
' through RequestCommand, which clears CommRecived so the timer sends nothing new until a response
' sets it again. Once Exec has been pressed, the next cycle response either closes the dialog or
' starts the sequence of entry 3. Port and IP boxes are validated into the shared _commCondition,
' which SetCommCondition also fills from the other controls.
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region " --  フィールド  "
    ''' <summary>
    ''' Front-port protocol choice: SetCommCondition reads its Checked state, and
    ''' SetCommControlEnabled disables it while communicating.
    ''' </summary>
    Friend WithEvents RadioButtonFront As System.Windows.Forms.RadioButton

    '追加20110114

    ''' <summary>通信を切断する必要がある場合に True を設定します。</summary>
    ''' <remarks></remarks>
    Private _Disconnect As Boolean

    ''' <summary>次の通信要求に動作を開始する時刻。</summary>
    ''' <remarks></remarks>
    Private _CommRequestTime As DateTime

    ''' <summary>通信の実行モードの配列を保持するメンバ変数</summary>
    ''' <remarks></remarks>
    Private _CommExecType() As L5A_MNG.IL5A_Host.CommExecType

    ''' <summary>EPROM : アップロードの場合-通信モードの種類を保持するメンバ変数</summary>
    ''' <remarks></remarks>
    Private _allCommunicationMode As CommunicationDialogType

    ''' <summary>通信中のパラメータテーブルへの参照を保持します。</summary>
    ''' <remarks></remarks>
    Private _param() As L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE

    ''' <summary>
    ''' Last PNO_COMWR value seen by RefleshCommData; it is overwritten on every cycle response that
    ''' carries that key.
    ''' </summary>
    Private _commwr As Integer

    ''' <summary>
    ''' Value of PNO_LOCATION_ID from the latest ot response, stored as received.
    ''' </summary>
    Private _location_id As Integer
    ''' <summary>
    ''' Sum of PNO_IN_LDR_CNT and PNO_OUT_LDR_CNT. It is correct only when the IN key precedes the
    ''' OUT key in the address list, because IN assigns and OUT adds.
    ''' </summary>
    Private _ladder_step As Integer
    ''' <summary>
    ''' Value of PNO_LADDER_MAX_STEP from the latest ot response.
    ''' </summary>
    Private _ladder_max_step As Integer

    '終了ボタン処理追加
    '通信プロセス中に終了ボタンが押された場合のON

    Private _INF As INF

    ' Execボタンを押したかフラグ （True:押された）
    Private _execButtonStatus As Boolean

    ''' <summary>
    ''' When this equals UT35L, the monitor dialog types refuse to continue after Exec and close
    ''' with Cancel.
    ''' </summary>
    Private _NeptuneDllType As L5A_MNG.IL5A_Host.DLLType

    ''' <summary>
    ''' Value of PNO_PROG_SEGT, stored as received.
    ''' </summary>
    Private _SEGT As Integer
    ''' <summary>
    ''' Set from ConvertPRG_PTN_MAX. It sizes the PTN_USE arrays and decides whether PNO_PTN_USE2
    ''' already publishes them.
    ''' </summary>
    Private _Ptn_Max As Integer 'パタン数
    ''' <summary>
    ''' Published copy of the PTN_USE words. It is allocated once, on the first PNO_PRG_PTN_MAX, and
    ''' is later replaced by the _tmpPTN_USE array itself.
    ''' </summary>
    Private _PTN_USE() As Integer 'パタン数
    ''' <summary>
    ''' Work array, reallocated on each PNO_PRG_PTN_MAX, that collects PNO_PTN_USE1.. values before
    ''' they are published to _PTN_USE.
    ''' </summary>
    Private _tmpPTN_USE() As Integer 'パタン数
    ''' <summary>
    ''' Segment-related values copied from their PNO_ keys in RefleshCommData.
    ''' </summary>
    Private _Nokori_Seg As Integer
    Private _PRG_1PTN_SEG_MAX As Integer
    Private _PRG_SEG_MAX As Integer

    ''' <summary>
    ''' Value of PNO_RST_PRG_LOC_REM, stored as received.
    ''' </summary>
    Private _RST_PRG_LOC_REM As Integer
#End Region

#Region " --  イベント処理  "

    ''' <summary>Neptune通信遅延表示制御タイマーでタイムアウトイベントが発生した場合に本メソッドが呼ばれます。</summary>
    Private Sub TimerSequence_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSequence.Tick

        ' Nothing happens until the scheduled time is reached, so the timer can tick faster than
        ' the communication interval.
        If _CommRequestTime > Now Then
            Exit Sub
        End If

        ' A pending disconnect wins over sending, so no new request goes out once disconnect is
        ' asked for.
        If _Disconnect Then
            StopCommCycle()

            SetCommControlEnabled(False)
            StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF

            ' 終了ボタン処理追加
            If _quitDialog = True Then
                ' Closing from the tick lets the quit request wait until the cycle has actually
                ' been stopped.
                Me.Close()
                Exit Sub
            End If
        ElseIf Me.CommRecived Then
            ' The next send is scheduled from now, e.g. an interval of 2 means the next request no
            ' earlier than 2 seconds after this one.
            _CommRequestTime = Now
            _CommRequestTime = _CommRequestTime.AddSeconds(StatusStripMonitor1.CommunicationInterval)
            ' Only entry 0 of _CommExecType is sent from the timer; other entries advance through
            ' RequestNextCommand after their responses.
            RequestCommand(_CommExecType(0))
        Else
            ' The previous request is still unanswered, so nothing is sent and the strip shows the
            ' delay.
            StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Delay
        End If

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and the enabled box follows whichever button raised
    ''' the event.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonHex.CheckedChanged, RadioButtonDec.CheckedChanged
        Dim modeDec As Boolean = False
        If sender Is RadioButtonDec Then
            modeDec = True
        End If
        Me.TextBoxDecimal.Enabled = modeDec
        Me.TextBoxHex.Enabled = Not modeDec
    End Sub

    Private Sub TextBoxDecimal_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxDecimal.KeyPress
        Dim tb As TextBox = DirectCast(sender, TextBox)
        ' A True result from the host check marks the key handled, so the character never reaches
        ' the box.
        If Host.NumKeyPressCheck(Asc(e.KeyChar), _
                                    L5A_MNG.IL5A_Host.InputType.OextOnly, _
                                    tb.Text, tb.SelectionStart, tb.SelectionLength, 5, 0, 0) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>ポート番号のテキストボックスのValidatingイベントハンドラであるメソッドです。</summary>
    Private Sub TextBoxPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxHex.Validating, TextBoxDecimal.Validating

        ' The same handler serves both boxes; the sender decides whether the text is read as
        ' decimal or hexadecimal.
        Dim tb As TextBox = DirectCast(sender, TextBox)
        Dim decimalMode As Boolean = True
        Dim bValidData As Boolean

        Dim nTmpPort As Integer

        If sender Is TextBoxDecimal Then
            ' Non-numeric or blank text leaves bValidData False. Text such as "1.5" passes
            ' IsNumeric but fails TryParse, giving 0, which is out of range.
            If IsNumeric(tb.Text) Then
                If tb.Text.Trim() <> String.Empty Then
                    ' コントロール内が数字かつ入力がある場合
                    Integer.TryParse(tb.Text, nTmpPort)
                    ' 入力可能なポート番号か確認
                    If nTmpPort = 502 _
                            Or (1024 <= nTmpPort And nTmpPort <= 65535) Then
                        ' Both boxes are rewritten from the parsed value, e.g. decimal "502" gives
                        ' hex "01F6" and "1024" gives "0400", so the pair always agrees.
                        Me.TextBoxDecimal.Text = nTmpPort.ToString
                        Me.TextBoxHex.Text = nTmpPort.ToString("X").PadLeft(4, "0"c)
                        bValidData = True
                    End If
                End If
            End If

        Else
            decimalMode = False

            ' Each character must be a hex digit. A space or any sign fails, while an empty string
            ' passes here but is rejected by the blank check below.
            Dim bHexOK As Boolean = True
            For i As Integer = 0 To tb.Text.Length - 1
                If Not Uri.IsHexDigit(Char.Parse(tb.Text.Substring(i, 1))) Then
                    bHexOK = False
                    Exit For
                End If
            Next

            ' Example: hex "1388" parses to 5000, which lies in 1024..65535 and so is accepted.
            If bHexOK Then
                ' コントロール内が十六進数の形式かつ入力がある場合
                If tb.Text.Trim() <> String.Empty Then
                    ' 十進数変換
                    nTmpPort = Integer.Parse(tb.Text, System.Globalization.NumberStyles.HexNumber)
                    ' 入力可能なポート番号か確認
                    If nTmpPort = 502 _
                            Or (1024 <= nTmpPort And nTmpPort <= 65535) Then
                        ' 入力ポート番号を変換して表示
                        Me.TextBoxDecimal.Text = nTmpPort.ToString
                        Me.TextBoxHex.Text = nTmpPort.ToString("X").PadLeft(4, "0"c)
                        bValidData = True
                    End If
                End If
            End If
        End If

        ' Only an accepted value reaches _commCondition; a rejected one leaves the stored port
        ' unchanged.
        If bValidData Then
            ' 入力ポート番号を保持
            Me._commCondition.Ethernet.Port = Integer.Parse(Me.TextBoxDecimal.Text)
        Else
            ' On rejection the box is restored from the stored port in its own radix, all text is
            ' selected, and the focus change is cancelled.
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_INVALID_DATA, MsgBoxStyle.Exclamation)
            If decimalMode Then
                tb.Text = Me._commCondition.Ethernet.Port.ToString
            Else
                ' The stored port is converted through its string form and shown as four-digit
                ' upper-case hex, matching the format used on acceptance.
                tb.Text = Integer.Parse(Me._commCondition.Ethernet.Port.ToString).ToString("X").PadLeft(4, "0"c)
            End If
            tb.SelectAll()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>IPアドレス入力テキストボックスのValidatingイベントハンドラです。</summary>
    Private Sub TextBoxIP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxIP.Validating
        ' IPAddress.TryParse decides validity, so any text it accepts is taken and then rewritten
        ' in its canonical form.
        Dim ipstr As String = Me.TextBoxIP.Text
        Dim ipAddress As New System.Net.IPAddress(0)
        ' On failure the previous stored address is put back and validation is cancelled, keeping
        ' the focus in the box.
        If Not System.Net.IPAddress.TryParse(ipstr, ipAddress) Then
            ' 入力されたIPアドレス文字列がIPAddress形式に変換できなかった場合
            Me._host.NeptuneMsgBox(My.Resources.MSG_N_INVALID_DATA, MsgBoxStyle.Exclamation)
            Me.TextBoxIP.Text = Me._commCondition.Ethernet.IPAddress
            Me.TextBoxIP.SelectAll()
            e.Cancel = True
            Return
        End If

        ' TextBoxIP.Textの文字列のIPアドレスの型を標準(例：000.001.013.003→1.1.13.3)に変換し保持
        Me._commCondition.Ethernet.IPAddress = ipAddress.ToString
        Me.TextBoxIP.Text = Me._commCondition.Ethernet.IPAddress
    End Sub

    ''' <summary>前面通信／Rs485通信のシリアルポート一覧を更新します。</summary>
    Private Sub ComboBoxSerialPort_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxFront_Serial.DropDown, _
            ComboBoxRS485_Serial.DropDown
        ' The port list is rebuilt each time either combo box opens, so ports that appeared since
        ' the last open are listed.
        InitializeSerialPort()
    End Sub


#End Region


#Region " --  サブルーチン（コントロール操作）  "

    ''' <summary>ダイアログ上の通信関連のコントロールのEnable状態を設定します。</summary>
    Private Sub SetCommControlEnabled(ByVal bCommnicating As Boolean)
        ' Protocol radios are editable only while idle and when _IsEnabledChangeCommCondition
        ' allows it; communicating always locks them.
        Dim bEnableChangeCommCondition As Boolean = True
        If bCommnicating Then
            bEnableChangeCommCondition = False
        Else
            If Not _IsEnabledChangeCommCondition Then
                ' 通信条件を編集不可ならば
                bEnableChangeCommCondition = False
            End If
        End If
        RadioButtonFront.Enabled = bEnableChangeCommCondition
        RadioButtonRS485.Enabled = bEnableChangeCommCondition
        RadioButtonEthernet.Enabled = bEnableChangeCommCondition

        ' Connect and Disconnect are always opposite. The enabled one is brought to the front of
        ' the z-order below.
        ButtonConnect.Enabled = Not bCommnicating
        ButtonDisconnect.Enabled = bCommnicating

        ' While communicating nothing else changes; the idle reset below runs only when
        ' communication ends.
        If bCommnicating Then
            Me.ButtonDisconnect.BringToFront()
            Return
        End If

        Me.ButtonConnect.BringToFront()

        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF

        ' The idle reset turns the strip OFF, disables Exec, marks the line offline, hides the
        ' progress bar and restores the cursor.
        Enabled_ExecButton(False)

        ' 画面上の状態表記
        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)

        ' 進捗バーを初期化する。
        InitializeProgressBar()

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>進捗バーを初期化する。</summary>
    Private Sub InitializeProgressBar()
        Me.ToolStripProgressBar1.Visible = False
        Me.ToolStripProgressBar1.Value = 0
        Me.Disp_StatusBarText("")
    End Sub

    Private Sub Disp_StatusBarText(ByVal Text As String)
        Me.ToolStripStatusLabelMSG.Text = Text
    End Sub

    ''' <summary>
    ''' The password check box follows the Exec button's state, and enabling also resets the
    ''' progress bar for a new run.
    ''' </summary>
    Private Sub Enabled_ExecButton(ByVal Enabled As Boolean)
        ButtonExec.Enabled = Enabled
        UsePasswordCheckBox.Enabled = Enabled
        If Enabled Then
            InitProgressBar()
        End If
    End Sub

    ''' <summary>通信項目リストの項目を更新します。</summary>
    Private Sub RefleshListView(ByVal RowName As String, ByVal Value As String, Optional ByVal Reflesh As Boolean = True)
        ' With Reflesh False this is a no-op. A missing row key is skipped because the string
        ' indexer of ListView items returns Nothing for an unknown key.
        If Reflesh Then
            If Not IsNothing(Me.ListView1.Items.Item(RowName)) Then
                ' SubItems(1) is the value column of the row whose key is RowName.
                Me.ListView1.Items.Item(RowName).SubItems(1).Text = Value
            End If
        End If
    End Sub

#End Region


#Region " --  サブルーチン（通信制御）  "


    ''' <summary>
    ''' 指定された識別子のデータを通信して取得するための通信要求命令を生成し、通信制御プロセスに渡します。
    ''' </summary>
    ''' <returns>送信処理が成功した場合にTrueを返します。</returns>
    ''' <remarks></remarks>
    Private Function RequestCommand(ByVal CommExecType As L5A_MNG.IL5A_Host.CommExecType) As Boolean
        ' UT35L追加
        Me.SetCommControlEnabled(True)

        ' The request for the entry's current mode is built by the host, using the entry passed
        ' in.
        Me.CommRequest = Host.GetCommunicationRequestCommand(CommExecType, 0)

        ' Clearing the flag before raising the event makes the timer report Delay instead of
        ' sending again until CommnunicationForm_CommReturn sets it.
        Me.CommRecived = False
        Me.StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Send

        ' The status bar shows the text of the mode selected by the entry's Index.
        Me.Disp_StatusBarText(CommExecType._CommMode(CommExecType.Index).Text)

        Dim bCommErrorOccur As Boolean = False
        ' The flag starts False and is returned as it stands after the event's handlers have run.
        RaiseEvent CommnunicationDialog_CommRequest(Me.CommRequest, bCommErrorOccur)

        Return bCommErrorOccur
    End Function

    Private Sub RequestNextCommand(ByVal CommType As Integer)
        ' Stops the sequence once Index has run past the last mode, e.g. with three modes an Index
        ' of 3 sends nothing.
        If _CommExecType(CommType).Index > _CommExecType(CommType)._CommMode.Length - 1 Then
            Exit Sub
        End If

        RequestCommand(_CommExecType(CommType))
    End Sub


#End Region


#Region " --  サブルーチン（通信データの取得処理：Private）  "


    ''' <summary>通信を実行した結果を解釈し、呼び出し元に必要な通知を行います。</summary>
    ''' <remarks></remarks>
    Friend Sub CommnunicationForm_CommReturn(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        ' SourceId_Kbn selects both the _CommExecType entry used for the data and the follow-up
        ' handler below; -1 means the sequence has ended.
        Dim line As Integer = CommReceive.SourceId_Kbn

        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Wait

        ' The end marker only returns the dialog to idle and closes it if quitting was requested;
        ' it carries no data.
        If line = -1 Then
            ' 先頭の項目は通信ダイアログを閉じるのみ
            Me.SetCommControlEnabled(False)
            StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF
            Me.Cursor = Cursors.Default

            ' 終了ボタン処理追加
            If _quitDialog = True Then
                Me.Close()
            End If

            Exit Sub

        Else
            ' A False result means a non-zero error code or an exception while reading the data.
            ' The cycle is stopped and the dialog returned to idle.
            If Recived_Data(CommReceive, _CommExecType(line)) = False Then

                ' マウスポインターをデフォルトに戻す。
                Me.Cursor = Cursors.Default

                StopCommCycle()

                ' The error message is shown for every failure except RS_EGVOL.
                If CommReceive.Errcd <> L5A_MNG.IL5A_Host.RSSEQ_ERR.RS_EGVOL Then
                    Me._host.NeptuneMsgBox(My.Resources.MSG_N_ERR_COMMUNICATION, MsgBoxStyle.Exclamation)
                End If

                SetCommControlEnabled(False)
                Return
            End If
        End If

        ' Setting this lets the timer send the next cycle request.
        Me.CommRecived = True

        Select Case CommReceive.SourceId_Kbn
            ' Cycle responses return here without RequestNextCommand, because the timer schedules
            ' the next cycle request.
            Case 0
                Recived_CommCycle()
                Exit Sub
            Case 1, 2
                ' If a follow-up handler fails, the line is shown offline and the controls go
                ' idle. The chain stops because RequestNextCommand is skipped.
                If Recived_WindowOpen(CommReceive.SourceId_Kbn) = False Then

                    RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)

                    SetCommControlEnabled(False)
                    Exit Sub
                End If
            Case 3      'Exec_Button

                ' Exec failures close the dialog instead of returning to idle.
                If Recived_ExecButton() = False Then
                    ' EPROMのファイル処理エラーの場合
                    Me.Close()
                    Exit Sub
                End If

            Case 4
                If Recived_AfterGetModel(CommReceive.SourceId_Kbn) = False Then

                    RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)

                    SetCommControlEnabled(False)
                    Exit Sub
                End If
        End Select

        ' Kinds 1 to 4 that succeed, and any other kind, continue with the entry's next mode;
        ' RequestNextCommand checks the range.
        RequestNextCommand(line)
    End Sub

    ''' <summary>
    ''' Copies the dialog's controls into _commCondition. The Integer.Parse calls throw if a combo
    ''' box text is not numeric.
    ''' </summary>
    Private Sub SetCommCondition()
        ' シリアルのデフォルト値
        Dim serialDefaultCondition As New CommCondition.SerialCondition

        ' 通信設定の保持
        If Me.RadioButtonFront.Checked Then
            _commCondition.Protcol = CommCondition.Protcols.Programa
        End If

        ' If no radio button is checked, the protocol already stored in _commCondition is kept.
        If Me.RadioButtonRS485.Checked Then
            _commCondition.Protcol = CommCondition.Protcols.RS485
        End If

        If Me.RadioButtonEthernet.Checked Then
            _commCondition.Protcol = CommCondition.Protcols.Ethernet
        End If

        With _commCondition.Programa
            .SerialPortName = Me.ComboBoxFront_Serial.Text
        End With

        With _commCondition.RS485
            .SerialPortName = Me.ComboBoxRS485_Serial.Text
            '　StopBits設定
            .StopBits = Me.ComboBoxStop_Bit.Text
            '　Parity設定
            .Parity = serialDefaultCondition.ParityConvert_NeptuneToDotnet(Me.ComboBoxParity.SelectedIndex)
            ' Parity is converted from the combo box index, while stop bits, baud rate and address
            ' are taken from the displayed text.
            .BaudRate = Integer.Parse(Me.ComboBoxBoud_Rate.Text)
            .Address = Integer.Parse(Me.ComboBoxAddress.Text)
        End With

        With _commCondition.Ethernet

            '　IP　設定
            .IPAddress = Me.TextBoxIP.Text

            '　Port 設定
            Dim nTmpPort As Integer = .Port
            ' The port is replaced only when the decimal box parses; otherwise the stored port is
            ' kept.
            If Integer.TryParse(Me.TextBoxDecimal.Text, nTmpPort) Then
                .Port = nTmpPort
            End If

            .SerialAddress = Integer.Parse(Me.ComboBoxSerialaddress.Text)
        End With
    End Sub '　SetCommCondition

    ''' <summary>通信要求の戻り値を解釈し、通信制御プロセスを継続するか判断します。</summary>
    ''' <param name="CommReceive">通信要求の戻り値を格納したオブジェクト。</param>
    ''' <param name="CommExecType"></param>
    ''' <returns>下記条件の判断結果を返します。"更新する" = True, "更新しない" = False</returns>
    ''' <remarks></remarks>
    Private Function Recived_Data(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive, ByRef CommExecType As L5A_MNG.IL5A_Host.CommExecType) As Boolean
        ' 戻り値指定
        Recived_Data = True
        ' CommCheck is the value returned. The function-name variable Recived_Data only decides
        ' whether the line-status row is refreshed.
        Dim CommCheck As Boolean = False
        Dim ListStatus As String = String.Empty

        Try

            ' A zero error code marks the line online and keeps the sequence going; any other code
            ' returns False without touching the data.
            If CommReceive.Errcd = 0 Then
                Dim Index As Integer = CommExecType.Index
                ' The function code of the mode at Index decides where the received bytes go.
                ' Because CommExecType is ByRef, changes reach the caller's _CommExecType element.
                Select Case CommExecType._CommMode(Index).CommFuncCode
                    Case L5A_MNG.IL5A_Host.CommFuncCode.ot

                        ' For an EPROM-type entry at Index 0 the raw bytes are kept in MMData. In
                        ' every other ot case the host converts them into the mode's address list.
                        If (CommExecType.Type = L5A_MNG.IL5A_Host.CommunicationTypes.EPROM) And CommExecType.Index = 0 Then
                            ' uCommReceive.RecevBuf は、ot共通部使用の為
                            CommExecType._CommMode(Index).MMData = CommReceive.byteRecvData
                        Else
                            ' 受信データのキャスト処理を実施
                            Host.ExchangeRecvData(CommExecType._CommMode(Index).AdrList, CommReceive.byteRecvData)
                        End If

                    ' Four bytes from DRRecvData(0), at offsets 0 to 3, are formatted into _INF.
                    ' The list row is then not refreshed, though the call still returns True.
                    Case &H4444, &HFFFF
                        _INF.Series = GetHexbyteString(CommReceive.DRRecvData(0), 0)
                        _INF.Grade = GetHexbyteString(CommReceive.DRRecvData(0), 1)
                        _INF.Size = GetHexbyteString(CommReceive.DRRecvData(0), 2)
                        _INF.Type = GetHexbyteString(CommReceive.DRRecvData(0), 3)
                        Recived_Data = False
                    ' These codes and linePINF need no data handling, yet still mark the line
                    ' online.
                    Case &H5555, &H3333
                    Case &H1111
                        Recived_Data = False
                    ' I/O port data is both converted into the address list and kept raw in
                    ' DRData.
                    Case L5A_MNG.IL5A_Host.CommFuncCode.IoPort
                        ' I/Oポート情報(IOset)の受信処理（追加）
                        Host.ExchangeRecvData(CommExecType._CommMode(Index).AdrList, CommReceive.byteRecvData)
                        CommExecType._CommMode(Index).DRData = CommReceive.byteRecvData

                    Case L5A_MNG.IL5A_Host.CommFuncCode.linePINF
                    Case L5A_MNG.IL5A_Host.CommFuncCode.SystemDataSet
                        ' UT55L　ステータスレジスタ
                        CommExecType._CommMode(Index).DRData = CommReceive.byteRecvData

                End Select

                ' On success the line-status row shows online, except for the codes that cleared
                ' Recived_Data above.
                ListStatus = My.Resources.ONLINE
                CommCheck = True
            Else
                ListStatus = My.Resources.OFFLINE
                CommCheck = False

            End If

            If Recived_Data = True Then
                RefleshListView(My.Resources.COMMLIST_LINESTATUS, ListStatus, True)
            End If

        Catch ex As Exception
            ' Any exception while handling the data counts as a communication failure.
            CommCheck = False
        End Try

        Return CommCheck
    End Function


    ''' <summary>
    ''' Handles a response from the monitoring cycle (entry 0). It first refreshes the list from the
    ''' mode at entry 0's Index.
    ''' </summary>
    Private Sub Recived_CommCycle()
        Dim line As Integer = _CommExecType(0).Index

        ' The list rows and fields are refreshed from the mode that was just answered.
        RefleshCommData(_CommExecType(0)._CommMode(line), True)

        ' Execボタン押下確認
        If _execButtonStatus Then

            '２回目以降のデータ送信処理は行わない
            _execButtonStatus = False

            ' Exec was pressed since the last cycle, so this response decides whether to close or
            ' to start the entry 3 sequence.
            Select Case _dialogType

                Case CommunicationDialogType.Upload_Systemdata
                    'Systemダイアログ起動からのコールバック
                    DialogResult = DialogResult.OK
                    Close()

                Case CommunicationDialogType.Monitor_Register, CommunicationDialogType.Monitor_Tuning

                    ' A model value equal to 5 makes the monitor dialog types cancel with a model
                    ' error.
                    If _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL.Equals(5) Then
                        _host.NeptuneMsgBox(My.Resources.MSG_N_MONITOR_MODELERR, MsgBoxStyle.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If
                    If _NeptuneDllType = L5A_MNG.IL5A_Host.DLLType.UT35L Then
                        '------------------------------
                        'モニタの場合、UT35LだったらReturn()
                        '------------------------------
                        _host.NeptuneMsgBox(My.Resources.MSG_N_MONITOR_MODELERR_UT35L, MsgBoxStyle.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If

                    'CommWRの値がonか判定
                    If Not Check_COMWR() AndAlso _host.NeptuneMsgBox(My.Resources.MSG_Q_MONITOR_COMMWRERR, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Enabled_ExecButton(True)
                        Return
                    Else
                        DialogResult = DialogResult.OK
                        Close()
                    End If
                Case Else

                    'CommWRの値がonか判定
                    If _dialogType = CommunicationDialogType.Monitor_Ladder AndAlso Not Check_COMWR() AndAlso _host.NeptuneMsgBox(My.Resources.MSG_Q_MONITOR_COMMWRERR, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Enabled_ExecButton(True)
                        Return
                    End If

                    ' ＣＷの再設定
                    SetExecAddress(_CommExecType(3))

                    ' VB's And binds tighter than Or. This means parameter downloads, ladder
                    ' downloads, or Download_All in parameter mode.
                    If _dialogType = CommunicationDialogType.Download_Parameter Or _
                            _dialogType = CommunicationDialogType.Download_Ladder Or _
                            _dialogType = CommunicationDialogType.Download_All And _allCommunicationMode = CommunicationDialogType.Download_Parameter Then
                        ' For these downloads the DLL type is derived from the model in
                        ' _L5ATempData and passed with PARA_VER when setting addresses.
                        Dim DLLType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)
                        Host.SetCommunicationAddress(_CommExecType(3), False, _L5ATempData.SystemData.PARA_VER, DLLType, Nothing)
                    Else
                        ' Other types set addresses with an empty version and the Null DLL type.
                        Host.SetCommunicationAddress(_CommExecType(3), False, "", L5A_MNG.IL5A_Host.DLLType.Null, Nothing)
                    End If


                    ' The cycle is stopped before the exec request, so the timer cannot interleave
                    ' a cycle request with the entry 3 sequence.
                    StopCommCycle()
                    RequestCommand(_CommExecType(3))

                    ' The progress count is computed from entry 3 after its first request has been
                    ' sent.
                    calcAllCommandProgressCount(_CommExecType(3))

            End Select
        End If
    End Sub


#End Region


#Region " --  サブルーチン（プログレスバー）  "

    ''' <summary>
    ''' Externally callable hook that advances the progress bar by one step.
    ''' </summary>
    Friend Sub Communication_Progress()
        RefleshProgressBar()
    End Sub

    Private Sub RefleshProgressBar()
        ' Nothing moves while the bar is hidden or uses a style other than Blocks.
        If Not Me.ToolStripProgressBar1.Visible Then
            Exit Sub
        End If

        If Me.ToolStripProgressBar1.Style = ProgressBarStyle.Blocks Then
            ' The bar steps until Maximum and then wraps to Minimum. For example, with Maximum 100
            ' and Step 10 it goes 90, 100, then 0.
            If Me.ToolStripProgressBar1.Value < Me.ToolStripProgressBar1.Maximum Then
                Me.ToolStripProgressBar1.PerformStep()
            Else
                Me.ToolStripProgressBar1.Value = Me.ToolStripProgressBar1.Minimum
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same reset as InitializeProgressBar; Enabled_ExecButton uses this one.
    ''' </summary>
    Private Sub InitProgressBar()
        Me.ToolStripProgressBar1.Visible = False
        Me.ToolStripProgressBar1.Value = 0
        Me.Disp_StatusBarText("")
    End Sub
#End Region

#Region " --  イベント定義  "

    ''' <summary>
    ''' Copies the values of an ot response into fields and list rows, keyed by each address's
    ''' KeyName. Other function codes and a null address list are ignored.
    ''' </summary>
    Private Sub RefleshCommData(ByVal CommType As L5A_MNG.IL5A_Host.CommType, Optional ByVal Reflesh As Boolean = True)
        Dim UnitType As String = String.Empty
        Dim bufTYPE_Value As String = String.Empty
        Dim bufTYPE1_Value As String = String.Empty
        Dim bufTYPE2_Value As String = String.Empty

        If CommType.CommFuncCode <> L5A_MNG.IL5A_Host.CommFuncCode.ot Then
            Exit Sub
        End If

        If IsNothing(CommType.AdrList) Then
            Exit Sub
        End If

        Dim bufListItemName As String
        Dim bufLADDER_USE As String
        Dim bufALARM_Value As String

        ' Keys are handled in address-list order. Some rows depend on values stored by earlier
        ' keys in the same pass, so that order matters.
        For i As Integer = 0 To CommType.AdrList.Length - 1
            bufListItemName = CommType.AdrList(i).KeyName

            Select Case bufListItemName
                Case "PNO_LADDER_SELECT"
                    ' The displayed selection text comes from GetSelectionItem with parameter
                    ' table entry 39.
                    bufLADDER_USE = GetSelectionItem(CommType.AdrList(i).nData, _param(39))
                    RefleshListView("PNO_LADDER_SELECT", bufLADDER_USE, Reflesh)
                    SetL5ADataSystem(CommType)
                    SetL5ADataSystemOther(CommType)
                Case "PNO_LADDER_NAME"
                    Me._ladder_name = CommType.AdrList(i).Data

                    bufALARM_Value = "-"

                    ' Shows the ladder name only when LADDER_USE is 1, as set when this key
                    ' arrives; otherwise "-" is shown.
                    If _NPTl5adatasystem.LADDER_USE = 1 Then
                        bufALARM_Value = Me._ladder_name
                    End If

                    RefleshListView("PNO_LADDER_NAME", bufALARM_Value, Reflesh)

                Case "PNO_LADDER_PASS"
                    Me._ladder_pass = CommType.AdrList(i).Data

                Case "PNO_ADERROR_STS1"

                    ' Only the bits in &H77 are kept. The AD alarm label is refreshed later, when
                    ' PNO_OPTERR_STS arrives, using this stored value.
                    _alarmstatus(1) = CommType.AdrList(i).nData And &H77            'ソフト到達
                Case "PNO_PARAERR_STS"
                    _alarmstatus(0) = CommType.AdrList(i).nData
                    Reflesh_Alarm(Me.LabelALM_PA, _alarmstatus(0))
                Case "PNO_OPTERR_STS"
                    _alarmstatus(2) = CommType.AdrList(i).nData And &H17            'SEG温変，CPU異常，パタンエラー，0点
                    ' The AD alarm combines _alarmstatus(1) and _alarmstatus(2), so a
                    ' PNO_ADERROR_STS1 arriving after this key is not shown until the next
                    ' response.
                    Reflesh_Alarm(Me.LabelALM_AD, _alarmstatus(1), _alarmstatus(2))
                Case "PNO_LADDERERR_STS"
                    _alarmstatus(3) = CommType.AdrList(i).nData And &H1            'パタンエラー
                    Reflesh_Alarm(Me.LabelALM_PV, _alarmstatus(3))

                Case "PNO_COMWR"
                    _commwr = CommType.AdrList(i).nData
                Case "PNO_MODEUSB"
                    _modeusb = CommType.AdrList(i).nData
                    ' The alarm group is hidden when the USB mode value is 1 and shown for any
                    ' other value.
                    Me.GroupBoxAlarm.Visible = Not _modeusb = 1

                Case "PNO_FILE_NAME"
                    _file_name = CommType.AdrList(i).Data
                Case "PNO_NPT_WRITTING"
                    _npt_writing = CommType.AdrList(i).nData

                Case "PNO_LOCATION_ID"
                    _location_id = CommType.AdrList(i).nData

                Case "PNO_IN_LDR_CNT"
                    Me._ladder_step = CommType.AdrList(i).nData

                Case "PNO_OUT_LDR_CNT"
                    Me._ladder_step += CommType.AdrList(i).nData

                Case "PNO_LADDER_MAX_STEP"
                    Me._ladder_max_step = CommType.AdrList(i).nData
                Case "PNO_PROG_SEGT"
                    _SEGT = CommType.AdrList(i).nData

                Case "PNO_PRG_PTN_MAX"   'パタン数
                    _Ptn_Max = CommType.AdrList(i).nData
                    'パタン数違いの不具合対応
                    _Ptn_Max = LL50ACommon.ConvertPRG_PTN_MAX(CommType.AdrList(i).nData.ToString)
                    ' Word count for the PTN_USE arrays: 2 up to 16 patterns, otherwise Ptn_Max \
                    ' 16 + 1. For example, 20 gives 2 and 40 gives 3.
                    Dim Intptn As Integer = 2 '最大2バイト（0～7） '(SetLastDataToMemory内のPattern)
                    If _Ptn_Max > 16 Then
                        Intptn = (_Ptn_Max \ 16) + 1
                    End If

                    ' The work array is replaced each time this key arrives, while _PTN_USE keeps
                    ' its earlier contents until a later key publishes the work array.
                    ReDim _tmpPTN_USE(Intptn - 1)

                    If IsNothing(_PTN_USE) Then
                        ReDim _PTN_USE(Intptn - 1)
                    End If

                Case "PNO_PTN_USE1"
                    _tmpPTN_USE(0) = CommType.AdrList(i).nData

                Case "PNO_PTN_USE2"
                    _tmpPTN_USE(1) = CommType.AdrList(i).nData
                    ' With 30 or fewer patterns the array is published after the second word.
                    ' Since arrays are references, both fields then hold the same array until the
                    ' next ReDim.
                    If _Ptn_Max <= 30 Then
                        _PTN_USE = _tmpPTN_USE
                    End If

                Case "PNO_PTN_USE3"
                    _tmpPTN_USE(2) = CommType.AdrList(i).nData

                Case "PNO_PTN_USE4"
                    _tmpPTN_USE(3) = CommType.AdrList(i).nData

                Case "PNO_PTN_USE5"
                    _tmpPTN_USE(4) = CommType.AdrList(i).nData

                Case "PNO_PTN_USE6"
                    _tmpPTN_USE(5) = CommType.AdrList(i).nData

                Case "PNO_PTN_USE7"
                    _tmpPTN_USE(6) = CommType.AdrList(i).nData
                    ' The seventh word publishes the collected array regardless of the pattern
                    ' count.
                    _PTN_USE = _tmpPTN_USE

                Case "PNO_RST_PRG_LOC_REM"
                    _RST_PRG_LOC_REM = CommType.AdrList(i).nData

                Case "PNO_NOKORI_SEG" 'セグメント残数
                    _Nokori_Seg = CommType.AdrList(i).nData

                Case "PNO_PRG_1PTN_SEG_MAX" 'ラッチに使用可能なセグメント数を表す
                    _PRG_1PTN_SEG_MAX = CommType.AdrList(i).nData

                Case "PNO_PRG_SEG_MAX" 'PRGモードで扱われるセグメントの総数
                    _PRG_SEG_MAX = CommType.AdrList(i).nData

                Case Else
                    ' Keys not listed here go to RefleshCommData_SystemData with the same Reflesh
                    ' flag and the UnitType variable, which starts empty.
                    RefleshCommData_SystemData(CommType.AdrList(i), CommType, UnitType, Reflesh)
            End Select

        Next

    End Sub

#End Region

End Class
