Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>
''' Communication over Ethernet: a download then upload through the host's command building and
''' the controller stand-in, the Ethernet frame, a reply with the wrong count or in two pieces, a
''' long register write, and the serial CRC.
''' </summary>
Public Class CommunicationTests

    Private Shared ReadOnly DevicePort As New Lazy(Of Integer)(AddressOf StartDevice)

    ''' <summary>
    ''' Binding to port 0 makes the system choose an unused port, whose number is read back before
    ''' the listener is released for the device to take.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>Runs the stand-in's Main (UP50A) on a background thread.</summary>
    Private Shared Function StartDevice() As Integer
        Dim port As Integer = FreePort()
        ' The parameter table is looked up in the addins folder next to the assembly that holds
        ' MDIParent.
        Dim table As String = Path.Combine(Path.GetDirectoryName(GetType(MDIParent).Assembly.Location), "addins", "ParameterTable.csv")
        Dim entry As MethodInfo = GetType(LL50ADevice.Controller).Assembly.EntryPoint
        Dim t As New Thread(Sub() entry.Invoke(Nothing, New Object() {New String() {port.ToString(), table, "UP50A"}}))
        t.IsBackground = True
        t.Start()
        ' Tries to connect up to 100 times, 50 ms apart (about 5 seconds), until the device is
        ' listening; the port is returned even if no attempt succeeded.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(50)
            End Try
        Next
        Return port
    End Function

    ' The request table of Communication is shared by every instance: one instance serves all tests.
    Private Shared ReadOnly TheCommunication As New Communication()

    ''' <summary>
    ''' Each call overwrites the condition of the one shared instance, so the latest call decides
    ''' which port every later request goes to.
    ''' </summary>
    Private Shared Function NewCommunication(ByVal port As Integer) As Communication
        Dim cond As New CommCondition()
        cond.Protcol = CommCondition.Protcols.Ethernet
        cond.Ethernet.IPAddress = "127.0.0.1"
        cond.Ethernet.Port = port
        cond.TimeOut = 2000
        TheCommunication.CommCondition = cond
        Return TheCommunication
    End Function

    ''' <summary>Queues one request and pumps messages until Communication reports its end.</summary>
    Private Shared Function Send(ByVal comm As Communication, ByVal req As IL5A_Host.uCommRequest) As IL5A_Host.uCommReceive
        Dim got As IL5A_Host.uCommReceive = Nothing
        Dim done As Boolean = False
        ' The lambda captures got and done, so the wait loop below sees the result as soon as
        ' Com_End is raised.
        Dim handler As Communication.Com_EndEventHandler = Sub(r As IL5A_Host.uCommReceive)
                                                               got = r
                                                               done = True
                                                           End Sub
        AddHandler comm.Com_End, handler
        Try
            ' setRSCommand is private, so it is invoked by reflection with the request and a
            ' second argument of 0.
            GetType(Communication).GetMethod("setRSCommand", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(comm, New Object() {req, 0})
            Dim until As DateTime = Now.AddSeconds(15)
            ' DoEvents processes this thread's window messages while waiting, for up to 15
            ' seconds.
            Do While Not done AndAlso Now < until
                Application.DoEvents()
                Thread.Sleep(5)
            Loop
        Finally
            ' Removed in Finally so a later Send on the same shared instance does not also write
            ' into this call's variables.
            RemoveHandler comm.Com_End, handler
        End Try
        Assert.True(done, "no end of request")
        Return got
    End Function

    ''' <summary>
    ''' Builds an Execute script with one command mode that holds a single address item, key and
    ''' data text, with a 2000 ms timeout.
    ''' </summary>
    Private Shared Function Script(ByVal code As IL5A_Host.CommFuncCode, ByVal key As String, ByVal data As String) As IL5A_Host.CommExecType
        Dim mode As New IL5A_Host.CommType()
        mode.CommFuncCode = code
        mode.TimeoutMilliSecond = 2000
        Dim item As New IL5A_Host.CommList()
        item.KeyName = key
        item.Data = data
        mode.AdrList = New IL5A_Host.CommList() {item}
        Dim s As New IL5A_Host.CommExecType()
        s.Type = IL5A_Host.CommunicationTypes.Execute
        s._CommMode = New IL5A_Host.CommType() {mode}
        Return s
    End Function

    <Fact>
    Public Sub DownloadedParameterUploadsAgain()
        Dim f As New MDIParent()
        Try
            Dim host As IL5A_Host = f
            ' Puts a CommUtil built on this form into the form's private _CommUtil field before
            ' any address is looked up.
            GetType(MDIParent).GetField("_CommUtil", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, New CommUtil(f))
            Dim comm As Communication = NewCommunication(DevicePort.Value)

            Dim write As IL5A_Host.CommExecType = Script(IL5A_Host.CommFuncCode.uCMN_DWRITE32, "PNO_P_L1_P0", "77")
            host.SetCommunicationAddress(write, False, "R1.01.01", IL5A_Host.DLLType.UP50A)
            Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, Send(comm, host.GetCommunicationRequestCommand(write, IL5A_Host.CommSourceIDType.CommDialog)).Errcd)

            Dim read As IL5A_Host.CommExecType = Script(IL5A_Host.CommFuncCode.uCMN_DREAD32, "PNO_P_L1_P0", "")
            ' The addresses are set on the read script once here; the same script is sent again
            ' after each write in the loop.
            host.SetCommunicationAddress(read, False, "R1.01.01", IL5A_Host.DLLType.UP50A)
            Dim reply As IL5A_Host.uCommReceive = Send(comm, host.GetCommunicationRequestCommand(read, IL5A_Host.CommSourceIDType.CommDialog))
            Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, reply.Errcd)
            f.ExchangeRecvData(read._CommMode(0).AdrList, reply.byteRecvData)
            Assert.Equal(77, CInt(read._CommMode(0).AdrList(0).nData))

            ' User-default setting keeps 77, user-default initialize puts it back over 88, factory initialize the table's 50.
            For Each item As String() In {({"PNO_USER_DEF_SET", "1", "77"}), ({"PNO_P_L1_P0", "88", "88"}), ({"PNO_USER_INIT", "12345", "77"}), ({"PNO_PARA_INIT", "-12345", "50"})}
                ' Each item holds the key to write, the data written, and the value PNO_P_L1_P0
                ' must read back afterwards.
                write = Script(IL5A_Host.CommFuncCode.uCMN_DWRITE32, item(0), item(1))
                host.SetCommunicationAddress(write, False, "R1.01.01", IL5A_Host.DLLType.UP50A)
                Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, Send(comm, host.GetCommunicationRequestCommand(write, IL5A_Host.CommSourceIDType.CommDialog)).Errcd)
                reply = Send(comm, host.GetCommunicationRequestCommand(read, IL5A_Host.CommSourceIDType.CommDialog))
                f.ExchangeRecvData(read._CommMode(0).AdrList, reply.byteRecvData)
                Assert.Equal(CInt(item(2)), CInt(read._CommMode(0).AdrList(0).nData))
            Next
        Finally
            ' Disposed in Finally so the form is released even when an assertion fails.
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A device on a free port that records each request and answers with the next scripted reply
    ''' data (after the 8-byte header), all on one connection; with SplitAt, in two pieces.
    ''' </summary>
    Private Class FakeDevice
        Public ReadOnly Port As Integer
        ''' <summary>
        ''' Filled on the device thread and read by the test thread, so adds are made under a lock
        ''' on the list.
        ''' </summary>
        Public ReadOnly Requests As New List(Of Byte())
        Public SplitAt As Integer = 0
        Private ReadOnly _listener As TcpListener

        ''' <summary>
        ''' Expects one request per scripted reply, and one Read of up to 512 bytes is taken as the
        ''' whole request.
        ''' </summary>
        Public Sub New(ByVal ParamArray replies()() As Byte)
            _listener = New TcpListener(IPAddress.Loopback, 0)
            _listener.Start()
            Port = CType(_listener.LocalEndpoint, IPEndPoint).Port
            Dim t As New Thread(Sub()
                                    Using c As TcpClient = _listener.AcceptTcpClient()
                                        Dim s As NetworkStream = c.GetStream()
                                        For Each data As Byte() In replies
                                            Dim buf(511) As Byte
                                            Dim n As Integer = s.Read(buf, 0, buf.Length)
                                            Dim req(n - 1) As Byte
                                            Array.Copy(buf, req, n)
                                            SyncLock Requests
                                                Requests.Add(req)
                                            End SyncLock
                                            ' The header echoes the request's transaction ID and
                                            ' its unit and function code, with a zero protocol ID
                                            ' and a length of 2 plus the data. For data
                                            ' {4,0,5,&HFF,&HFB} the length is 7 and the reply is
                                            ' 13 bytes long.
                                            Dim reply As New List(Of Byte)(New Byte() {req(0), req(1), 0, 0, 0, CByte(2 + data.Length), req(6), req(7)})
                                            reply.AddRange(data)
                                            ' With SplitAt 0 the first write sends nothing and the
                                            ' whole reply goes in the second write, after the 100
                                            ' ms pause.
                                            s.Write(reply.ToArray(), 0, SplitAt)
                                            Thread.Sleep(100)
                                            s.Write(reply.ToArray(), SplitAt, reply.Count - SplitAt)
                                        Next
                                        ' Waits before closing so the host can read the last
                                        ' reply.
                                        Thread.Sleep(200)
                                    End Using
                                    _listener.Stop()
                                End Sub)
            t.IsBackground = True
            t.Start()
        End Sub
    End Class

    Private Shared Function ReadRequest(ByVal ParamArray regs() As Integer) As IL5A_Host.uCommRequest
        Dim req As New IL5A_Host.uCommRequest()
        req.FuncCode = IL5A_Host.CommFuncCode.SGET_RANDOM
        req.TimeOutVal = 2000
        ' The count comes from the number of register numbers passed, two for ReadRequest(2001,
        ' 2002).
        req.uDRRead.lDataCnt = regs.Length
        req.uDRRead.lDRNo = regs
        Return req
    End Function

    <Fact>
    Public Sub EthernetFrameHasTheHeaderAndNoCrc()
        ' The reply data is a byte count of 4 and then the two registers 5 and &HFFFB.
        Dim device As New FakeDevice(New Byte() {4, 0, 5, &HFF, &HFB})
        ' Length 9 counts unit, function code, register count (2), byte count (1) and two
        ' registers; 2001 and 2002 are &H07D1 and &H07D2. The first two bytes, the transaction ID,
        ' are skipped.
        Dim reply As IL5A_Host.uCommReceive = Send(NewCommunication(device.Port), ReadRequest(2001, 2002))
        Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, reply.Errcd)
        ' TID(2) PID(2)=0 LEN(2)=unit+PDU UNIT FC n(2) bytecount reg(2)×n
        Assert.Equal(New Byte() {0, 0, 0, 9, 1, &H66, 0, 2, 4, 7, &HD1, 7, &HD2}, device.Requests(0).Skip(2).ToArray())
    End Sub

    <Fact>
    Public Sub ReplyWithTheWrongCountIsSentAgain()
        ' The first reply carries one value for two registers: the host asks again.
        Dim device As New FakeDevice(New Byte() {2, 0, 9}, New Byte() {4, 0, 5, &HFF, &HFB})
        ' The first reply's byte count of 2 covers only one of the two registers, so the host must
        ' ask again before it sees the good reply.
        Dim reply As IL5A_Host.uCommReceive = Send(NewCommunication(device.Port), ReadRequest(2001, 2002))
        Assert.Equal(2, device.Requests.Count)
        ' Apart from the transaction ID, the repeated request is the same as the first.
        Assert.Equal(device.Requests(0).Skip(2).ToArray(), device.Requests(1).Skip(2).ToArray())
        Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, reply.Errcd)
        ' The received data is the reply without its byte count.
        Assert.Equal(New Byte() {0, 5, &HFF, &HFB}, reply.byteRecvData)
    End Sub

    <Fact>
    Public Sub ReplyInTwoPiecesIsReadWhole()
        Dim device As New FakeDevice(New Byte() {4, 0, 5, &HFF, &HFB})
        ' The first piece is the 8-byte header plus the bytes 4 and 0; the other three bytes come
        ' 100 ms later.
        device.SplitAt = 10
        Dim reply As IL5A_Host.uCommReceive = Send(NewCommunication(device.Port), ReadRequest(2001, 2002))
        Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, reply.Errcd)
        Assert.Equal(New Byte() {0, 5, &HFF, &HFB}, reply.byteRecvData)
    End Sub

    <Fact>
    Public Sub WriteOfMoreThan80RegistersGoesOnFromWhereTheFirstFrameEnded()
        Dim device As New FakeDevice(New Byte() {0}, New Byte() {0})
        Dim req As New IL5A_Host.uCommRequest()
        req.FuncCode = IL5A_Host.CommFuncCode.SSET_FUNC70
        req.TimeOutVal = 2000
        req.uDRWrite.lDataCnt = 100
        req.uDRWrite.lStartAddress = 8001
        ' 100 registers, 8001 to 8100, take two bytes each, 200 in all; the first byte of register
        ' k is set to k so each frame's first word can be traced.
        ReDim req.uDRWrite.lDRNo(99)
        ReDim req.uDRWrite.byteDRData(199)
        For k As Integer = 0 To 99
            req.uDRWrite.lDRNo(k) = 8001 + k
            req.uDRWrite.byteDRData(k * 2) = CByte(k)
        Next
        Assert.Equal(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS, Send(NewCommunication(device.Port), req).Errcd)
        ' Address (sent one less), word count, then the first word of each frame.
        Assert.Equal(New Byte() {&H1F, &H40, 0, 80}, device.Requests(0).Skip(8).Take(4).ToArray())
        ' The second frame starts at 8080 (&H1F90), one less than 8081, and carries the remaining
        ' 20 words.
        Assert.Equal(New Byte() {&H1F, &H90, 0, 20}, device.Requests(1).Skip(8).Take(4).ToArray())
        ' 80 is the byte set for the 81st register, 8081, so the second frame's data starts where
        ' the first frame stopped.
        Assert.Equal(80, device.Requests(1)(14))
    End Sub

    <Fact>
    Public Sub SerialFrameCarriesTheModbusCrcLowByteFirst()
        ' Port 1 is never connected to, because only the private CRC helpers are called.
        Dim comm As Communication = NewCommunication(1)
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' &H4B37 is the standard CRC-16/MODBUS check value for the ASCII text "123456789".
        Assert.Equal(&H4B37, CInt(GetType(Communication).GetMethod("CRC16", flags).Invoke(comm, New Object() {Text.Encoding.ASCII.GetBytes("123456789")})))

        Dim frame() As Byte = {1, &H66, 0, 2, 4, 7, &HD1, 7, &HD2}
        Dim args() As Object = {frame, frame.Length}
        ' Invoke copies the method's ByRef results back into args, so the longer frame and its new
        ' length are read from there.
        GetType(Communication).GetMethod("GetCrcErrCode", flags).Invoke(comm, args)
        frame = DirectCast(args(0), Byte())
        Assert.Equal(11, CInt(args(1)))
        ' The CRC &H60A2 is added at bytes 9 and 10, low byte first.
        Assert.Equal(New Byte() {&HA2, &H60}, frame.Skip(9).ToArray())

        Dim check As MethodInfo = GetType(Communication).GetMethod("crc_check", flags)
        Assert.True(CBool(check.Invoke(comm, New Object() {frame, 11})))
        ' Changing the register count from 2 to 3 must make the check fail.
        frame(3) = 3
        Assert.False(CBool(check.Invoke(comm, New Object() {frame, 11})))
    End Sub

End Class
