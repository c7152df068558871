' Queues Modbus-style read, write and command requests in a shared 100-slot ring table and runs
' them one at a time over a TCP socket or a serial port, returning each result through the Com_End
' event. setRSCommand fills slots under RSCommandLock, and a 10 ms WinForms timer (BufTimerTick)
' loads the slot at nSendIndex into CommSeq through msub_CheckRSBuff and starts the
' BackgroundWorker. The worker opens the link, builds each frame (mfnc_sMakeCommand, then
' msub_SetRSCommand, which adds a CRC on serial), sends it, waits for a complete reply under a
' one-shot timeout timer and parses it with SetCommReceive. Large requests are split into chunks,
' and each chunk is tried up to CommSeq.RetryMax times. Results go into a 50-entry pool;
' SendEnd_Init closes the link and frees the slot, and RunWorkerCompleted raises Com_End and moves
' the pool index on. CommSeq.nSeqNum is the shared state through which the send, receive and
' timeout paths signal each other.
Option Explicit On

Imports System.IO
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Timers
Imports System.Net
Imports System.Net.Sockets
Imports CommFuncCode = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommFuncCode, MODBUS65_KEY = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.MODBUS65_KEY, RSSEQ_ERR = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.RSSEQ_ERR, uCommRequest = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.uCommRequest, uCommReceive = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.uCommReceive

''' <summary>
''' Work runs on several threads. BufTimerTick and the worker's ProgressChanged and
''' RunWorkerCompleted handlers run on the thread that pumps the WinForms timer. DoWork and
''' everything it calls (framing, send, receive, parsing, logging) run on the worker thread.
''' TimeoutTick and the SerialPort event handlers run on pool threads. Only the request table is
''' guarded by RSCommandLock. CommSeq, RSData and the result pool are shared without a lock: nSeqNum
''' is set from the timeout thread and polled by the receive loops.
''' </summary>
Public Class Communication

#Region "変数宣言"
    ''' <summary>
    ''' Ten-millisecond WinForms timer started in New. Its Tick handler, BufTimerTick, is the only
    ''' place the worker is started or cancelled, so requests are served only while the owning
    ''' thread pumps Windows messages.
    ''' </summary>
    Private _BufTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' One-shot reply timeout for each attempt. TimeoutTimer_Start sets its interval from
    ''' CommSeq.TimeOutVal before each receive wait, and TimeoutTick marks the attempt as timed out
    ''' when it fires.
    ''' </summary>
    Private _TimeoutTimer As System.Timers.Timer
    Private _TimeoutTime As System.DateTime
    ''' <summary>
    ''' One-shot quiet-gap timer. SerialPort_DataReceived restarts it on every arrival of serial
    ''' bytes, so it keeps running until 100 ms pass with no new data (500 ms on RS485 below 2400
    ''' baud, set in msub_CheckRSBuff). Its Elapsed handler only stops it.
    ''' </summary>
    Private SerialTimer As System.Timers.Timer
    ''' -----------------------------------------------
    '''  通信機能定数定義
    ''' -----------------------------------------------
    ''マルチドロップ
    Friend Enum DREGMode
        HL = 0
        LH = 1
    End Enum
    ''' -----------------------------------------------
    '''  通信機能グローバル変数定義
    ''' -----------------------------------------------
    Private Property DREG As DREGMode       ''マルチドロップ
    ''' <summary>
    ''' When False, every log write in this class is skipped, because each call site of
    ''' mfnc_bPutCommunicationLog tests the backing field _IsWriteLog first. New starts it as False.
    ''' </summary>
    Friend Property IsWriteLog As Boolean


    ''RS232通信制御用
    Private WithEvents backgroundWorker1 As BackgroundWorker
    ''' <summary>
    ''' Serial port shared by the Programa and RS485 protocols. msub_RSPortOpen configures it from
    ''' the matching CommCondition section, and DoWork's Finally closes it after every request.
    ''' </summary>
    Private WithEvents SerialPort As SerialPort
    ''' <summary>
    ''' Socket for the Ethernet protocol. mfnc_ModbusConnect creates a new one for each request, and
    ''' mfnc_ModbusClose shuts it in DoWork's Finally.
    ''' </summary>
    Private tSocket As Socket
    ''' -----------------------------------------------
    '''  通信機能定数定義
    ''' -----------------------------------------------

    ''通信シーケンス番号定数定義
    Const RSSEQ_IDOLE As Integer = 0
    ''' <summary>
    ''' States kept in CommSeq.nSeqNum. SEND is set before each transmission, and RECIVING holds
    ''' while SerialPort_Recived collects bytes. RECIVED means a complete reply passed its length
    ''' check (and its CRC check on serial). ERR_RCV follows a CRC or socket failure, and
    ''' TimeoutTick sets TIMEOUT. Only RECIVED leads DoWork to parse the reply; every other state
    ''' leads to another attempt.
    ''' </summary>
    Const RSSEQ_SEND As Integer = 2
    Const RSSEQ_RECIVING As Integer = 3
    Const RSSEQ_RECIVED As Integer = 4
    Const RSSEQ_ERR_RCV As Integer = 98
    ''' <summary>
    ''' Besides being a state, RSSEQ_TIMEOUT (99) serves as the last index of the request table, and
    ''' RSSEQ_IDOLE (0) as the value nSetIndex wraps to. The loops 0 To RSSEQ_TIMEOUT therefore
    ''' visit exactly the 100 slots allocated from RSREQUEST_MAX.
    ''' </summary>
    Const RSSEQ_TIMEOUT As Integer = 99

    ''要求制御コード定義（FuncCode に入れて setRSCommand に渡す。テーブルのスロットは使わない）
    Friend Const RSSEQ_REQ_REMOVE As CommFuncCode = CType(-2, CommFuncCode) '' 同じSourceIdの待ち要求を取消
    ''' <summary>
    ''' Passed to setRSCommand, this code does not take a slot either. It sets StopRequest on the
    ''' first slot whose SourceId matches, and BufTimerTick turns that flag into a cancellation of
    ''' the worker when the slot is the one at nSendIndex.
    ''' </summary>
    Friend Const STOP_REQUEST As CommFuncCode = CommFuncCode.DISCONNECT '' 同じSourceIdの要求を停止（切断）

    ''リトライ回数最大定数定義
    Const RSSEQ_RETRYMAX As Integer = 3

    ''バッファカウント定数定義
    Const BufferCount As Integer = 1024

    ''通信ログモード定数定義
    ''  ※この順位を崩さないこと。
    Const COMMLOG_CONNECT_ET As Integer = 10
    ''' <summary>
    ''' Mode codes for mfnc_bPutCommunicationLog. Its Select Case maps each code to one of the
    ''' header strings below and to the source of the frame text: codes 0 to 8 cover serial and
    ''' queue events, 10 to 30 cover Ethernet and abort events.
    ''' </summary>
    Const COMMLOG_CLOSE_ET As Integer = 12
    Const COMMLOG_SEND_ET As Integer = 13
    Const COMMLOG_RECV_ET As Integer = 14
    Const COMMLOG_ERR_ET As Integer = 20
    Const COMMLOG_ABORT As Integer = 30
    Const COMMLOG_SEND_RS As Integer = 0
    Const COMMLOG_RECV_RS As Integer = 1
    Const COMMLOG_ERR_RS As Integer = 2
    Const COMMLOG_TIMEOUT As Integer = 3
    Const COMMLOG_PORTOPEN_RS As Integer = 5
    Const COMMLOG_PORTCLOSE_RS As Integer = 6
    Const COMMLOG_REQ_REMOVE As Integer = 7                         '' リクエスト取消 V 08.00
    Const COMMLOG_REQ_SKIP As Integer = 8                           '' 通信不可能 V 08.00

    ''通信ログヘッダー文字列定数定義
    Const COMMLOG_HEADER_CONNECT_ET As String = "TCP CONECT"
    Const COMMLOG_HEADER_CLOSE_ET As String = "TCP  CLOSE"
    Const COMMLOG_HEADER_SEND_ET As String = "SEND ET >>"
    Const COMMLOG_HEADER_RECV_ET As String = "RECV ET <<"
    Const COMMLOG_HEADER_ERROR_ET As String = "ERR  ETHER"
    Const COMMLOG_HEADER_ABORT As String = "ABORT EXIT"             '' V 06.20
    Const COMMLOG_HEADER_REQRMV As String = "SKIP REQST"             '' V 08.00
    Const COMMLOG_HEADER_SKIP As String = "SKIPPED COMM"           '' V 08.00

    Const COMMLOG_HEADER_SEND_RS As String = "SEND RS >>"
    Const COMMLOG_HEADER_RECV_RS As String = "RECV RS <<"
    Const RS232LOG_PORTOPENHEADER As String = "PORT  OPEN"
    Const RS232LOG_PORTCLOSEHEADER As String = "PORT CLOSE"
    ''' <summary>
    ''' SerialPort_ErrorReceived passes these five serial error headers as the sHeader argument, one
    ''' for each SerialError kind.
    ''' </summary>
    Const COMMLOG_HEADER_ERR_FRAME As String = "ERR  FRAME"
    Const COMMLOG_HEADER_ERR_OVERRUN As String = "ERROVERRUN"
    Const COMMLOG_HEADER_ERR_RXOVER As String = "ERR RXOVER"
    Const COMMLOG_HEADER_ERR_PARITY As String = "ERR PARITY"
    Const COMMLOG_HEADER_ERR_FULL As String = "ERR TXFULL"
    Const COMMLOG_HEADER_TIMEOUT As String = "TIME   OUT"

    ''' -----------------------------------------------
    '''  通信機能グローバル変数定義
    ''' -----------------------------------------------

    Private gsMessageLogFrame As String

    ''' -----------------------------------------------
    '''  通信機能定数定義
    ''' -----------------------------------------------
    Const COMM_TIME_OUT As Integer = 10000
    ''' <summary>
    ''' Limits on how much one frame carries: a request larger than these is split by the Make_
    ''' builders into several frames. For example, a 250-item random read goes out as frames of 100,
    ''' 100 and 50 items. SERIAL_READ_MAX and SERIAL_WRITE_MAX count 16-bit words per frame while
    ''' the requests they limit count bytes, which is why the builders compare against twice these
    ''' values.
    ''' </summary>
    Const RANDOM_READ_MAX As Integer = 100
    Const RANDOM_WRITE_MAX As Integer = 50
    Const SERIAL_READ_MAX As Integer = 100
    Const SERIAL_WRITE_MAX As Integer = 50

    ''' <summary>
    ''' Most items per SSET_FUNC70 frame; Make_SSET_FUNC70 caps each chunk at this count.
    ''' </summary>
    Const FUNC70_MAX As Integer = 80


    ''' -----------------------------------------------
    ''' 通信条件構造体変数の定義
    ''' -----------------------------------------------
    Dim _commCondition As CommCondition

    ''' -----------------------------------------------
    ''' 通信条件構造体変数の定義
    ''' -----------------------------------------------
    Private CommStatus As uCommStatus
    ''' <summary>
    ''' Values for CommStatus.bCommunication. msub_CheckRSBuff sets COMMUNICATING when it loads a
    ''' request, and only SendEnd_StopCheck sets NOTCOMMUNICATE again, so BufTimerTick keeps running
    ''' its stop check between requests too.
    ''' </summary>
    Const RS232STATUS_COMMUNICATING As Boolean = True           '' 通信中
    Const RS232STATUS_NOTCOMMUNICATE As Boolean = False         '' 通信なし


    ''' -----------------------------------------------
    ''' 通信ログ用構造変数の定義
    ''' -----------------------------------------------
    Private CommLog As uCommLog

    ''' -----------------------------------------------
    ''' 通信制御用受信制御構造体定義
    ''' -----------------------------------------------
    Private CommReceive As uCommReceive

    ''' -----------------------------------------------
    ''' 受渡し用受信制御構造体定義（プールバッファ）
    ''' -----------------------------------------------
    Const COMMRECEIVE_POOL_MAX As Integer = 50
    ''' <summary>
    ''' Result pool of 50 entries. DoWork and its helpers write the current request's result into
    ''' the entry at CommReceive_Pool_index, and RunWorkerCompleted hands that entry to Com_End and
    ''' moves on, wrapping from 49 to 0. Each request keeps its own entry until 50 later results
    ''' have reused the pool.
    ''' </summary>
    Private CommReceive_Pool(COMMRECEIVE_POOL_MAX - 1) As uCommReceive
    ''' <summary>
    ''' Advanced only in RunWorkerCompleted. All chunk results of one request therefore overwrite
    ''' the same entry, and Com_End receives the last one written.
    ''' </summary>
    Private CommReceive_Pool_index As Integer

    ''' -----------------------------------------------
    ''' 通信要求構造体定義
    ''' -----------------------------------------------
    ''RS232C通信要求最大値定義
    Const RSREQUEST_MAX As Integer = 100
    ''' <summary>
    ''' Size of the buffer mfnc_sMakeCommand allocates for each frame. The largest frame built, a
    ''' 50-item SSET_RANDOM over Ethernet, needs 8 + 4 + 50 × 4 = 212 bytes.
    ''' </summary>
    Const RSDATA_MAX As Integer = 500

    ''' <summary>
    ''' Request table, Shared by every instance of the class. setRSCommand adds at nSetIndex,
    ''' msub_CheckRSBuff reads at nSendIndex and SendEnd_Init frees that slot; all of them wrap at
    ''' 100. Each constructor call reallocates the table and discards whatever was queued.
    ''' </summary>
    Private Shared RSCommand As uRSCommand
    ''' <summary>
    ''' Guards RSCommand in setRSCommand and SendEnd_Init. setRSCommand can run on a requester's
    ''' thread while SendEnd_Init runs on the worker thread.
    ''' </summary>
    Private Shared ReadOnly RSCommandLock As New Object

    ''' -----------------------------------------------
    ''' 通信シーケンス制御構造体定義
    ''' -----------------------------------------------
    ''イーサネット
    ''EtherHeaderByteCount 6

    Const Ether_MBPA_Byte_Count As Integer = 6
    ''トランザクションID（送信フレーム毎に加算）
    Private EtherTransactionID As Integer = 0

    ''' <summary>
    ''' State of the request in progress, loaded from its table slot by msub_CheckRSBuff.
    ''' lSendTotalDataCnt records how much of a chunked request has been exchanged, and the builders
    ''' take the next chunk's size and address from it.
    ''' </summary>
    Private CommSeq As uCommSeq


    ''' -----------------------------------------------
    ''' 通信データーバッファエリア定義
    ''' -----------------------------------------------
    Private RSData As uRSData

#End Region

    ''' =================================================================
    ''' <summary>
    ''' 現在のコマンドバッファ数
    ''' 0の時は送信要求なし
    ''' </summary>
    ''' ===================================================================
    Public ReadOnly Property CommandBuffercount() As Integer
        Get
            Return RSCommand.nCount
        End Get
    End Property

#Region "イベント定義"
    ''' <summary>
    ''' Raised from RunWorkerCompleted once for each request taken from the table, with the pool
    ''' entry that holds its result. That result is COMM_SUCCESS data, a failure code from the open,
    ''' retry or skip paths, or COMM_EXIT after a cancellation.
    ''' </summary>
    Public Event Com_End(ByVal CommReceive As uCommReceive)
    ''' <summary>
    ''' Raised from ProgressChanged when one chunk of a multi-frame request has been stored in the
    ''' current pool entry and the next chunk is about to be built; it carries no data.
    ''' </summary>
    Public Event Comm_Progress()
#End Region

#Region "通信条件クラスのプロパティ"
    ''' <summary>
    ''' Protcol is read at many points of a request (open, header, parse offsets, close). One value
    ''' governs the whole exchange only if it is left unchanged while the worker is busy.
    ''' </summary>
    Public Property CommCondition() As CommCondition
        Get
            Return _commCondition
        End Get
        Set(ByVal value As CommCondition)
            _commCondition = value
        End Set
    End Property
#End Region

    ''' =================================================================
    ''' <summary>
    ''' 送要求をテーブルにセット
    ''' </summary>
    ''' <param name="CommRequest"></param>
    ''' <param name="BuffSetPoint">セットしたテーブルのINDEX</param>
    ''' <returns>True バッファセットOK/FALSE　最大要求数オーバー</returns>
    ''' <remarks></remarks>
    ''' ===================================================================
    Friend Function setRSCommand(ByVal CommRequest As uCommRequest, ByRef BuffSetPoint As Integer) As Boolean

        ' Under RSCommandLock, this either handles a control code (RSSEQ_REQ_REMOVE or
        ' STOP_REQUEST) without taking a slot, or copies the request into the slot at nSetIndex,
        ' advances nSetIndex and raises nCount. Array members are copied into newly sized arrays,
        ' so the queued slot does not share the caller's arrays. BuffSetPoint receives the slot
        ' used, or stays -1 when the table is full.
        Dim bSame As Boolean = True
        BuffSetPoint = -1
        ''' ******************************************
        ''' 単一スレッドからのアクセスとする
        ''' ******************************************
        SyncLock RSCommandLock
            ' Removal marks only occupied slots (FuncCode not Int32.MinValue) with priority 0. The
            ' number marked is logged, and True is returned even when nothing matched.
            If CommRequest.FuncCode = RSSEQ_REQ_REMOVE Then
                Dim count As Integer = 0
                For i As Integer = 0 To RSSEQ_TIMEOUT
                    If CommRequest.SourceId = RSCommand.Command(i).SourceId And _
                       RSCommand.Command(i).FuncCode <> Int32.MinValue And _
                       RSCommand.Command(i).priority = 0 Then
                        RSCommand.Command(i).removeRequest = True
                        count = count + 1
                    End If
                Next
                If _IsWriteLog Then
                    RSData.sRecvDataLog = String.Empty
                    mfnc_bPutCommunicationLog(COMMLOG_REQ_REMOVE, count.ToString & " requests were processed. SourceId = " & CommRequest.SourceId.ToString)
                End If
                BuffSetPoint = RSCommand.nSetIndex
                Return True
            End If


            ' The capacity check runs before the stop handling, so a stop request is also refused
            ' with False while 100 requests are queued.
            If RSCommand.nCount >= RSREQUEST_MAX Then
                Return False
            Else
                BuffSetPoint = RSCommand.nSetIndex
                ' Only the first slot with a matching SourceId is flagged. Occupancy is not tested
                ' here, but free slots carry SourceId Int32.MinValue from New or SendEnd_Init.
                ' False means no slot had that SourceId.
                If CommRequest.FuncCode = STOP_REQUEST Then
                    For i As Integer = 0 To RSSEQ_TIMEOUT
                        If CommRequest.SourceId = RSCommand.Command(i).SourceId Then
                            RSCommand.StopRequest(i) = True
                            bSame = False
                            Exit For
                        End If
                    Next
                    If bSame = False Then
                        Return True
                    End If
                    Return False
                End If
            End If

            RSCommand.Command(RSCommand.nSetIndex).SourceId = CommRequest.SourceId
            RSCommand.Command(RSCommand.nSetIndex).SourceId_Kbn = CommRequest.SourceId_Kbn
            RSCommand.Command(RSCommand.nSetIndex).Address = CommRequest.Address
            RSCommand.Command(RSCommand.nSetIndex).FuncCode = CommRequest.FuncCode
            RSCommand.Command(RSCommand.nSetIndex).TimeOutVal = CommRequest.TimeOutVal
            RSCommand.Command(RSCommand.nSetIndex).removeRequest = CommRequest.removeRequest
            RSCommand.Command(RSCommand.nSetIndex).priority = CommRequest.priority

            ''V 06.20 Change Start 2007.12.26
            If CommRequest.FuncCode = CommFuncCode.SGET_RANDOM Then
                RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDataCnt = CommRequest.uDRRead.lDataCnt
                RSCommand.Command(RSCommand.nSetIndex).uDRRead.RetryMax = CommRequest.uDRRead.RetryMax
                ' lDRNo is sized to exactly lDataCnt entries. The source array must hold at least
                ' that many, or Array.Copy throws.
                ReDim RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                Array.Copy(CommRequest.uDRRead.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo, CommRequest.uDRRead.lDataCnt)
            ElseIf CommRequest.FuncCode = CommFuncCode.SSET_RANDOM Or _
                  CommRequest.FuncCode = CommFuncCode.SSET_FUNC70 Then
                RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDataCnt = CommRequest.uDRWrite.lDataCnt
                RSCommand.Command(RSCommand.nSetIndex).uDRWrite.RetryMax = CommRequest.uDRWrite.RetryMax
                RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lStartAddress = CommRequest.uDRWrite.lStartAddress
                ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                ' byteDRData is copied whole with its own length, while lDRNo is copied for
                ' lDataCnt entries. The builders read two bytes per item, so byteDRData needs at
                ' least 2 × lDataCnt bytes.
                ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData(CommRequest.uDRWrite.byteDRData.Length - 1)
                Array.Copy(CommRequest.uDRWrite.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo, CommRequest.uDRWrite.lDataCnt)
                Array.Copy(CommRequest.uDRWrite.byteDRData, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData, CommRequest.uDRWrite.byteDRData.Length)
            ElseIf CommRequest.FuncCode = CommFuncCode.SGET_FUNC64 Then
                RSCommand.Command(RSCommand.nSetIndex).uDRReadSerial.lStartAddress = CommRequest.uDRReadSerial.lStartAddress
                RSCommand.Command(RSCommand.nSetIndex).uDRReadSerial.lDataCnt = CommRequest.uDRReadSerial.lDataCnt
                RSCommand.Command(RSCommand.nSetIndex).uDRReadSerial.RetryMax = CommRequest.uDRReadSerial.RetryMax
            ElseIf CommRequest.FuncCode = CommFuncCode.SSET_FUNC65 Then
                RSCommand.Command(RSCommand.nSetIndex).uDRWriteSerial.lStartAddress = CommRequest.uDRWriteSerial.lStartAddress
                RSCommand.Command(RSCommand.nSetIndex).uDRWriteSerial.lDataCnt = CommRequest.uDRWriteSerial.lDataCnt
                RSCommand.Command(RSCommand.nSetIndex).uDRWriteSerial.RetryMax = CommRequest.uDRWriteSerial.RetryMax
                ' ReDim takes an upper bound, so byteDRData gets lDataCnt + 1 elements and
                ' receives lDataCnt bytes. For SSET_FUNC65, lDataCnt counts bytes, not words.
                ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWriteSerial.byteDRData(CommRequest.uDRWriteSerial.lDataCnt)
                Array.Copy(CommRequest.uDRWriteSerial.byteDRData, RSCommand.Command(RSCommand.nSetIndex).uDRWriteSerial.byteDRData, CommRequest.uDRWriteSerial.lDataCnt)
            End If

            BuffSetPoint = RSCommand.nSetIndex

            RSCommand.nSetIndex = RSCommand.nSetIndex + 1
            ' After slot 99 the index wraps to 0. SendEnd_Init wraps the same way, which makes the
            ' table a ring in which nCount, not the two indexes, tells full from empty.
            If RSCommand.nSetIndex > RSSEQ_TIMEOUT Then
                RSCommand.nSetIndex = RSSEQ_IDOLE
            End If

            setRSCommand = True
            ''V 06.20 Change End

            RSCommand.nCount = RSCommand.nCount + 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Creates the serial port and the worker, empties the shared request table, allocates the
    ''' receive buffers and starts the 10 ms dispatch timer. Exceptions are swallowed, so a failure
    ''' part-way leaves the instance partly built with no error reported.
    ''' </summary>
    Public Sub New()
        Try
            _IsWriteLog = False

            SerialPort = New SerialPort
            backgroundWorker1 = New BackgroundWorker
            backgroundWorker1.WorkerReportsProgress = True
            backgroundWorker1.WorkerSupportsCancellation = True

            ReDim RSCommand.Command(RSREQUEST_MAX - 1)          ''通信バッファテーブル初期化
            ReDim RSCommand.StopRequest(RSREQUEST_MAX - 1)
            For i As Integer = 0 To RSSEQ_TIMEOUT
                ' Int32.MinValue in SourceId and FuncCode marks a free slot. The removal test and
                ' the stop search in setRSCommand rely on this marker.
                RSCommand.Command(i).SourceId = Int32.MinValue
                RSCommand.Command(i).SourceId_Kbn = Int32.MinValue
                RSCommand.Command(i).FuncCode = Int32.MinValue
                RSCommand.StopRequest(i) = False
            Next
            ReDim RSCommand.StopRequest(RSREQUEST_MAX - 1)
            ' msub_SetRSCommand replaces byteSendData for each frame, and byteRecvData is
            ' reallocated at 1024 bytes before each attempt. sErrCode holds two message strings;
            ' SetCommReceive passes element 0 on as the error message.
            ReDim RSData.byteSendData(BufferCount - 1)
            ReDim RSData.byteRecvData(BufferCount - 1)
            ReDim RSData.sErrCode(1)
            RSCommand.nCount = 0
            RSCommand.nSendIndex = 0
            RSCommand.nSetIndex = 0


            ''マルチドロップ用にIDアドレスデフォルト値設定　V 05.00
            _DREG = DREGMode.HL

            SerialTimer = New System.Timers.Timer
            AddHandler SerialTimer.Elapsed, AddressOf SerialTimerElapsed
            SerialTimer.Enabled = False
            SerialTimer.Interval = 100
            ' With AutoReset False, each Start is a single countdown of Interval milliseconds.
            SerialTimer.AutoReset = False
            SerialTimer.Stop()

            _BufTimer = New System.Windows.Forms.Timer()
            AddHandler _BufTimer.Tick, AddressOf BufTimerTick
            _BufTimer.Interval = 10
            _BufTimer.Enabled = True
            _BufTimer.Start()
            _TimeoutTimer = New System.Timers.Timer()
            AddHandler _TimeoutTimer.Elapsed, AddressOf TimeoutTick
            ' The timeout timer is one-shot and left stopped here; TimeoutTimer_Start arms it for
            ' each attempt.
            _TimeoutTimer.AutoReset = False
            _TimeoutTimer.Enabled = True
            _TimeoutTimer.Stop()

        Catch e As UnauthorizedAccessException
        Catch e As Exception
        End Try
    End Sub

#Region "RS232 / TCP connect/send/recive/close"
    ''' <summary>
    ''' Serves the one request msub_CheckRSBuff loaded into CommSeq. It skips the request if flagged
    ''' for removal; otherwise it opens the link and, for each chunk, builds the frame and repeats
    ''' attempts until a reply parses or retries run out. Every exit, including exceptions and
    ''' cancellation, passes through Finally, which closes the link and frees the table slot through
    ''' SendEnd_Init. The result is left in the current pool entry for RunWorkerCompleted.
    ''' </summary>
    Private Sub backgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker1.DoWork
        Try
            '    ''----------------------------
            '    '' 通信処理番号初期化
            '    ''----------------------------
            CommSeq.nRetryCount = 0
            mfnc_bInitializeCommunicationLog()

            ' A flagged priority-0 request gets a COMM_ERR result written straight into its pool
            ' entry, and no link is opened. Finally still runs the close and the slot release.
            If CommSeq.CommRequest.removeRequest = True And CommSeq.CommRequest.priority = 0 Then

                With CommReceive_Pool(CommReceive_Pool_index)
                    .Errcd = RSSEQ_ERR.COMM_ERR
                    .sErrMsg = String.Empty
                    .SourceId = CommSeq.SourceId
                    .SourceId_Kbn = CommSeq.SourceId_Kbn
                    .FuncCode = CommSeq.FuncCode
                    .ReceivedTime = Now
                End With

                RSData.lRecvByte = 0
                If _IsWriteLog Then
                    RSData.sRecvDataLog = String.Empty
                    mfnc_bPutCommunicationLog(COMMLOG_REQ_SKIP, "SourceId = " & CommSeq.SourceId.ToString)
                End If
                Exit Sub
            End If

            '    ''----------------------------
            '    '' 通信の開始
            '    ''----------------------------
            If OpenConnect() = False Then Exit Sub


            ' receive carries the success of the previous chunk into the next outer pass, where
            ' progress is reported before the next frame is built. After the last chunk the loop
            ' exits first, so completion is reported only through Com_End.
            Dim receive As Boolean = False
            Do
                If receive = True Then
                    backgroundWorker1.ReportProgress(CommReceive_Pool_index)
                    receive = False
                End If
                mfnc_sMakeCommand()


                ' Cancellation checkpoint between building and sending. Setting e.Cancel makes
                ' RunWorkerCompleted see Cancelled and report COMM_EXIT.
                If backgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit Do
                End If

                ''----------------------------
                '' シーケンス登録
                ''----------------------------
                CommSeq.nRetryCount = 0


                ' Attempt loop for one frame. mfnc_bCheckRetryCount runs before every attempt, so
                ' with RetryMax 3 the counts 1, 2 and 3 send. The fourth call stores a
                ' COMM_TIMEOUT result and ends the whole request. Each attempt resends the same
                ' frame, because mfnc_sMakeCommand is not called again inside this loop.
                Do
                    If Not mfnc_bCheckRetryCount() Then
                        Exit Sub
                    End If

                    ' SEND is set before transmitting so that a state left by the previous attempt
                    ' (TIMEOUT or ERR_RCV) cannot be read as this attempt's outcome; Wait_Socket
                    ' would otherwise return at once.
                    CommSeq.nSeqNum = RSSEQ_SEND
                    CommSeq.lErrCode = 0

                    ''----------------------------
                    '' 送信処理
                    ''----------------------------
                    If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
                        ' Both send paths block until the reply is complete, times out, fails or
                        ' is cancelled, and report only through CommSeq.nSeqNum. Their return
                        ' values are not used here.
                        Send_Socket()
                    ElseIf _commCondition.Protcol = CommCondition.Protcols.Programa Or _
                              _commCondition.Protcol = CommCondition.Protcols.RS485 Then
                        Send_RS232C()
                    End If
                    If backgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' Only a reply marked RECIVED is parsed. A reply whose count does not match is
                    ' rejected by SetCommReceive and falls through to another attempt.
                    If CommSeq.nSeqNum = RSSEQ_RECIVED Then
                        ''----------------------------
                        '' 受信内容処理
                        ''----------------------------
                        If SetCommReceive() Then
                            ' A successful chunk is copied into the pool entry at once. If a later
                            ' chunk exhausts its retries, mfnc_bCheckRetryCount replaces that
                            ' entry with its own error result.
                            CommReceive_Pool(CommReceive_Pool_index) = CommReceive
                            receive = True
                            Exit Do
                        End If
                    End If

                Loop
                ' SetCommReceive advances lSendTotalDataCnt in the request's own unit (items, or
                ' bytes for FUNC64/65). The request ends when that count reaches the total
                ' msub_CheckRSBuff loaded; otherwise the next chunk is built from where this one
                ' stopped.
                If CommSeq.lSendTotalDataCnt >= CommSeq.lReqTotalDataCnt Then
                    Exit Do
                End If
            Loop

        Catch e1 As UnauthorizedAccessException     'ポートを開いた後アクセス権が無い場合

        Catch e2 As Exception
        Finally
            ' The close follows the protocol in force now. An exception from closing a socket not
            ' opened for this request is absorbed by mfnc_ModbusClose's own Catch.
            If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
                mfnc_ModbusClose()
            Else
                msub_RSPortClose()
            End If
            ' SendEnd_Init runs on the worker thread before RunWorkerCompleted. By the time
            ' Com_End is raised, the slot is already free and nSendIndex already advanced.
            SendEnd_Init()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker. The progress argument holds the pool index, but
    ''' the event passes nothing on.
    ''' </summary>
    Private Sub backgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) _
    Handles backgroundWorker1.ProgressChanged
        RaiseEvent Comm_Progress()
    End Sub

    ''' <summary>
    ''' Finishes a request on the thread that started the worker, and a cancelled run gets a
    ''' COMM_EXIT result with SourceId_Kbn -1 written over its pool entry. StopRequest is cleared
    ''' for (nSendIndex + 99) Mod 100, which is the slot just served because SendEnd_Init already
    ''' advanced nSendIndex. With nSendIndex now 0, that is slot 99. The pool index then moves on,
    ''' wrapping at 50.
    ''' </summary>
    Private Sub backgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) _
    Handles backgroundWorker1.RunWorkerCompleted
        If e.Cancelled = True Then
            CommReceive.Errcd = RSSEQ_ERR.COMM_EXIT
            CommReceive.sErrMsg = ""
            CommReceive.SourceId = CommSeq.SourceId
            CommReceive.SourceId_Kbn = -1
            CommReceive.FuncCode = CommSeq.FuncCode
            CommReceive.ReceivedTime = Now
            RSData.lRecvByte = 0
            CommReceive_Pool(CommReceive_Pool_index) = CommReceive
        End If
        RaiseEvent Com_End(CommReceive_Pool(CommReceive_Pool_index))
        RSCommand.StopRequest((RSCommand.nSendIndex + RSSEQ_TIMEOUT) Mod RSREQUEST_MAX) = False
        CommReceive_Pool_index += 1
        If CommReceive_Pool_index >= COMMRECEIVE_POOL_MAX Then
            CommReceive_Pool_index = 0
        End If
    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 受信データが正しく取得されているか否か
    ''' </summary>
    ''' <param name="recieve"></param>
    ''' <param name="byteCount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function crc_check(ByVal recieve() As Byte, ByVal byteCount As Integer) As Boolean
        ' Recomputes the CRC over all but the last two of byteCount bytes and compares it with
        ' those two bytes, low byte first and then high. This matches the order in which
        ' GetCrcErrCode appends them, and byteCount must include the two CRC bytes. For example,
        ' in a 9-byte reply bytes 0 to 6 are hashed and compared with bytes 7 and 8.
        Dim byteData(byteCount - 3) As Byte
        Array.ConstrainedCopy(recieve, 0, byteData, 0, byteCount - 2)
        Dim crc As Integer = CRC16(byteData)
        Dim crcData(1) As Byte
        crcData(0) = 0
        crcData(1) = 0
        crcData(1) = crc >> 8
        crcData(0) = crc And &HFF
        If Not recieve(byteCount - 2).Equals(crcData(0)) Then
            Return False
        End If
        If Not recieve(byteCount - 1).Equals(crcData(1)) Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Polls the serial port on the worker thread, appending whatever is buffered to a local
    ''' 1024-byte array. It stops when a complete reply is present and nothing more is pending, when
    ''' the state leaves RECIVING, or when cancellation is requested. A reply may arrive after a
    ''' copy of the sent frame; when the first bytes match the frame, that prefix is skipped. A
    ''' complete reply is CRC-checked into RECIVED or ERR_RCV; after a timeout or cancel the state
    ''' is left unchanged.
    ''' </summary>
    Private Sub SerialPort_Recived()
        Dim recieveData(BufferCount - 1) As Byte
        Dim i As Integer
        Dim preCount As Integer = 0
        Dim bRetValue As Boolean = False
        Try
            ''----------------------------
            ''　メモリオーバーで連続受信しか
            ''　ないモデル用対応　V 04.21
            ''----------------------------
            CommSeq.nSeqNum = RSSEQ_RECIVING   'RSSEQ_RSRECIVING

            Do

                ' Reading at the running offset lets partial arrivals accumulate.
                ' msub_SetRSCommand or mfnc_bCheckRetryCount zeroed RSData.lRecvByte before this
                ' attempt.
                Dim length As Integer = SerialPort.Read(recieveData, RSData.lRecvByte, SerialPort.BytesToRead)
                RSData.lRecvByte += length

                ' Returns how many leading bytes to compare with the sent frame, chosen by the
                ' function code at byte 1 (3 for SGET_RANDOM, for example). It returns -1 when
                ' fewer than 2 bytes have arrived or the code is unknown.
                Dim headdata_length As Integer = GetWireTypeLength(recieveData, RSData.lRecvByte)
                Dim isHeadData As Boolean = True
                If headdata_length > 0 Then

                    For i = 0 To headdata_length - 1
                        If Not recieveData(i).Equals(RSData.byteSendData(i)) Then
                            isHeadData = False
                            Exit For
                        End If
                    Next
                End If

                ' Echo case: the reply starts after the whole sent frame. The frame's Length is
                ' exactly the frame plus its CRC because msub_SetRSCommand trimmed it. Example: a
                ' 13-byte SGET_RANDOM frame followed by a reply with byte count 4 needs 13 + 3 + 4
                ' + 2 = 22 bytes before the copy, after which lRecvByte drops to 9.
                If isHeadData = True And headdata_length > 0 Then
                    Dim responcesize As Integer = GetResponceLength(recieveData, RSData.lRecvByte, RSData.byteSendData.Length)

                    ' Requiring BytesToRead = 0 accepts a frame only when no further bytes are
                    ' waiting at the moment of the check.
                    If responcesize > 0 And _
                    RSData.lRecvByte >= responcesize And _
                    SerialPort.BytesToRead = 0 Then
                        bRetValue = True
                        Array.ConstrainedCopy(recieveData, RSData.byteSendData.Length, RSData.byteRecvData, 0, _
                                              recieveData.Length - RSData.byteSendData.Length)
                        RSData.lRecvByte -= RSData.byteSendData.Length
                        Exit Do
                    End If

                Else

                    ' Non-echo case: the reply is expected at offset 0, and the whole local array
                    ' becomes RSData.byteRecvData.
                    Dim responcesize As Integer = GetResponceLength(recieveData, RSData.lRecvByte)

                    If responcesize > 0 And _
                        RSData.lRecvByte >= responcesize And _
                        SerialPort.BytesToRead = 0 Then
                        RSData.byteRecvData = recieveData
                        bRetValue = True
                        Exit Do
                    End If


                End If

                ' TimeoutTick sets RSSEQ_TIMEOUT from a timer thread. Any state other than
                ' RECIVING ends the wait without a complete frame.
                If CommSeq.nSeqNum <> RSSEQ_RECIVING Then
                    Exit Do
                End If

                If backgroundWorker1.CancellationPending Then
                    Exit Do
                End If

                ' The 1 ms sleep keeps the poll from spinning while bytes trickle in.
                System.Threading.Thread.Sleep(1)
            Loop

            ' The timeout is stopped whether or not a frame arrived.
            TimeoutTimer_Stop()
            RSData.ReceivedTime = Now
            If bRetValue = True Then
                ' Only a passing CRC turns the state into RECIVED. A mismatch gives ERR_RCV, and
                ' DoWork then retries.
                If crc_check(RSData.byteRecvData, RSData.lRecvByte) Then
                    If _IsWriteLog Then
                        RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
                        mfnc_bPutCommunicationLog(COMMLOG_RECV_RS, "")
                    End If
                    CommSeq.nSeqNum = RSSEQ_RECIVED   'RSSEQ_RSRECIVED
                Else
                    If _IsWriteLog Then
                        RSData.sRecvDataLog = "Retry=" & preCount.ToString & ":" & mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
                        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "CRC ERR")
                    End If
                    CommSeq.nSeqNum = RSSEQ_ERR_RCV  'RSSEQ_RSERRRCV
                End If
            End If

        Catch e As UnauthorizedAccessException     'ポートを開いた後アクセス権が無い場合
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "SerialPort_Recived")
            End If
            ' Any exception while reading also ends as ERR_RCV, so DoWork treats it as a failed
            ' attempt and retries.
            CommSeq.nSeqNum = RSSEQ_ERR_RCV  'RSSEQ_RSERRRCV

        Catch e As Exception
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "SerialPort_Recived")
            End If
            CommSeq.nSeqNum = RSSEQ_ERR_RCV  'RSSEQ_RSERRRCV
        End Try
    End Sub

    ''' <summary>
    ''' Only stops the quiet-gap timer; no other state is touched.
    ''' </summary>
    Private Sub SerialTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        SerialTimer.Stop()
    End Sub

    ''' <summary>
    ''' Runs on a SerialPort event thread. Restarting SerialTimer on each arrival measures the gap
    ''' since the last received bytes; SerialPort_Recived, not this handler, reads the reply.
    ''' </summary>
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Try
            SerialTimer.Stop()
            SerialTimer.Start()
        Catch e1 As UnauthorizedAccessException
        Catch e2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Logs each of the five SerialError kinds under its own header when logging is on. Errors do
    ''' not change CommSeq.nSeqNum, so the attempt continues until it completes or times out.
    ''' </summary>
    Private Sub SerialPort_ErrorReceived(ByVal sender As Object, ByVal e As SerialErrorReceivedEventArgs) Handles SerialPort.ErrorReceived
        Dim bRetValue As Boolean
        Try
            Select Case e.EventType
                Case SerialError.Frame
                    If _IsWriteLog Then
                        bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FRAME)
                    End If
                Case SerialError.Overrun
                    If _IsWriteLog Then
                        bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_OVERRUN)
                    End If
                Case SerialError.RXOver
                    If _IsWriteLog Then
                        bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_RXOVER)
                    End If
                Case SerialError.RXParity
                    If _IsWriteLog Then
                        bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_PARITY)
                    End If
                Case SerialError.TXFull
                    If _IsWriteLog Then
                        bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FULL)
                    End If
            End Select
        Catch e1 As UnauthorizedAccessException
        Catch e2 As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Collects one Modbus TCP reply into RSData.byteRecvData. It returns False at once when
    ''' nothing is buffered, which lets Wait_Socket keep polling while the bytes received so far
    ''' stay counted in lRecvByte. Once data is present it keeps receiving until the length field of
    ''' the 6-byte header is satisfied, then stops the timeout and logs the frame. A socket error
    ''' sets ERR_RCV; a timeout or cancellation returns False.
    ''' </summary>
    Private Function mfnc_bETReciveCheck() As Boolean
        Dim bRetValue As Boolean
        Dim iError As Integer
        Dim EtherRecCount(1) As Byte

        Try
            If tSocket.Available < 1 Then
                Return False
            End If
        Catch ex As Exception
            If _IsWriteLog Then
                bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
            End If
            Return False
        End Try

        Do
            Try
                ' Receives all bytes currently available and appends them at the running offset.
                RSData.lRecvByte += tSocket.Receive(RSData.byteRecvData, RSData.lRecvByte, tSocket.Available, SocketFlags.None)
            Catch se As SocketException

                CommSeq.lErrCode = se.ErrorCode
                If _IsWriteLog Then
                    bRetValue = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, se.Message)
                End If
                CommSeq.nSeqNum = RSSEQ_ERR_RCV    'RSSEQ_ERRRECIVE
                Return False

            Catch ex As ArgumentNullException
                CommSeq.nSeqNum = RSSEQ_ERR_RCV
                Return False
            End Try

            ''-------------------------------------
            '' 受信データ数取得
            ''-------------------------------------

            If (RSData.lRecvByte >= Ether_MBPA_Byte_Count) Then
                ' Bytes 4 and 5 hold the count of bytes that follow the 6-byte header, big-endian.
                ' They are reversed for BitConverter on a little-endian machine. Example: header
                ' 00 01 00 00 00 05 gives 5, so the reply is complete once 11 bytes are in.
                Array.Copy(RSData.byteRecvData, Ether_MBPA_Byte_Count - 2, EtherRecCount, 0, 2)
                Array.Reverse(EtherRecCount)
                iError = BitConverter.ToInt16(EtherRecCount, 0)
                ''受信データカウントのチェック
                If (RSData.lRecvByte - Ether_MBPA_Byte_Count) >= iError Then
                    RSData.ReceivedTime = Now
                    TimeoutTimer_Stop()
                    Exit Do
                End If

            End If

            ' Reached while a reply is still incomplete; TimeoutTick or cancellation ends this
            ' inner loop.
            If CommSeq.nSeqNum = RSSEQ_TIMEOUT Then
                Return False
            End If

            If backgroundWorker1.CancellationPending Then
                Return False
            End If
        Loop

        If _IsWriteLog Then
            RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
            mfnc_bPutCommunicationLog(COMMLOG_RECV_ET, "")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Formats the first ByteCount bytes as hyphen-separated hex pairs, such as 01-03-04, for the
    ''' frame field of the log.
    ''' </summary>
    Private Function mfnc_sExchangeByteArrayToByteString(ByVal byteData() As Byte, ByVal ByteCount As Integer) As String

        Return BitConverter.ToString(byteData, 0, ByteCount)
    End Function

#End Region
#Region "コマンド作成モジュール"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 送信終了時記録
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function SendEnd_StopCheck() As Boolean
        ' Called from BufTimerTick while CommStatus.bCommunication is set. When the slot at
        ' nSendIndex carries a stop flag, it prepares a COMM_EXIT result in CommReceive, clears
        ' the communicating flags, logs the abort and returns True so the caller cancels the
        ' worker. RunWorkerCompleted or SendEnd_Init clears the flag itself later.
        If RSCommand.StopRequest(RSCommand.nSendIndex) = True Then

            ''---------------------------------------------
            '' 受渡し用エラーコード（COMM_ERROR）をセット
            ''---------------------------------------------
            CommReceive.Errcd = RSSEQ_ERR.COMM_EXIT
            CommReceive.sErrMsg = ""
            CommReceive.SourceId = CommSeq.SourceId
            CommReceive.SourceId_Kbn = CommSeq.SourceId_Kbn
            CommReceive.FuncCode = CommSeq.FuncCode
            RSData.lRecvByte = 0
            CommStatus.bCommunication = RS232STATUS_NOTCOMMUNICATE
            CommStatus.bCancelCommunication = False

            If _IsWriteLog Then
                mfnc_bPutCommunicationLog(COMMLOG_ABORT, "")
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Releases the slot just served, under RSCommandLock because setRSCommand may write the table
    ''' at the same time. It advances nSendIndex (wrapping from 99 to 0), marks the old slot free
    ''' with Int32.MinValue IDs, drops its arrays and flags, decrements nCount and resets CommSeq to
    ''' idle.
    ''' </summary>
    Private Sub SendEnd_Init()
        SyncLock RSCommandLock
        Dim sendIndex As Integer = RSCommand.nSendIndex
        If RSCommand.nSendIndex + 1 <= RSSEQ_TIMEOUT Then
            RSCommand.nSendIndex = RSCommand.nSendIndex + 1
        Else
            RSCommand.nSendIndex = 0
        End If
        ''-----------------------------------------------
        '' バッファテーブル初期化
        ''-----------------------------------------------
        RSCommand.Command(sendIndex).SourceId = Int32.MinValue
        RSCommand.Command(sendIndex).SourceId_Kbn = Int32.MinValue
        RSCommand.Command(sendIndex).FuncCode = Int32.MinValue
        RSCommand.StopRequest(sendIndex) = False
        ''V 06.20
        RSCommand.Command(sendIndex).uDRRead.lDRNo = Nothing
        RSCommand.Command(sendIndex).uDRWrite.lDRNo = Nothing
        RSCommand.Command(sendIndex).uDRWrite.byteDRData = Nothing
        '' V 08.00 Start
        RSCommand.Command(sendIndex).removeRequest = False
        ' nCount drops here for skipped, failed and cancelled requests too, since every DoWork run
        ' reaches its Finally.
        RSCommand.nCount = RSCommand.nCount - 1
        CommSeq.nSeqNum = RSSEQ_IDOLE
        CommSeq.lErrCode = 0
        CommSeq.CommRequest.uDRRead.lDRNo = Nothing
        CommSeq.CommRequest.uDRWrite.lDRNo = Nothing
        CommSeq.CommRequest.uDRWrite.byteDRData = Nothing
        CommSeq.CommRequest.removeRequest = False
        CommSeq.CommRequest.priority = 0
        '' V 08.00 End
        End SyncLock
    End Sub


    ''' <summary>
    ''' Turns the reply in RSData into the CommReceive result for the current chunk. When
    ''' CommSeq.lErrCode is not COMM_SUCCESS (an open failure or exhausted retries), it only stamps
    ''' the time and returns False, the function's default. Otherwise it starts from UNDIFINED_ERROR
    ''' and checks that the count in the reply equals RSData.lReqDataCnt. It then appends any data
    ''' after what earlier chunks stored, advances CommSeq.lSendTotalDataCnt and returns True with
    ''' COMM_SUCCESS. Any exception also returns False.
    ''' </summary>
    Private Function SetCommReceive() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim bRSReceive As Boolean = False
        Dim iIndex As Integer
        Dim lSendCnt As Integer


        Dim Int16Len As Integer
        Try
            ''------------------------------
            '' データ設定時の初期化
            ''------------------------------
            CommReceive.Errcd = CommSeq.lErrCode
            CommReceive.sErrMsg = RSData.sErrCode(0)
            CommReceive.lDataCnt = 0

            ''------------------------------


            If CommReceive.Errcd <> RSSEQ_ERR.COMM_SUCCESS Then
                ''------------------------------------------
                '' 通信が行われていない、またはエラーが発生
                ''------------------------------------------
                CommReceive.ReceivedTime = RSData.ReceivedTime
            Else

                ''------------------------------------------
                '' エラームーブメント初期化
                ''------------------------------------------
                CommReceive.Errcd = RSSEQ_ERR.UNDIFINED_ERROR
                CommReceive.sErrMsg = My.Resources.COMMUNICATIONERROR_UNDIFINED
                CommReceive.ReceivedTime = RSData.ReceivedTime


                ' Int16Len is the index of the first field after the function code. On Ethernet it
                ' is 8, after the 7-byte header and the function code; on serial it is 2, after
                ' the address and the function code.
                If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
                    Int16Len = 8
                Else
                    Int16Len = 2
                End If

                If CommSeq.FuncCode = CommFuncCode.SGET_RANDOM Then
                    ''終了点判定計算
                    If RSData.lRecvByte >= Int16Len Then
                        ' The byte-count field divided by 2 gives the number of 16-bit values
                        ' returned. Example: a serial reply of address, function code, 04, 12 34
                        ' 56 78 and CRC, with lReqDataCnt 2, yields i = 2 and stores 4660 (0x1234)
                        ' and 22136 (0x5678).
                        i = RSData.byteRecvData(Int16Len) \ 2
                        ''リクエスト数とレスポンス数が等しい場合、正しい応答データである
                        If i = RSData.lReqDataCnt Then
                            CommReceive.lDataCnt = CommReceive.lDataCnt + (CommSeq.lSendTotalDataCnt + i)
                            ReDim Preserve CommReceive.DRRecvData(CommReceive.lDataCnt - 1)
                            iIndex = Int16Len + 1
                            ''バッファ退避 
                            ReDim Preserve CommReceive.byteRecvData(CommReceive.lDataCnt * 2 - 1)
                            ' The raw bytes are copied before conversion because ByteToInt16
                            ' reverses each pair inside RSData.byteRecvData. A copy taken
                            ' afterwards would hold swapped bytes.
                            Array.ConstrainedCopy(RSData.byteRecvData, iIndex, CommReceive.byteRecvData,
                                                CommSeq.lSendTotalDataCnt * 2, RSData.lReqDataCnt * 2)
                            For j = 0 To i - 1
                                ' iIndex advances by 2 on each call because ByteToInt16 takes it
                                ' ByRef.
                                CommReceive.DRRecvData(CommSeq.lSendTotalDataCnt + j) =
                                ByteToInt16(RSData.byteRecvData, iIndex)

                            Next
                            CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + RSData.lReqDataCnt

                            ''------------------------------------------
                            '' 終了のムーブメント設定
                            ''------------------------------------------

                            CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                            CommReceive.sErrMsg = ""
                            bRSReceive = True

                            ''V 06.20
                        End If
                    End If


                ElseIf CommSeq.FuncCode = CommFuncCode.SSET_RANDOM Then
                    ''終了点判定計算
                    If RSData.lRecvByte >= Int16Len + 1 Then
                        ' For random writes the reply echoes the written count as a 16-bit value
                        ' at Int16Len. A match with the chunk size serves as the acknowledgement,
                        ' and no data is stored.
                        i = ByteToInt16(RSData.byteRecvData, Int16Len)
                        ''リクエスト数とレスポンス数が等しい場合、正しい応答データである
                        If i = RSData.lReqDataCnt Then
                            CommReceive.lDataCnt = CommReceive.lDataCnt + i

                            CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + RSData.lReqDataCnt

                            ''------------------------------------------
                            '' 終了のムーブメント設定
                            ''------------------------------------------

                            CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                            CommReceive.sErrMsg = ""
                            bRSReceive = True
                        End If
                    End If

                ElseIf CommSeq.FuncCode = CommFuncCode.MANUAL_MODE_ON Or _
                CommSeq.FuncCode = CommFuncCode.MANUAL_MODE_OFF Or _
                CommSeq.FuncCode = CommFuncCode.IMPULSE_ON Or _
                CommSeq.FuncCode = CommFuncCode.IMPULSE_OFF Or _
                CommSeq.FuncCode = CommFuncCode.FAST_MODE_ON Or _
                CommSeq.FuncCode = CommFuncCode.FAST_MODE_OFF Or _
                CommSeq.FuncCode = CommFuncCode.CLEAR_DATA_ON Or _
                CommSeq.FuncCode = CommFuncCode.CLEAR_DATA_OFF Or _
                CommSeq.FuncCode = CommFuncCode.CLEAR_ALL_DATA Then
                    ' The MODBUS 65 commands return a 16-bit value at Int16Len, stored unsigned in
                    ' DRRecvData(0) with no count check. Setting lSendTotalDataCnt to 1 meets the
                    ' total of 1 from msub_CheckRSBuff, so these requests take one frame.
                    ReDim Preserve CommReceive.DRRecvData(0)
                    CommReceive.DRRecvData(0) = ByteToUInt16(RSData.byteRecvData, Int16Len)
                    CommSeq.lSendTotalDataCnt = 1
                    CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                    CommReceive.sErrMsg = ""
                    bRSReceive = True

                ElseIf CommSeq.FuncCode = CommFuncCode.SGET_FUNC64 Then

                    ''終了点判定計算
                    If RSData.lRecvByte >= Int16Len Then
                        ' Same shape as the random read, but the running total is in bytes:
                        ' lSendCnt converts it to words for DRRecvData, while the raw copy uses it
                        ' directly as a byte offset. Example: after a first 100-word chunk
                        ' lSendTotalDataCnt is 200, so the second chunk's words start at
                        ' DRRecvData(100) and its bytes at byteRecvData(200).
                        i = RSData.byteRecvData(Int16Len) \ 2
                        ''リクエスト数とレスポンス数が等しい場合、正しい応答データである
                        If i = RSData.lReqDataCnt Then
                            lSendCnt = CommSeq.lSendTotalDataCnt \ 2
                            CommReceive.lDataCnt = CommReceive.lDataCnt + (lSendCnt + i)
                            ReDim Preserve CommReceive.DRRecvData(CommReceive.lDataCnt - 1)
                            iIndex = Int16Len + 1
                            ReDim Preserve CommReceive.byteRecvData(CommReceive.lDataCnt * 2 - 1)
                            Array.ConstrainedCopy(RSData.byteRecvData, iIndex, CommReceive.byteRecvData,
                                                CommSeq.lSendTotalDataCnt, RSData.lReqDataCnt * 2)
                            For j = 0 To i - 1
                                CommReceive.DRRecvData(lSendCnt + j) =
                                ByteToInt16(RSData.byteRecvData, iIndex)

                            Next
                            CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + _
                            RSData.lReqDataCnt * 2

                            ''------------------------------------------
                            '' 終了のムーブメント設定
                            ''------------------------------------------

                            CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                            CommReceive.sErrMsg = ""
                            bRSReceive = True

                            ''V 06.20
                        End If
                    End If

                ElseIf CommSeq.FuncCode = CommFuncCode.SSET_FUNC65 Then

                    ' For SSET_FUNC65 the checked count follows a 2-byte start address, so it sits
                    ' two bytes further on: index 10 on Ethernet and 4 on serial.
                    If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
                        Int16Len = 10
                    Else
                        Int16Len = 4
                    End If

                    ''終了点判定計算
                    If RSData.lRecvByte >= Int16Len Then
                        i = ByteToInt16(RSData.byteRecvData, Int16Len)
                        ''リクエスト数とレスポンス数が等しい場合、正しい応答データである
                        If i = RSData.lReqDataCnt Then
                            CommReceive.lDataCnt = CommReceive.lDataCnt + i

                            ' Adds the chunk's words times 2, keeping the total in bytes, the unit
                            ' of uDRWriteSerial.lDataCnt.
                            CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + _
                            RSData.lReqDataCnt * 2

                            ''------------------------------------------
                            '' 終了のムーブメント設定
                            ''------------------------------------------

                            CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                            CommReceive.sErrMsg = ""
                            bRSReceive = True

                            ''V 06.20
                        End If
                    End If

                ElseIf CommSeq.FuncCode = CommFuncCode.SSET_FUNC70 Then
                    ' SSET_FUNC70 accepts any complete reply. Its single byte at Int16Len is kept
                    ' in byteRecvData(0), and the whole chunk size is counted as written.
                    ReDim CommReceive.byteRecvData(0)
                    CommReceive.byteRecvData(0) = RSData.byteRecvData(Int16Len)
                    CommReceive.lDataCnt = CommReceive.lDataCnt + RSData.lReqDataCnt
                    CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + RSData.lReqDataCnt
                    CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
                    CommReceive.sErrMsg = ""
                    bRSReceive = True
                    ''V 06.20
                End If

                Return bRSReceive

            End If
        Catch e As Exception

        End Try
    End Function

#End Region
#Region "SocketSend/RecieveModule"

    ''' <summary>
    ''' Shuts down the socket if it is connected, closes it and logs under the close header. Any
    ''' exception, such as when no socket was created, is logged and gives False.
    ''' </summary>
    Private Function mfnc_ModbusClose() As Boolean

        Try
            If tSocket.Connected Then tSocket.Shutdown(SocketShutdown.Both)
            tSocket.Close()
            If _IsWriteLog Then
                mfnc_bPutCommunicationLog(COMMLOG_CLOSE_ET, "mfnc_ModbusClose")
            End If
            Return True
        Catch ex As Exception
            If _IsWriteLog Then
                mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)

            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a new IPv4 TCP socket for the configured address and port and tries to connect up to
    ''' three times. It retries only on error 10061, the Winsock code for a refused connection; any
    ''' other socket error ends the attempts at once. The result is tSocket.Connected. nError
    ''' carries the last socket error code, or the VB Err number when address parsing or socket
    ''' creation fails.
    ''' </summary>
    Private Function mfnc_ModbusConnect(ByRef nError As Integer) As Boolean
        Dim ctry As Integer = 1
        Dim flg As Boolean = True
        Try
            Dim ipe As New IPEndPoint(IPAddress.Parse(_commCondition.Ethernet.IPAddress), _commCondition.Ethernet.Port)
            tSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

            Do While ctry <= 3

                Try
                    ' ReceiveTimeout is set from the request's timeout in milliseconds, which is
                    ' 10000 when the request gave 0.
                    tSocket.ReceiveTimeout = CommSeq.TimeOutVal
                    tSocket.Connect(ipe)
                    If tSocket.Connected = True Then
                        Exit Do
                    End If

                Catch ex As SocketException
                    nError = ex.ErrorCode
                    gsMessageLogFrame = ex.Message
                    ' Example: three refusals raise ctry to 4 and end the loop with the socket
                    ' unconnected. flg stays False after any failed attempt, so a connect that
                    ' succeeds on a retry is logged under the error header with the earlier
                    ' message.
                    If ex.ErrorCode = 10061 Then
                        ctry += 1
                        flg = False
                    Else
                        flg = False
                        Exit Do
                    End If
                End Try
            Loop
            If _IsWriteLog Then
                ' The IP, port and unit address are put in front of the log frame for both the
                ' success entry and the error entry.
                gsMessageLogFrame = "IP:" & _commCondition.Ethernet.IPAddress & " Port:" & _commCondition.Ethernet.Port.ToString & " ADR:" & _commCondition.Ethernet.SerialAddress.ToString & " " & gsMessageLogFrame

                If flg Then
                    mfnc_bPutCommunicationLog(COMMLOG_CONNECT_ET, "")
                Else
                    mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, gsMessageLogFrame)
                End If
                gsMessageLogFrame = ""

            End If

            Return tSocket.Connected

        Catch ex As Exception
            If _IsWriteLog Then
                mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
            End If
            CommSeq.lErrCode = Err.Number
            nError = CommSeq.lErrCode
            Return False
        End Try
    End Function
#End Region
#Region "RS232Control"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub msub_RSPortClose()

        ' Closes the serial port only if it is open, and logs the close. Exceptions are logged
        ' under the error header and otherwise ignored, so DoWork's Finally always goes on to
        ' SendEnd_Init.
        Try
            If SerialPort.IsOpen Then
                SerialPort.Close()
                If _IsWriteLog Then
                    mfnc_bPutCommunicationLog(COMMLOG_PORTCLOSE_RS, "msub_RSPortClose")
                End If
            End If
        Catch e As UnauthorizedAccessException
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortClose")
            End If
        Catch e As Exception
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortClose")
            End If
        End Try

    End Sub
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="nError"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function msub_RSPortOpen(ByRef nError As Integer) As Boolean
        ' Opens the serial port with the line settings of the Programa or RS485 section chosen by
        ' Protcol, with RTS and DTR off and a DataReceived threshold of one byte. An already open
        ' port is reused unchanged. On failure, nError and CommSeq.lErrCode get the VB Err number,
        ' which OpenConnect then overwrites with COMM_OPENERROR.
        Dim bRetValue As Boolean
        Try
            If SerialPort.IsOpen Then
                Return True
            End If
            With SerialPort
                If Not .IsOpen Then

                    If _commCondition.Protcol = CommCondition.Protcols.Programa Then
                        .PortName = _commCondition.Programa.SerialPortName
                        .BaudRate = _commCondition.Programa.BaudRate
                        .Parity = _commCondition.Programa.Parity
                        .DataBits = _commCondition.Programa.DataBits
                        .StopBits = _commCondition.Programa.StopBits
                    ElseIf _commCondition.Protcol = CommCondition.Protcols.RS485 Then
                        .PortName = _commCondition.RS485.SerialPortName
                        .BaudRate = _commCondition.RS485.BaudRate
                        .Parity = _commCondition.RS485.Parity
                        .DataBits = _commCondition.RS485.DataBits
                        .StopBits = _commCondition.RS485.StopBits
                    End If
                    .RtsEnable = False
                    .DtrEnable = False
                    ' A threshold of 1 raises DataReceived for every arrival, which keeps
                    ' SerialTimer's quiet-gap measurement fine-grained.
                    .ReceivedBytesThreshold = 1
                    .Open()
                End If
            End With

            If _IsWriteLog Then
                bRetValue = mfnc_bPutCommunicationLog(COMMLOG_PORTOPEN_RS, SerialPort.PortName)
            End If
            Return True
        Catch e As UnauthorizedAccessException     'ポートを開いた後アクセス権が無い場合
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortOpen")
            End If
            nError = Err.Number
            CommSeq.lErrCode = nError
            Return False
        Catch e As Exception
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortOpen")
            End If
            nError = Err.Number
            CommSeq.lErrCode = nError
            Return False
        End Try
    End Function
#End Region
#Region "LogModule"

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 通信ログファイルにデータを書き込む
    ''' </summary>
    ''' <param name="nMode"></param>
    ''' <param name="sHeader"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '''<history>
    ''' 2007.12.21 V 06.20 定数追加　COMMLOG_ABORT ハンドリング
    '''</history>
    ''' ----------------------------------------------------------------------
    Private Function mfnc_bPutCommunicationLog(ByVal nMode As Integer, ByVal sHeader As String) As Boolean

        ' Chooses the header and frame text for nMode, then appends one line of the form
        ' time,SourceId,header,frame to the log file. The @DATETIME@ placeholder in CommLog.sPath
        ' becomes yyyyMMdd_HHmm, so a new file starts each minute. After writing,
        ' gsMessageLogFrame and RSData.sRecvDataLog are cleared, which is why callers set them
        ' just before the call. Any failure, including a CommLog.sPath not yet set by
        ' mfnc_bInitializeCommunicationLog, returns False with nothing written.
        On Error GoTo ErrorHandle
        Select Case nMode
            Case COMMLOG_SEND_RS    'ﾃｷﾛｸﾞ送信時(0)
                CommLog.sHeader = COMMLOG_HEADER_SEND_RS
                CommLog.sFrame = RSData.sSendDataLog
            Case COMMLOG_RECV_RS    'ﾃｷﾛｸﾞ受信時(1)
                CommLog.sHeader = COMMLOG_HEADER_RECV_RS
                CommLog.sFrame = RSData.sRecvDataLog
            Case COMMLOG_ERR_RS     'ﾃｷﾛｸﾞエラー時(2)
                ' For serial errors the caller's sHeader becomes the header and sRecvDataLog the
                ' frame. For Ethernet errors, sHeader becomes the frame under a fixed header.
                CommLog.sHeader = sHeader
                CommLog.sFrame = RSData.sRecvDataLog
            Case COMMLOG_TIMEOUT    'ﾃｷﾛｸﾞタイムアウト時(3)
                CommLog.sHeader = COMMLOG_HEADER_TIMEOUT
                CommLog.sFrame = RSData.sRecvDataLog
            Case COMMLOG_PORTOPEN_RS    'ポートオープン(5)
                CommLog.sHeader = RS232LOG_PORTOPENHEADER
                CommLog.sFrame = sHeader
            Case COMMLOG_PORTCLOSE_RS    'ポートクローズ(6)
                CommLog.sHeader = RS232LOG_PORTCLOSEHEADER
                CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_CONNECT_ET    'ETコネクト(10)
                CommLog.sHeader = COMMLOG_HEADER_CONNECT_ET
                CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_CLOSE_ET    'ETクローズ(12)
                CommLog.sHeader = COMMLOG_HEADER_CLOSE_ET
                CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_SEND_ET    'ET送信時(13)
                CommLog.sHeader = COMMLOG_HEADER_SEND_ET
                CommLog.sFrame = RSData.sSendDataLog
            Case COMMLOG_RECV_ET    'ET受信時(14)
                CommLog.sHeader = COMMLOG_HEADER_RECV_ET
                CommLog.sFrame = RSData.sRecvDataLog
            Case COMMLOG_ERR_ET     'ETエラー時(20)
                CommLog.sHeader = COMMLOG_HEADER_ERROR_ET
                CommLog.sFrame = sHeader
            Case COMMLOG_ABORT      'EXIT
                CommLog.sHeader = COMMLOG_HEADER_ABORT
                CommLog.sFrame = sHeader
            Case COMMLOG_REQ_REMOVE      ''リクエストのexit 
                CommLog.sHeader = COMMLOG_HEADER_REQRMV
                CommLog.sFrame = sHeader

            Case COMMLOG_REQ_SKIP  ''実行ができないリクエスト
                CommLog.sHeader = COMMLOG_HEADER_SKIP
                CommLog.sFrame = sHeader
        End Select

        CommLog.sDateTime = Format(Now, "yyyy/MM/dd HH:mm:ss:fff")
        Dim sPath As String = CommLog.sPath.Replace("@DATETIME@", Format(Now, "yyyyMMdd_HHmm"))
        ' SourceId is read from CommSeq, so entries written outside a request, such as from
        ' setRSCommand or SerialPort_ErrorReceived, show the request that was loaded last.
        My.Computer.FileSystem.WriteAllText(sPath, CommLog.sDateTime & "," & CommSeq.SourceId.ToString & "," & CommLog.sHeader & "," & CommLog.sFrame & vbCrLf, True)
        gsMessageLogFrame = ""
        RSData.sRecvDataLog = ""
        Return True

ErrorHandle:
        Err.Clear()
        Return False
    End Function
#End Region
#Region "CommonModule"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' リトライＣＨＥＣＫ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function mfnc_bCheckRetryCount() As Boolean

        ' Counts one more attempt. When the count passes RetryMax, it resets the count, records
        ' COMM_TIMEOUT through SetCommReceive into the current pool entry and returns False, which
        ' ends the request. Otherwise it clears the receive count, the error texts and the
        ' 1024-byte receive buffer so the attempt starts empty.
        CommSeq.nRetryCount = CommSeq.nRetryCount + 1
        If CommSeq.nRetryCount > CommSeq.RetryMax Then
            CommSeq.nRetryCount = 0
            CommSeq.lErrCode = RSSEQ_ERR.COMM_TIMEOUT
            CommSeq.nSeqNum = RSSEQ_SEND    'RSSEQ_RSERRSEND
            RSData.ReceivedTime = Now
            SetCommReceive()
            CommReceive_Pool(CommReceive_Pool_index) = CommReceive
            Return False
        Else
            RSData.lRecvByte = 0
            RSData.sErrCode(0) = ""
            RSData.sErrCode(1) = ""
            ReDim RSData.byteRecvData(BufferCount - 1)

            Return True

        End If
    End Function
#End Region
#Region "CommInitialize/CheckModule"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' コマンドバッファにデータが設定されているか
    ''' 及び通信シーケンス番号初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function msub_CheckRSBuff() As Boolean
        ' When the table is not empty, loads the request at nSendIndex into CommSeq, resets
        ' CommReceive and returns True so BufTimerTick starts the worker. When nCount is 0 it
        ' returns False and changes nothing. It also sets the request's timeout, total size and
        ' retry limit according to the function code, and the serial quiet-gap interval.
        If RSCommand.nCount > 0 Then
            CommStatus.bCommunication = RS232STATUS_COMMUNICATING
            CommStatus.bCancelCommunication = False
            CommSeq.SourceId = RSCommand.Command(RSCommand.nSendIndex).SourceId
            CommSeq.SourceId_Kbn = RSCommand.Command(RSCommand.nSendIndex).SourceId_Kbn
            CommSeq.FuncCode = RSCommand.Command(RSCommand.nSendIndex).FuncCode
            CommSeq.nSeqNum = RSSEQ_SEND
            CommSeq.nRetryCount = 0
            CommSeq.nCommandNo = RSCommand.Command(RSCommand.nSendIndex).FuncCode
            CommSeq.lErrCode = 0
            CommSeq.nWriteCount = 0
            CommSeq.TimeOutVal = RSCommand.Command(RSCommand.nSendIndex).TimeOutVal

            ' A timeout of 0 means the default of 10000 ms.
            If CommSeq.TimeOutVal = 0 Then
                CommSeq.TimeOutVal = COMM_TIME_OUT
            Else
                CommSeq.TimeOutVal = RSCommand.Command(RSCommand.nSendIndex).TimeOutVal
            End If
            CommSeq.lSendTotalDataCnt = 0


            ' lReqTotalDataCnt takes the unit of each payload: items for random read, random write
            ' and FUNC70, bytes for FUNC64 and FUNC65, and 1 for the single-frame MODBUS 65
            ' commands.
            Select Case CommSeq.FuncCode
                Case CommFuncCode.SGET_RANDOM
                    CommSeq.lReqTotalDataCnt =
                    RSCommand.Command(RSCommand.nSendIndex).uDRRead.lDataCnt
                    CommSeq.RetryMax =
                    RSCommand.Command(RSCommand.nSendIndex).uDRRead.RetryMax
                Case CommFuncCode.SSET_RANDOM,
                     CommFuncCode.SSET_FUNC70
                    ''V 06.20 Change Start 2007.12.26
                    CommSeq.lReqTotalDataCnt =
                    RSCommand.Command(RSCommand.nSendIndex).uDRWrite.lDataCnt
                    CommSeq.RetryMax =
                    RSCommand.Command(RSCommand.nSendIndex).uDRWrite.RetryMax
                Case CommFuncCode.MANUAL_MODE_ON,
                    CommFuncCode.MANUAL_MODE_OFF,
                    CommFuncCode.IMPULSE_ON,
                    CommFuncCode.IMPULSE_OFF,
                    CommFuncCode.FAST_MODE_ON,
                    CommFuncCode.FAST_MODE_OFF,
                    CommFuncCode.CLEAR_DATA_ON,
                    CommFuncCode.CLEAR_DATA_OFF,
                    CommFuncCode.CLEAR_ALL_DATA

                    CommSeq.lReqTotalDataCnt = 1
                    CommSeq.RetryMax = 0
                Case CommFuncCode.SGET_FUNC64

                    CommSeq.lReqTotalDataCnt =
                    RSCommand.Command(RSCommand.nSendIndex).uDRReadSerial.lDataCnt
                    CommSeq.RetryMax =
                    RSCommand.Command(RSCommand.nSendIndex).uDRReadSerial.RetryMax

                Case CommFuncCode.SSET_FUNC65
                    ''V 06.20 Change Start 2007.12.26
                    CommSeq.lReqTotalDataCnt =
                    RSCommand.Command(RSCommand.nSendIndex).uDRWriteSerial.lDataCnt
                    CommSeq.RetryMax =
                    RSCommand.Command(RSCommand.nSendIndex).uDRWriteSerial.RetryMax
            End Select
            ' A RetryMax of 0 becomes 3 attempts. The MODBUS 65 commands always get 0 and so
            ' always get 3.
            If CommSeq.RetryMax = 0 Then
                CommSeq.RetryMax = RSSEQ_RETRYMAX
            End If

            ' The frame builders read from CommSeq.CommRequest. MODBUS_65 later changes its
            ' FuncCode, while CommSeq.FuncCode keeps the queued code for parsing and for the
            ' result.
            CommSeq.CommRequest = RSCommand.Command(RSCommand.nSendIndex)
            CommReceive.lDataCnt = 0
            CommReceive.Errcd = RSSEQ_ERR.COMM_SUCCESS
            CommReceive.sErrMsg = ""
            CommReceive.SourceId = CommSeq.SourceId
            CommReceive.SourceId_Kbn = CommSeq.SourceId_Kbn
            CommReceive.FuncCode = CommSeq.FuncCode
            CommReceive.lDataCnt = 0
            CommReceive.DRRecvData = Nothing
            CommReceive.MMRecvData = Nothing


            ''2007.12.26 大型機種RS232C 奇数番地設定時にエラーになる為
            ''           ﾀｲﾑｵｰﾄ間隔を延ばす対応した
            SerialTimer.Interval = 100
            If _commCondition.Protcol = CommCondition.Protcols.RS485 AndAlso _
               _commCondition.RS485.BaudRate < 2400 Then
                SerialTimer.Interval = 500
            End If
            '' 通信残数対応変更  V 08.01
            Return True
        End If
        Return False

    End Function
#End Region
#Region "GetRandomSetRandomMODBUS COMMANDModule"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 通信コマンドの作成処理
    ''' </summary>
    ''' <remarks>
    ''' <history>     
    ''' 2007.07.06   V 04.61  0x80　　固定値追加
    ''' 2007.07.09   V 04.70  RS232C後編モード対応（機種）切替対応
    ''' </history>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub mfnc_sMakeCommand()
        ' Builds the next chunk's frame for CommSeq.nCommandNo into a new 500-byte buffer, with
        ' the builder moving byteDataCnt past each field, then hands buffer and length to
        ' msub_SetRSCommand. An unrecognised command code leaves RSData unchanged.
        Dim byteSendData(RSDATA_MAX - 1) As Byte
        Dim byteDataCnt As Integer = 0

        ''---------------------------------
        '' コマンドリクエスト内容判断
        ''---------------------------------
        Select Case CommSeq.nCommandNo
            ''-------------------------------------
            '' disp_currentの作成処理（SGET_RANDOM))
            ''-------------------------------------
            Case CommFuncCode.SGET_RANDOM
                Make_SGET_RANDOM(byteSendData, byteDataCnt)

                ''-------------------------------------
                '' set_convertの作成処理（SSET_RANDOM)
                ''-------------------------------------
            Case CommFuncCode.SSET_RANDOM
                Make_SSET_RANDOM(byteSendData, byteDataCnt)

                ''-------------------------------------
                '' おまかせモード起動設定コマンド　command code 65（MODBUS))
                ''-------------------------------------
            Case CommFuncCode.MANUAL_MODE_ON
                ' All nine MODBUS 65 commands share one frame shape and differ only in the 16-bit
                ' key.
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.MANUAL_MODE_ON)  ''V 04.71

                ''------------------------------------------------------------------------
                '' おまかせモード起動解除設定コマンド　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.MANUAL_MODE_OFF
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.MANUAL_MODE_OFF)  ''V 04.71

                ''------------------------------------------------------------------------
                '' インパルス起動設定コマンド　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.IMPULSE_ON
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.IMPULSE_ON) ''V 04.71

                ''------------------------------------------------------------------------
                '' インパルス起動設定解除コマンド　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.IMPULSE_OFF
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.IMPULSE_OFF) '' V 04.71

                ''------------------------------------------------------------------------
                '' 高速起動設定コマンド　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.FAST_MODE_ON
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.FAST_MODE_ON) '' V 04.71

                ''------------------------------------------------------------------------
                '' 高速起動設定解除コマンド　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.FAST_MODE_OFF
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.FAST_MODE_OFF) '' V 04.71

                ''------------------------------------------------------------------------
                '' データクリア設定　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.CLEAR_DATA_ON
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.CLEAR_DATA_ON) '' V 04.71

                ''------------------------------------------------------------------------
                '' データクリア設定解除　command code 65（MODBUS))
                ''------------------------------------------------------------------------
            Case CommFuncCode.CLEAR_DATA_OFF
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.CLEAR_DATA_OFF) '' V 04.71
            Case CommFuncCode.CLEAR_ALL_DATA
                MODBUS_65(byteSendData, byteDataCnt, MODBUS65_KEY.CLEAR_ALL_DATA)


                ''------------------------------------------------------------------------
                '' 圧延データーのの読込み。
                ''------------------------------------------------------------------------
            Case CommFuncCode.SGET_FUNC64
                Make_SGET_FUNC64(byteSendData, byteDataCnt) ''V 04.71
                ''------------------------------------------------------------------------
                '' 圧延データーのの設定。
                ''------------------------------------------------------------------------
            Case CommFuncCode.SSET_FUNC65
                Make_SSET_FUNC65(byteSendData, byteDataCnt) ''V 04.71
                ''------------------------------------------------------------------------
                '' 記録計表示中に内部データを更新する
                ''------------------------------------------------------------------------
            Case CommFuncCode.SSET_FUNC70
                Make_SSET_FUNC70(byteSendData, byteDataCnt)

            Case Else
                Exit Sub
        End Select
        ''-------------------------------------
        '' 送信用データのRS232Cバッファへのセット
        ''-------------------------------------
        msub_SetRSCommand(byteSendData, byteDataCnt)

    End Sub
#Region "CRC"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' CRC計算. RS232Cのみ
    ''' 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function CRC16(ByVal d() As Byte) As Integer
        ' Table-driven 16-bit CRC over every byte of d, so callers pass an array trimmed to the
        ' frame. The register starts at &HFFFF. For each byte, the low eight bits of (register Xor
        ' byte) select a table entry, which is combined by Xor with the register shifted right by
        ' eight. The result fits in 16 bits, and GetCrcErrCode and crc_check place its low byte
        ' first.
        Dim b(1) As Integer
        b(0) = 0
        b(1) = 0
        ' The 256-entry lookup table is filled again on every call.
        Dim c(255) As Integer
        c(0) = 0
        c(1) = 49345
        c(2) = 49537
        c(3) = 320
        c(4) = 49921
        c(5) = 960
        c(6) = 640
        c(7) = 49729
        c(8) = 50689
        c(9) = 1728
        c(10) = 1920
        c(11) = 51009
        c(12) = 1280
        c(13) = 50625
        c(14) = 50305
        c(15) = 1088
        c(16) = 52225
        c(17) = 3264
        c(18) = 3456
        c(19) = 52545
        c(20) = 3840
        c(21) = 53185
        c(22) = 52865
        c(23) = 3648
        c(24) = 2560
        c(25) = 51905
        c(26) = 52097
        c(27) = 2880
        c(28) = 51457
        c(29) = 2496
        c(30) = 2176
        c(31) = 51265
        c(32) = 55297
        c(33) = 6336
        c(34) = 6528
        c(35) = 55617
        c(36) = 6912
        c(37) = 56257
        c(38) = 55937
        c(39) = 6720
        c(40) = 7680
        c(41) = 57025
        c(42) = 57217
        c(43) = 8000
        c(44) = 56577
        c(45) = 7616
        c(46) = 7296
        c(47) = 56385
        c(48) = 5120
        c(49) = 54465
        c(50) = 54657
        c(51) = 5440
        c(52) = 55041
        c(53) = 6080
        c(54) = 5760
        c(55) = 54849
        c(56) = 53761
        c(57) = 4800
        c(58) = 4992
        c(59) = 54081
        c(60) = 4352
        c(61) = 53697
        c(62) = 53377
        c(63) = 4160
        c(64) = 61441
        c(65) = 12480
        c(66) = 12672
        c(67) = 61761
        c(68) = 13056
        c(69) = 62401
        c(70) = 62081
        c(71) = 12864
        c(72) = 13824
        c(73) = 63169
        c(74) = 63361
        c(75) = 14144
        c(76) = 62721
        c(77) = 13760
        c(78) = 13440
        c(79) = 62529
        c(80) = 15360
        c(81) = 64705
        c(82) = 64897
        c(83) = 15680
        c(84) = 65281
        c(85) = 16320
        c(86) = 16000
        c(87) = 65089
        c(88) = 64001
        c(89) = 15040
        c(90) = 15232
        c(91) = 64321
        c(92) = 14592
        c(93) = 63937
        c(94) = 63617
        c(95) = 14400
        c(96) = 10240
        c(97) = 59585
        c(98) = 59777
        c(99) = 10560
        c(100) = 60161
        c(101) = 11200
        c(102) = 10880
        c(103) = 59969
        c(104) = 60929
        c(105) = 11968
        c(106) = 12160
        c(107) = 61249
        c(108) = 11520
        c(109) = 60865
        c(110) = 60545
        c(111) = 11328
        c(112) = 58369
        c(113) = 9408
        c(114) = 9600
        c(115) = 58689
        c(116) = 9984
        c(117) = 59329
        c(118) = 59009
        c(119) = 9792
        c(120) = 8704
        c(121) = 58049
        c(122) = 58241
        c(123) = 9024
        c(124) = 57601
        c(125) = 8640
        c(126) = 8320
        c(127) = 57409
        c(128) = 40961
        c(129) = 24768
        c(130) = 24960
        c(131) = 41281
        c(132) = 25344
        c(133) = 41921
        c(134) = 41601
        c(135) = 25152
        c(136) = 26112
        c(137) = 42689
        c(138) = 42881
        c(139) = 26432
        c(140) = 42241
        c(141) = 26048
        c(142) = 25728
        c(143) = 42049
        c(144) = 27648
        c(145) = 44225
        c(146) = 44417
        c(147) = 27968
        c(148) = 44801
        c(149) = 28608
        c(150) = 28288
        c(151) = 44609
        c(152) = 43521
        c(153) = 27328
        c(154) = 27520
        c(155) = 43841
        c(156) = 26880
        c(157) = 43457
        c(158) = 43137
        c(159) = 26688
        c(160) = 30720
        c(161) = 47297
        c(162) = 47489
        c(163) = 31040
        c(164) = 47873
        c(165) = 31680
        c(166) = 31360
        c(167) = 47681
        c(168) = 48641
        c(169) = 32448
        c(170) = 32640
        c(171) = 48961
        c(172) = 32000
        c(173) = 48577
        c(174) = 48257
        c(175) = 31808
        c(176) = 46081
        c(177) = 29888
        c(178) = 30080
        c(179) = 46401
        c(180) = 30464
        c(181) = 47041
        c(182) = 46721
        c(183) = 30272
        c(184) = 29184
        c(185) = 45761
        c(186) = 45953
        c(187) = 29504
        c(188) = 45313
        c(189) = 29120
        c(190) = 28800
        c(191) = 45121
        c(192) = 20480
        c(193) = 37057
        c(194) = 37249
        c(195) = 20800
        c(196) = 37633
        c(197) = 21440
        c(198) = 21120
        c(199) = 37441
        c(200) = 38401
        c(201) = 22208
        c(202) = 22400
        c(203) = 38721
        c(204) = 21760
        c(205) = 38337
        c(206) = 38017
        c(207) = 21568
        c(208) = 39937
        c(209) = 23744
        c(210) = 23936
        c(211) = 40257
        c(212) = 24320
        c(213) = 40897
        c(214) = 40577
        c(215) = 24128
        c(216) = 23040
        c(217) = 39617
        c(218) = 39809
        c(219) = 23360
        c(220) = 39169
        c(221) = 22976
        c(222) = 22656
        c(223) = 38977
        c(224) = 34817
        c(225) = 18624
        c(226) = 18816
        c(227) = 35137
        c(228) = 19200
        c(229) = 35777
        c(230) = 35457
        c(231) = 19008
        c(232) = 19968
        c(233) = 36545
        c(234) = 36737
        c(235) = 20288
        c(236) = 36097
        c(237) = 19904
        c(238) = 19584
        c(239) = 35905
        c(240) = 17408
        c(241) = 33985
        c(242) = 34177
        c(243) = 17728
        c(244) = 34561
        c(245) = 18368
        c(246) = 18048
        c(247) = 34369
        c(248) = 33281
        c(249) = 17088
        c(250) = 17280
        c(251) = 33601
        c(252) = 16640
        c(253) = 33217
        c(254) = 32897
        c(255) = 16448

        Dim bufc As Integer = &HFFFF
        Dim i As Integer

        For i = 0 To d.Length - 1

            bufc = bufc Xor d(i)

            b(0) = c(bufc And &HFF)
            b(1) = bufc >> 8

            bufc = b(0) Xor b(1)
        Next i
        Return bufc
    End Function

    ''' <summary>
    ''' Trims d to its first SendCount bytes so that CRC16 hashes only the frame, then grows it by
    ''' two and writes the CRC's low byte and then its high byte. Because d and SendCount are ByRef,
    ''' RSData.byteSendData ends exactly at the frame end and byteSendDataCnt grows by 2; an 11-byte
    ''' frame, for example, becomes 13 bytes.
    ''' </summary>
    Private Sub GetCrcErrCode(ByRef d() As Byte, ByRef SendCount As Integer)

        ReDim Preserve d(SendCount - 1)
        Dim crc As Integer = CRC16(d)
        SendCount = SendCount + 2
        ReDim Preserve d(SendCount - 1)
        d(d.Length - 1) = crc >> 8
        d(d.Length - 2) = crc And &HFF

    End Sub

#End Region

#Region "Get/Set RAndom Modbus51 Command"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 通信ヘッダーの作成（ファンクションコードまで）
    ''' </summary>
    ''' <param name="byteData">送信データー配列</param>
    ''' <param name="byteDataCnt">送信データー数（返送）ファンクションコードの次を指す</param>
    ''' <param name="lSendCount">ユニット(1)＋ファンクションコード以降のバイト数</param>
    ''' <remarks>
    ''' Ethernet : TID(2) PID(2)=0 LEN(2)=lSendCount UNIT(1) FC(1)
    ''' RS232C/RS485 : ADDR(1) FC(1)  CRCは msub_SetRSCommand で付加する
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub Make_Header(ByRef byteData() As Byte, ByRef byteDataCnt As Integer, ByVal lSendCount As Integer)

        ' Writes the frame prefix up to and including the function code and leaves byteDataCnt at
        ' the next free index. On Ethernet that prefix is the transaction id, protocol id 0,
        ' length lSendCount, unit id and function code, ending at index 8. On serial it is the
        ' address and function code, ending at index 2. lSendCount is used only on Ethernet, where
        ' it must count the unit id, the function code and every byte after them.
        byteDataCnt = 0
        Select Case _commCondition.Protcol
            Case CommCondition.Protcols.Ethernet
                ' The transaction id counts frames and wraps at 16 bits. The reply's id is not
                ' checked.
                EtherTransactionID = (EtherTransactionID + 1) And &HFFFF
                ''トランザクションID
                byteData(0) = mfnc_byteExchangeInt16ToByte(EtherTransactionID, True)
                byteData(1) = mfnc_byteExchangeInt16ToByte(EtherTransactionID, False)
                ''プロトコルID（0固定）
                byteData(2) = 0
                byteData(3) = 0
                ''以降のバイト数
                byteData(4) = mfnc_byteExchangeInt16ToByte(lSendCount, True)
                byteData(5) = mfnc_byteExchangeInt16ToByte(lSendCount, False)
                ''ユニットID
                byteData(6) = mfnc_byteExchangeInt16ToByte(_commCondition.Ethernet.SerialAddress, False)
                ' Ether_MBPA_Byte_Count + 1 = 7 points just past the unit id.
                byteDataCnt = Ether_MBPA_Byte_Count + 1
            Case CommCondition.Protcols.RS485
                ''アドレス
                byteData(0) = mfnc_byteExchangeInt16ToByte(_commCondition.RS485.Address, False)
                byteDataCnt = 1
            Case Else
                ''アドレス（前面ポート）
                byteData(0) = mfnc_byteExchangeInt16ToByte(_commCondition.Programa.Address, False)
                byteDataCnt = 1
        End Select

        ' The function code comes from CommSeq.CommRequest, which MODBUS_65 has already switched
        ' to SSET_MODBUS65.
        ''ファンクションコード
        byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(CommSeq.CommRequest.FuncCode, False)
        byteDataCnt += 1

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' ランダムリード
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <param name="byteDataCnt"></param>
    ''' <remarks>      
    '''<history>
    ''' 2007.12.07 COMM_HOST_DATA_COUNT_20byteを使わないように修正　　V 06.20 ETの生データーエリアを160byteにしたため
    ''' </history>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub Make_SGET_RANDOM(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)

        ''-------------------------------------
        ''　読込み変数
        ''-------------------------------------
        Dim lDataCnt As Integer
        ' Requests up to 100 more register numbers from uDRRead.lDRNo, starting after those
        ' already read. After the header come the item count (2 bytes, high first), the byte count
        ' (1 byte, 2 per item) and each 16-bit register number, high first. Example: 3 items on
        ' serial give address, function code, 00 03 06 and six address bytes, 11 bytes before the
        ' CRC; on Ethernet the length field is 3 × 2 + 5 = 11.
        Dim lPara As Integer
        Dim lSendCount As Integer
        Dim i As Integer

        lDataCnt = CommSeq.CommRequest.uDRRead.lDataCnt - CommSeq.lSendTotalDataCnt

        ''V 06.20 Change Start 2007.12.26
        ''データー数の計算 最大は100個
        If lDataCnt > RANDOM_READ_MAX Then
            lDataCnt = RANDOM_READ_MAX
        End If
        ''V 06.20 Change End

        RSData.lReqDataCnt = lDataCnt ''V 06.20
        ''V 06.20 COMM_HOST_DATA_COUNT_20byte 使用しないように修正　ETの受信領域を160byteにしたため
        lSendCount = RSData.lReqDataCnt * 2 + 5     ''command code(1 ) + request data count(2)+request data amount(2)=5

        Make_Header(byteData, byteDataCnt, lSendCount)

        ''V 06.20 Change Start 2007.12.26
        ''要求データー数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(lDataCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(lDataCnt, False)
        ''要求数分のアドレス要求数
        byteDataCnt += 1
        ' The byte count is a single byte; at the 100-item cap it is 200.
        byteData(byteDataCnt - 1) = lDataCnt * 2
        ''V 06.20 Change End

        For i = 0 To (lDataCnt - 1)

            lPara = CommSeq.CommRequest.uDRRead.lDRNo(CommSeq.lSendTotalDataCnt + i)
            byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(lPara, True)
            byteData(byteDataCnt + 1) = mfnc_byteExchangeInt16ToByte(lPara, False)
            byteDataCnt += 2
        Next

    End Sub
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' ランダムライト
    ''' </summary>
    ''' <param name="byteData">　set_convert設定データ配列（返送）</param>
    ''' <param name="byteDataCnt">　set_convert設定データカウント（返送）</param>
    ''' <remarks>
    ''' <history>
    ''' 2007.12.07 COMM_HOST_DATA_COUNT_20byteを使わないように修正　　V 06.20 ETの生データーエリアを160byteにしたため
    ''' </history>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub Make_SSET_RANDOM(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)

        ''-------------------------------------
        ''　Set Convert設定項目
        ''-------------------------------------

        Dim iWriteCnt As Integer     ''一度のリクエストの個数
        ' Writes up to 50 more items of uDRWrite. After the header come the item count and the
        ' byte count (4 per item), both 16-bit, then each item's register number and value. Values
        ' are stored in byteDRData two bytes per item, low byte first, and sent high byte first.
        ' Example: the first item of a chunk that starts at item 10 uses lDRNo(10) and sends
        ' byteDRData(21), then byteDRData(20).
        Dim lSendCount As Integer
        Dim lAddCountSetPara As Integer
        Dim i As Integer

        ''V 06.20 Change Start 2007.12.26
        ''残り個数
        iWriteCnt =
        CommSeq.CommRequest.uDRWrite.lDataCnt - CommSeq.lSendTotalDataCnt

        ''V 06.20 Change Start 2007.12.26
        ''データー数の計算
        ''V 04.60-08 2008.7.26 大容量PLC対応
        If iWriteCnt > RANDOM_WRITE_MAX Then
            iWriteCnt = RANDOM_WRITE_MAX
        End If

        ''V 06.20 Change End

        RSData.lReqDataCnt = iWriteCnt

        ''V 04.60　修正 →　自動対応に変更
        lSendCount = RSData.lReqDataCnt * 4 + 6     ''RANDOM Write command1(Request Data Count(2)+Request Data Volume(2)）+ RANDOM_T(4)

        Make_Header(byteData, byteDataCnt, lSendCount)

        ''V 06.20 Change Start 2007.12.26
        ''要求データー数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, False)
        ''要求数分のアドレス要求数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt * 4, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt * 4, False)
        ''V 06.20 Change End


        For i = 0 To iWriteCnt - 1

            lAddCountSetPara = CommSeq.lSendTotalDataCnt * 2 + i * 2

            ''アドレス番号
            byteDataCnt += 1
            byteData(byteDataCnt - 1) =
            mfnc_byteExchangeInt16ToByte(CommSeq.CommRequest.uDRWrite.lDRNo(CommSeq.lSendTotalDataCnt + i) _
              , True)

            byteDataCnt += 1
            byteData(byteDataCnt - 1) =
            mfnc_byteExchangeInt16ToByte(CommSeq.CommRequest.uDRWrite.lDRNo(CommSeq.lSendTotalDataCnt + i) _
            , False)

            byteDataCnt += 1
            byteData(byteDataCnt - 1) =
            CommSeq.CommRequest.uDRWrite.byteDRData(lAddCountSetPara + 1)

            byteDataCnt += 1
            byteData(byteDataCnt - 1) =
            CommSeq.CommRequest.uDRWrite.byteDRData(lAddCountSetPara)
        Next


    End Sub
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 65 モードON、接点設定時
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <param name="byteDataCnt"></param>
    ''' <param name="Key"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub MODBUS_65(ByRef byteData() As Byte, ByRef byteDataCnt As Integer, ByVal Key As MODBUS65_KEY)

        ' The length passed to Make_Header is 4: the unit id, the function code and the two-byte
        ' key that follows, high byte first. Only CommSeq.CommRequest is switched, so
        ' CommSeq.FuncCode keeps the original command code that SetCommReceive matches.
        CommSeq.CommRequest.FuncCode = CommFuncCode.SSET_MODBUS65

        ''レジスタ ファンクションコード 65
        Make_Header(byteData, byteDataCnt, 4)

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(Key, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(Key, False)


    End Sub
#Region "RS232(0100)(0101)付加コマンド"
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 100 RS232graphic reading
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <param name="byteDataCnt"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub Make_SGET_FUNC64(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)

        ' Reads a contiguous block. After the header come the start address and the word count,
        ' each 16-bit and high byte first, with a length field of 6 on Ethernet. The request and
        ' running totals are in bytes and are converted to words here: more than 200 bytes left
        ' gives a 100-word chunk, otherwise half the remainder. Example: a 250-byte request at
        ' start address 1000 is read as 100 words from 1000, then 25 words from 1100. On the first
        ' chunk, DRRecvData is sized to the request's byte count.
        Dim lAddress As Integer
        Dim lDataCnt As Integer
        Dim lSendCount As Integer = 2 '' サブコマンドはリード時必要なし
        Make_Header(byteData, byteDataCnt, 6)

        lDataCnt = CommSeq.CommRequest.uDRReadSerial.lDataCnt - CommSeq.lSendTotalDataCnt

        If lDataCnt > SERIAL_READ_MAX * 2 Then
            lDataCnt = SERIAL_READ_MAX
        Else

            lDataCnt = lDataCnt \ 2
        End If


        RSData.lReqDataCnt = lDataCnt

        lAddress = (CommSeq.lSendTotalDataCnt \ 2 + CommSeq.CommRequest.uDRReadSerial.lStartAddress)
        byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(lAddress, True)
        byteData(byteDataCnt + 1) = mfnc_byteExchangeInt16ToByte(lAddress, False)
        byteDataCnt += 2
        ''要求データー数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(lDataCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(lDataCnt, False)
        If CommSeq.lSendTotalDataCnt = 0 Then
            ReDim CommReceive.DRRecvData(CommSeq.CommRequest.uDRReadSerial.lDataCnt - 1)
        End If

    End Sub
    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <param name="byteDataCnt"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub Make_SSET_FUNC65(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)

        ' Writes a contiguous block: start address, word count, byte count, then the data words,
        ' each sent high byte first from byteDRData's low-first pairs. Sizes are in bytes and
        ' converted to words as in Make_SGET_FUNC64, with at most 100 bytes (50 words) per frame;
        ' the length field is words × 2 + 7. Example: 120 bytes at start address 500 go out as 50
        ' words at 500, then 10 words at 550.
        Dim iWriteCnt As Integer
        Dim lSendCount As Integer
        Dim lAddress As Integer


        iWriteCnt = CommSeq.CommRequest.uDRWriteSerial.lDataCnt - CommSeq.lSendTotalDataCnt
        If iWriteCnt > SERIAL_WRITE_MAX * 2 Then
            iWriteCnt = SERIAL_WRITE_MAX
        Else
            iWriteCnt = iWriteCnt \ 2
        End If
        RSData.lReqDataCnt = iWriteCnt
        lSendCount = RSData.lReqDataCnt * 2 + 7 '' Command Code(1)+sub command(2) + request index data(4)

        Make_Header(byteData, byteDataCnt, lSendCount)


        lAddress = (CommSeq.lSendTotalDataCnt \ 2 + CommSeq.CommRequest.uDRWriteSerial.lStartAddress)


        byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(lAddress, True)
        byteData(byteDataCnt + 1) = mfnc_byteExchangeInt16ToByte(lAddress, False)
        byteDataCnt += 2
        ''要求データー数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, False)
        ''バイト数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = iWriteCnt * 2

        ' start indexes byteDRData in bytes, the same unit as lSendTotalDataCnt for this command.
        Dim start As Integer = CommSeq.lSendTotalDataCnt

        For i As Integer = 0 To iWriteCnt - 1

            ''データ
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWriteSerial.byteDRData(start + 1)

            byteDataCnt += 1
            byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWriteSerial.byteDRData(start)
            start += 2

        Next

    End Sub

    ''' <summary>
    ''' Same block layout as Make_SSET_FUNC65, but driven by uDRWrite, with counts in items (up to
    ''' 80 per frame) and data indexed two bytes per item. Example: 100 items from lStartAddress 1
    ''' go out as 80 items at address 0, then 20 items at address 80.
    ''' </summary>
    Private Sub Make_SSET_FUNC70(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)
        Dim iWriteCnt As Integer


        iWriteCnt = CommSeq.CommRequest.uDRWrite.lDataCnt - CommSeq.lSendTotalDataCnt
        If iWriteCnt > FUNC70_MAX Then
            iWriteCnt = FUNC70_MAX
        End If

        RSData.lReqDataCnt = iWriteCnt

        Dim SendCounte As Integer = RSData.lReqDataCnt * 2 + 7 '' Command Code(1)+sub command(2) + request index data(4)

        Make_Header(byteData, byteDataCnt, SendCounte)

        ' The address sent is one less than lStartAddress, advanced by the items already sent.
        Dim lData As Integer = CommSeq.CommRequest.uDRWrite.lStartAddress - 1 + CommSeq.lSendTotalDataCnt

        ''アドレス番号
        byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(lData, True)
        byteData(byteDataCnt + 1) = mfnc_byteExchangeInt16ToByte(lData, False)
        byteDataCnt += 2
        ''要求データー数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(iWriteCnt, False)
        ''バイト数
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = iWriteCnt * 2

        Dim index As Integer
        For i As Integer = 0 To iWriteCnt - 1
            index = CommSeq.lSendTotalDataCnt * 2 + i * 2

            byteDataCnt += 1
            byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWrite.byteDRData(index + 1)
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWrite.byteDRData(index)

        Next


    End Sub
#End Region

#End Region

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' RS232C　設定前クリア
    ''' </summary>
    ''' <remarks>     
    ''' <history>
    ''' 2007.07.30   V 04.60 G4モード起動時はCRCも付加する  
    ''' </history>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub msub_SetRSCommand(ByVal byteData() As Byte, ByVal byteDataCnt As Integer)

        ''--------------------------------
        ''　RS232buffer クリア
        ''--------------------------------
        RSData.byteSendData = byteData
        ' Installs the built frame as the current send data and clears the receive state. For the
        ' two serial protocols it appends the CRC, trimming byteSendData to the frame length.
        ' Ethernet frames keep the 500-byte build buffer, and only the first byteSendDataCnt bytes
        ' of it are sent.
        RSData.byteSendDataCnt = byteDataCnt   '' V 04.60 G4モード起動時はCRCも付加する    V 06.20
        RSData.lRecvByte = 0
        RSData.sErrCode(0) = ""
        RSData.sErrCode(1) = ""
        ReDim RSData.byteRecvData(BufferCount - 1)
        ''End V 04.60

        Select Case _commCondition.Protcol
            Case CommCondition.Protcols.Programa, CommCondition.Protcols.RS485
                GetCrcErrCode(RSData.byteSendData, RSData.byteSendDataCnt)
        End Select
    End Sub
#End Region

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' 通信ログ用変数の初期化
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function mfnc_bInitializeCommunicationLog() As Boolean
        ' Runs at the start of each worker run. It makes sure the log folder from FolderInfo
        ' exists and sets the path template whose @DATETIME@ mfnc_bPutCommunicationLog fills in.
        ' Any failure returns False and leaves the previous path in place.
        Try
            Dim sDirect As String
            Dim Info As New L5A_MNG.IL5A_Host.FolderInfo()
            sDirect = Info.LOGFolder
            If Not My.Computer.FileSystem.DirectoryExists(sDirect) Then
                My.Computer.FileSystem.CreateDirectory(sDirect)
            End If


            CommLog.sPath = Path.Combine(sDirect, "LLCom_@DATETIME@.Log")
            CommLog.sDateTime = ""
            CommLog.sFrame = ""
            CommLog.sHeader = ""
            gsMessageLogFrame = ""

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ----------------------------------------------------------------------
    ''' <summary>
    ''' intをbyteに変換する関数 (Ver1.05) 2005.11.09
    ''' </summary>
    ''' <param name="Int16Data"></param>
    ''' <param name="bUpper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Function mfnc_byteExchangeInt16ToByte(ByVal Int16Data As Integer, ByVal bUpper As Boolean) As Byte

        ' Returns bits 8 to 15 or bits 0 to 7 of the value, dropping any bits above 15; 0x11234,
        ' for example, yields 0x12 and 0x34.
        If bUpper Then
            '---Upper (msb)---
            mfnc_byteExchangeInt16ToByte = ((Int16Data And &HFF00) >> 8)
        Else
            '---Lower (lsb)---
            mfnc_byteExchangeInt16ToByte = (Int16Data And &HFF)
        End If
    End Function

    ''' <summary>
    ''' Reverses the big-endian pair in the caller's array in place, reads it as a signed 16-bit
    ''' value with BitConverter on a little-endian machine, and advances Index by 2. Because the
    ''' array is changed, reading the same pair a second time gives the swapped value. Values of
    ''' 0x8000 and above come out negative.
    ''' </summary>
    Private Function ByteToInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer

        Array.Reverse(byteData, Index, 2)
        ByteToInt16 = BitConverter.ToInt16(byteData, Index)
        Index = Index + 2

    End Function

    ''' <summary>
    ''' Same as ByteToInt16 but unsigned, so 0xFFFF gives 65535 and the caller's pair is likewise
    ''' left reversed.
    ''' </summary>
    Private Function ByteToUInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Array.Reverse(byteData, Index, 2)
        ByteToUInt16 = BitConverter.ToUInt16(byteData, Index)
        Index = Index + 2
    End Function

    ''' <summary>
    ''' Dispatcher, run every 10 ms on the timer's thread. The stop check runs first, so a pending
    ''' stop cancels the running worker. A new request is loaded only when the worker is idle, and
    ''' AndAlso means msub_CheckRSBuff runs only then, so CommSeq is not reloaded while DoWork is
    ''' using it.
    ''' </summary>
    Private Sub BufTimerTick(ByVal sender As Object, ByVal e As EventArgs)

        If CommStatus.bCommunication = True AndAlso _
           SendEnd_StopCheck() Then backgroundWorker1.CancelAsync()

        If Not backgroundWorker1.IsBusy AndAlso _
               msub_CheckRSBuff() Then backgroundWorker1.RunWorkerAsync()

    End Sub


    ''' <summary>
    ''' Runs on a thread-pool thread when an attempt's timeout expires. It stamps the time, logs and
    ''' sets RSSEQ_TIMEOUT, which the serial and socket receive loops poll to stop waiting; DoWork
    ''' then counts another attempt.
    ''' </summary>
    Private Sub TimeoutTick(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        RSData.ReceivedTime = Now
        _TimeoutTimer.Stop()
        If _IsWriteLog Then
            mfnc_bPutCommunicationLog(COMMLOG_TIMEOUT, "")
        End If
        CommSeq.nSeqNum = RSSEQ_TIMEOUT
    End Sub

    ''' <summary>
    ''' Opens the socket or the serial port according to Protcol. On failure the error becomes
    ''' COMM_OPENERROR, and SetCommReceive stores it in the current pool entry without parsing
    ''' anything. DoWork then ends the request without retrying the open.
    ''' </summary>
    Private Function OpenConnect() As Boolean
        Dim bRetvalue As Boolean = False
        Dim iError As Integer = 0

        If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
            bRetvalue = mfnc_ModbusConnect(iError)
        Else
            bRetvalue = msub_RSPortOpen(iError)
        End If
        If Not bRetvalue Then
            CommSeq.lErrCode = RSSEQ_ERR.COMM_OPENERROR
            CommSeq.nSeqNum = RSSEQ_SEND  'RSSEQ_RSERRSEND
            RSData.ReceivedTime = Now
            SetCommReceive()
            CommReceive_Pool(CommReceive_Pool_index) = CommReceive
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends the first byteSendDataCnt bytes, arms the timeout and blocks in Wait_Socket; True
    ''' means only that the send did not throw. An exception is logged and gives False while nSeqNum
    ''' stays SEND, so DoWork counts another attempt.
    ''' </summary>
    Private Function Send_Socket() As Boolean
        Try
            tSocket.Send(RSData.byteSendData, RSData.byteSendDataCnt, SocketFlags.None)
            If _IsWriteLog Then
                RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteSendData, RSData.byteSendDataCnt) ''V 06.20
                mfnc_bPutCommunicationLog(COMMLOG_SEND_ET, "")
            End If
            TimeoutTimer_Start()
            Wait_Socket()
            Return True
        Catch ex As Exception
            If _IsWriteLog Then
                mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
            End If
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Discards stale bytes in both port buffers so the following read sees only this exchange. It
    ''' then writes the frame with its CRC, arms the timeout and reads the reply in
    ''' SerialPort_Recived on this same thread.
    ''' </summary>
    Private Function Send_RS232C() As Boolean
        Try
            With SerialPort
                .DiscardInBuffer()
                .DiscardOutBuffer()
                .Write(RSData.byteSendData, 0, RSData.byteSendDataCnt)   ''V 06.20
            End With
            If _IsWriteLog Then
                RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteSendData, RSData.byteSendDataCnt) ''V 06.20
                mfnc_bPutCommunicationLog(COMMLOG_SEND_RS, "")
            End If

            TimeoutTimer_Start()
            SerialPort_Recived()
            Return True

        Catch e As UnauthorizedAccessException
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "Send_RS232C")
            End If
            Return False
        Catch e As Exception
            If _IsWriteLog Then
                RSData.sRecvDataLog = e.Message
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "Send_RS232C")
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Polls mfnc_bETReciveCheck every millisecond. It stops when the reply is complete (setting
    ''' RECIVED), when a timeout or receive error has set nSeqNum, or when cancellation is
    ''' requested.
    ''' </summary>
    Private Function Wait_Socket() As Boolean

        Do

            If mfnc_bETReciveCheck() Then
                'ETReciveOK
                CommSeq.nSeqNum = RSSEQ_RECIVED    'RSSEQ_ETRECIVED
                Return True
            End If


            If CommSeq.nSeqNum = RSSEQ_TIMEOUT Then    '' mfnc_bETReciveCheck()がタイムアウト処理時


                Return False
            End If


            If CommSeq.nSeqNum = RSSEQ_ERR_RCV Then
                Return False
            End If

            If backgroundWorker1.CancellationPending Then
                Return False
            End If


            Threading.Thread.Sleep(1)
        Loop
    End Function


    ''' <summary>
    ''' Expected total length of a serial reply starting at offset, CRC bytes included. It is
    ''' derived from the function code at offset+1 and, for reads, the byte count at offset+2.
    ''' Returns -1 with fewer than offset+3 bytes or an unlisted code. Example: SGET_RANDOM with
    ''' byte count 6 at offset 0 needs 3 + 6 + 2 = 11 bytes, and an SSET_RANDOM acknowledgement
    ''' always needs 6.
    ''' </summary>
    Private Function GetResponceLength(ByVal responce() As Byte, ByVal responce_length As Integer,
                                       Optional ByVal offset As Integer = 0) As Integer

        Dim ret As Integer = -1
        If responce_length < offset + 3 Then
            Return ret
        End If

        Dim datap As Integer = responce(offset + 1)
        Dim datalength As Integer = responce(offset + 2)

        Select Case (datap)
            Case CommFuncCode.SSET_MODBUS65
                ret = offset + 6
            Case CommFuncCode.SGET_FUNC64
                ret = offset + 3 + datalength + 2
            Case CommFuncCode.SSET_FUNC65
                ret = offset + 8
            Case CommFuncCode.SGET_RANDOM
                ret = offset + 3 + datalength + 2
            Case CommFuncCode.SSET_RANDOM
                ret = offset + 6
            Case CommFuncCode.disp_current_by_request
                ret = offset + 5
            Case CommFuncCode.SSET_FUNC70
                ret = offset + 5
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Number of leading bytes compared with the sent frame to recognise a copy of it, chosen by
    ''' the function code at byte 1: 3 for the MODBUS 65, FUNC64 and random-read codes, 5 for random
    ''' write and FUNC70, and 7 for FUNC65. Returns -1 with fewer than 2 bytes or an unlisted code.
    ''' </summary>
    Private Function GetWireTypeLength(ByVal responce() As Byte, ByVal responce_length As Integer) As Integer
        Dim ret As Integer = -1
        If responce_length < 2 Then
            Return ret
        End If

        Dim datap As Integer = responce(1)

        Select Case (datap)
            Case CommFuncCode.SSET_MODBUS65
                ret = 3
            Case CommFuncCode.SGET_FUNC64
                ret = 3
            Case CommFuncCode.SSET_FUNC65
                ret = 7
            Case CommFuncCode.SGET_RANDOM
                ret = 3
            Case CommFuncCode.SSET_RANDOM
                ret = 5
            Case CommFuncCode.SSET_FUNC70
                ret = 5
        End Select

        Return ret
    End Function
#Region "Timer"
    ''' <summary>
    ''' The interval is CommSeq.TimeOutVal milliseconds, and restarting the timer for each attempt
    ''' gives every attempt the full timeout.
    ''' </summary>
    Private Sub TimeoutTimer_Start()

        _TimeoutTimer.Interval = CommSeq.TimeOutVal
        _TimeoutTimer.Start()

    End Sub

    Private Sub TimeoutTimer_Stop()
        _TimeoutTimer.Stop()
    End Sub


#End Region


#Region "Private Structures"

    ''' =================================================================
    ''' <summary>
    ''' 通信パラメーター
    ''' </summary>
    ''' ===================================================================
    Private Structure uCommStatus
        ''' <summary>
        ''' bCommunication gates the stop check in BufTimerTick. msub_CheckRSBuff and
        ''' SendEnd_StopCheck both assign False to bCancelCommunication.
        ''' </summary>
        Friend bCommunication As Boolean       '' 通信中
        Friend bCancelCommunication As Boolean '' 通信終了キャンセル
    End Structure

    ''' =================================================================
    ''' <summary>
    ''' ログ用パラメーター
    ''' </summary>
    ''' ===================================================================
    Private Structure uCommLog
        Friend sDateTime As String
        Friend sPath As String
        Friend sHeader As String
        Friend sFrame As String
    End Structure

    ''' =================================================================
    ''' <summary>
    ''' 通信要求リストバッファ
    ''' </summary>
    ''' ===================================================================
    Private Structure uRSCommand
        ''' <summary>
        ''' Command and StopRequest are parallel arrays of 100 slots. nSetIndex is the next slot to
        ''' fill, and nSendIndex is the slot being served or next to be served; both wrap from 99 to
        ''' 0. nCount, the number of filled slots, tells empty from full.
        ''' </summary>
        Friend Command() As uCommRequest
        Friend StopRequest() As Boolean
        Friend nSetIndex As Integer
        Friend nSendIndex As Integer
        Friend nCount As Integer                '' バッファー加算中は使用しないこと
    End Structure

    ''' =================================================================
    ''' <summary>
    ''' CommRequest毎の要求パラメーター
    ''' </summary>
    ''' ===================================================================
    Private Structure uCommSeq

        ''' <summary>
        ''' SourceId, SourceId_Kbn and FuncCode identify the request in its result, while nCommandNo
        ''' selects the frame builder. lSendTotalDataCnt and lReqTotalDataCnt share the payload's
        ''' unit (items, or bytes for FUNC64 and FUNC65), and comparing them in DoWork decides
        ''' whether another chunk follows.
        ''' </summary>
        Friend SourceId As Integer
        Friend SourceId_Kbn As Integer
        Friend FuncCode As CommFuncCode
        Friend nSeqNum As Integer
        Friend nRetryCount As Integer
        Friend RetryMax As Integer
        Friend nCommandNo As Integer
        Friend lErrCode As Integer
        Friend nWriteCount As Integer
        Friend TimeOutVal As Integer
        Friend lSendTotalDataCnt As Integer     ''　分割通信時の総送信済み数
        Friend lReqTotalDataCnt As Integer      ''　要求された総通信数
        Friend CommRequest As uCommRequest
    End Structure

    ''' =================================================================
    ''' <summary>
    ''' RS232C通信管理用パラメーター
    ''' </summary>
    ''' ===================================================================
    Private Structure uRSData
        ''' <summary>
        ''' byteSendData holds the current frame: trimmed and with CRC on serial, the 500-byte build
        ''' buffer on Ethernet. byteSendDataCnt is the number of bytes to send, and lReqDataCnt is
        ''' the current chunk's size, which SetCommReceive checks against the reply. byteRecvData
        ''' and lRecvByte hold the reply as received, with any serial echo already removed.
        ''' </summary>
        Friend byteSendData() As Byte     '' 送信データー配列
        Friend byteSendDataCnt As Integer '' 送信データー数
        Friend lReqDataCnt As Integer     '' 要求した通信数
        Friend byteRecvData() As Byte     '' 受信データー配列
        Friend lRecvByte As Integer       '' 受信データー数
        Friend sSendDataLog As String     '' 送信データー文字列
        Friend sRecvDataLog As String     '' 受信データー文字列
        Friend sErrCode() As String       '' エラーコードメッセージ
        Friend ReceivedTime As System.DateTime
    End Structure
#End Region

End Class
