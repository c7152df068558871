' Holds the connection settings for the device: the selected protocol, serial settings for the
' Programa and RS485 links, Ethernet settings, and several timeout values. The constructor calls
' Initialize, which resets every setting to its default and fills each nested object through its
' own Initialize, so calling Initialize again restores the defaults. SerialCondition stores parity
' as an integer code and converts between that code and System.IO.Ports.Parity values.
' EthernetCondition keeps its address as an IPAddress but exposes it as a string.
Imports System.IO.Ports
Imports System.Net

Public Class CommCondition

    Private _protcol As Protcols
    Public Property Protcol() As Protcols
        Get
            Return _protcol
        End Get
        Set(ByVal value As Protcols)
            _protcol = value
        End Set
    End Property

    ''' <summary>
    ''' The three sub-condition objects are created by these field initializers, which run before
    ''' the constructor body calls Initialize, so Initialize can call into them directly.
    ''' </summary>
    Private _programa As New SerialCondition
    Public Property Programa() As SerialCondition
        Get
            Return _programa
        End Get
        Set(ByVal value As SerialCondition)
            _programa = value
        End Set
    End Property

    Private _rs485 As New SerialCondition
    Public Property RS485() As SerialCondition
        Get
            Return _rs485
        End Get
        Set(ByVal value As SerialCondition)
            _rs485 = value
        End Set
    End Property

    Private _ethernet As New EthernetCondition
    Public Property Ethernet() As EthernetCondition
        Get
            Return _ethernet
        End Get
        Set(ByVal value As EthernetCondition)
            _ethernet = value
        End Set
    End Property

    Private _TimeOut As Integer     '背反する通信用
    Public Property TimeOut() As Integer
        Get
            Return _TimeOut
        End Get
        Set(ByVal value As Integer)
            _TimeOut = value
        End Set
    End Property
    Private Const TIMEOUT_DEFAULT As Integer = 5000

    Private _ctlmdTimeOut As Integer     'CTLMDコマンド用
    Public Property CTLMDTimeOut() As Integer
        Get
            Return _ctlmdTimeOut
        End Get
        Set(ByVal value As Integer)
            _ctlmdTimeOut = value
        End Set
    End Property
    Private Const CTLMD_TIMEOUT_DEFAULT As Integer = 5000

    Private _PollingTimeOut As Integer     'ポーリング用
    Public Property PollingTimeOut() As Integer
        Get
            Return _PollingTimeOut
        End Get
        Set(ByVal value As Integer)
            _PollingTimeOut = value
        End Set
    End Property
    Private Const POLLING_TIMEOUT_DEFAULT As Integer = 15000

    Private _UTAdvancedInitializedTimeOut As Integer
    Public Property UTAdvancedInitializedTimeOut() As Integer
        Get
            Return _UTAdvancedInitializedTimeOut
        End Get
        Set(ByVal value As Integer)
            _UTAdvancedInitializedTimeOut = value
        End Set
    End Property

    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Overwrites anything set earlier. Both serial conditions end up with identical settings
    ''' because SerialCondition.Initialize uses the same values for either protocol.
    ''' </summary>
    Public Sub Initialize()
        _protcol = Protcols.Programa
        _programa.Initialize(Protcols.Programa)
        _rs485.Initialize(Protcols.RS485)
        _ethernet.Initialize()

        _TimeOut = TIMEOUT_DEFAULT
        _ctlmdTimeOut = CTLMD_TIMEOUT_DEFAULT
        _PollingTimeOut = POLLING_TIMEOUT_DEFAULT
        _UTAdvancedInitializedTimeOut = 10000	'イニシャライザ用

    End Sub

    ''' <summary>
    ''' Explicit values fix each member's integer value regardless of declaration order.
    ''' </summary>
    Public Enum Protcols
        Programa = 0
        RS485 = 1
        Ethernet = 2
    End Enum

    ''' <summary>
    ''' Settings for one serial link. Until Initialize runs, SerialPortName and StopBits are Nothing
    ''' and the numeric fields are zero.
    ''' </summary>
    Public Class SerialCondition

        Private _SerialPortName As String
        Public Property SerialPortName() As String
            Get
                Return Me._SerialPortName
            End Get
            Set(ByVal value As String)
                Me._SerialPortName = value
            End Set
        End Property

        Private _BaudRate As Integer
        Public Property BaudRate() As Integer
            Get
                Return Me._BaudRate
            End Get
            Set(ByVal value As Integer)
                Me._BaudRate = value
            End Set
        End Property

        Private _Parity As Integer
        Public Property Parity() As Integer
            Get
                Return Me._Parity
            End Get
            Set(ByVal value As Integer)
                Me._Parity = value
            End Set
        End Property

        Private _DataBits As Integer
        Public Property DataBits() As Integer
            Get
                Return Me._DataBits
            End Get
            Set(ByVal value As Integer)
                Me._DataBits = value
            End Set
        End Property

        Private _StopBits As String
        Public Property StopBits() As String
            Get
                Return Me._StopBits
            End Get
            Set(ByVal value As String)
                Me._StopBits = value
            End Set
        End Property

        Private _RtsEnable As Boolean
        Public Property RtsEnable() As Boolean
            Get
                Return Me._RtsEnable
            End Get
            Set(ByVal value As Boolean)
                Me._RtsEnable = value
            End Set
        End Property

        Private _DtrEnable As Boolean
        Public Property DtrEnable() As Boolean
            Get
                Return Me._DtrEnable
            End Get
            Set(ByVal value As Boolean)
                Me._DtrEnable = value
            End Set
        End Property

        Private _Address As Integer
        Public Property Address() As Integer
            Get
                Return Me._Address
            End Get
            Set(ByVal value As Integer)
                Me._Address = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the first port name the machine reports, or an empty string when there is none.
        ''' Both protocol branches set 19200 baud, parity code 2, 8 data bits and stop bits "1". Any
        ''' exception is caught and discarded, so if enumerating ports throws, the remaining fields
        ''' keep their previous values.
        ''' </summary>
        Public Sub Initialize(ByVal Protocol As Protcols)
            Try
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    Me._SerialPortName = My.Computer.Ports.SerialPortNames(0)
                Else
                    Me._SerialPortName = String.Empty
                End If
                If Protocol = Protcols.Programa Then
                    Me._BaudRate = 19200
                    Me._Parity = 2
                    Me._DataBits = 8
                    Me._StopBits = CStr(1)
                Else
                    Me._BaudRate = 19200
                    Me._Parity = 2
                    Me._DataBits = 8
                    Me._StopBits = CStr(1)
                End If
                Me._RtsEnable = False
                Me._DtrEnable = False
                Me._Address = 1
            Catch ex As UnauthorizedAccessException
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Maps code 0, 1 and 2 to None, Even and Odd and returns the enum's numeric value; any
        ''' other code yields Even. For example, code 1 returns CInt(Parity.Even), which is 2, and
        ''' code 2 returns CInt(Parity.Odd), which is 1.
        ''' </summary>
        Public Function ParityConvert_NeptuneToDotnet(ByVal parity As Integer) As Integer
            Dim RetPar As System.IO.Ports.Parity = System.IO.Ports.Parity.Even

            Select Case parity
                Case 0
                    RetPar = System.IO.Ports.Parity.None
                Case 1
                    RetPar = System.IO.Ports.Parity.Even
                Case 2
                    RetPar = System.IO.Ports.Parity.Odd
                Case Else
                    RetPar = System.IO.Ports.Parity.Even
            End Select

            Return CInt(RetPar)
        End Function

        ''' <summary>
        ''' Inverse of ParityConvert_NeptuneToDotnet: numeric 0 gives code 0, 2 gives code 1 and 1
        ''' gives code 2, so code 1 goes to 2 and back to 1. Values outside 0 to 2, such as Mark or
        ''' Space, become code 2.
        ''' </summary>
        Public Function ParityConvert_DotnetToNeptune(ByVal parity As Integer) As Integer
            Dim RetPar As Integer = 2

            Select Case parity
                Case 0  'Parity.None
                    RetPar = 0
                Case 2  'Parity.Odd
                    RetPar = 1
                Case 1  'Parity.Even
                    RetPar = 2
                Case Else
                    RetPar = 2
            End Select

            Return RetPar
        End Function

    End Class

    Public Class EthernetCondition

        Private _eth_IP As System.Net.IPAddress
        ''' <summary>
        ''' Stored as an IPAddress, while the getter returns its standard string form.
        ''' </summary>
        Public Property IPAddress() As String
            Get
                Return Me._eth_IP.ToString
            End Get
            Set(ByVal value As String)
                ' A string that does not parse leaves the stored address unchanged, and no error
                ' is raised.
                Dim Ip As System.Net.IPAddress = New System.Net.IPAddress(0)
                If System.Net.IPAddress.TryParse(value, Ip) Then
                    Me._eth_IP = Ip
                End If
            End Set
        End Property

        Private _eth_Port As Integer
        Public Property Port() As Integer
            Get
                Return Me._eth_Port
            End Get
            Set(ByVal value As Integer)
                Me._eth_Port = value
            End Set
        End Property

        Private _serial_adr As Integer
        Public Property SerialAddress() As Integer
            Get
                Return Me._serial_adr
            End Get
            Set(ByVal value As Integer)
                Me._serial_adr = value
            End Set
        End Property

        ''' <summary>
        ''' Writes the fields directly with the fixed defaults. Parse succeeds on the constant
        ''' because it is a valid IPv4 literal.
        ''' </summary>
        Public Sub Initialize()
            Me._eth_IP = System.Net.IPAddress.Parse(DEFAULT_IPADDRESS)
            Me._eth_Port = DEFAULT_ETHERNETPORT
            Me._serial_adr = DEFAULT_SERIALADDRESS
        End Sub
        Private Const DEFAULT_IPADDRESS As String = "192.168.1.1"
        Private Const DEFAULT_ETHERNETPORT As Integer = 502
        Private Const DEFAULT_SERIALADDRESS As Integer = 1

    End Class

End Class
