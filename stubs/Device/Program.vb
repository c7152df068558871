' Stand-in of the controller: listens on 127.0.0.1 and answers the program's Ethernet frames.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Device port [ParameterTable.csv ("" for the default) [version]]
''' version: a DLLType name of a VERSION line; default the first one that is not CFG.
''' Frame: TID(2) PID(2) LEN(2) UNIT(1) FC(1) data; the reply has the same header with
''' LEN = 1 + FC + reply data, and goes out in one write. No reply to a frame it can't answer.
''' </summary>
Module Program

    Private _controller As Controller

    Sub Main(ByVal args() As String)
        Dim port As Integer = 502
        If args.Length > 0 Then port = CInt(args(0))
        Dim tablePath As String = FindTable()
        If args.Length > 1 AndAlso args(1).Length > 0 Then tablePath = args(1)
        Dim table As New ParameterTable()
        table.Load(tablePath)

        Dim version As ParameterTable.VersionLine
        If args.Length > 2 Then
            version = table.Versions.First(Function(v) v.Name = args(2))
        Else
            version = table.Versions.First(Function(v) v.Name <> "CFG")
        End If
        _controller = New Controller(table, version)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Device {0} {1} ID {2:X4} on 127.0.0.1:{3} ({4})", version.Name, version.ParaVer, version.IdWord, port, tablePath)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(AddressOf Serve)
            worker.IsBackground = True
            worker.Start(client)
        Loop
    End Sub

    ''' <summary>
    ''' ParameterTable.csv in the exe folder or the nearest folder above it (the stubs folder).
    ''' </summary>
    Private Function FindTable() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do While Not String.IsNullOrEmpty(dir)
            Dim candidate As String = Path.Combine(dir, "ParameterTable.csv")
            If File.Exists(candidate) Then Return candidate
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "ParameterTable.csv")
    End Function

    Private Sub Serve(ByVal state As Object)
        Using client As TcpClient = DirectCast(state, TcpClient)
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim header() As Byte = ReadBytes(stream, 6)
                    If header Is Nothing Then Exit Do
                    Dim length As Integer = header(4) * 256 + header(5)
                    Dim body() As Byte = ReadBytes(stream, length)
                    If body Is Nothing Then Exit Do
                    If length < 2 Then Continue Do

                    ' body(0) = unit, body(1..) = FC and data
                    Dim pdu(length - 2) As Byte
                    Array.Copy(body, 1, pdu, 0, length - 1)
                    Dim data() As Byte = _controller.Answer(pdu)
                    If data Is Nothing Then
                        Console.WriteLine("FC {0:X2}: no answer", pdu(0))
                        Continue Do
                    End If

                    Dim replyLength As Integer = 2 + data.Length
                    Dim reply(6 + replyLength - 1) As Byte
                    Array.Copy(header, 0, reply, 0, 4)
                    reply(4) = CByte(replyLength >> 8)
                    reply(5) = CByte(replyLength And &HFF)
                    reply(6) = body(0)
                    reply(7) = pdu(0)
                    Array.Copy(data, 0, reply, 8, data.Length)
                    stream.Write(reply, 0, reply.Length)
                Loop
            Catch ex As IOException
                ' the program closes the link after each request
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads exactly count bytes; Nothing when the link closes first.
    ''' </summary>
    Private Function ReadBytes(ByVal stream As NetworkStream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim offset As Integer = 0
        Do While offset < count
            Dim got As Integer = stream.Read(buffer, offset, count - offset)
            If got <= 0 Then Return Nothing
            offset += got
        Loop
        Return buffer
    End Function

End Module
