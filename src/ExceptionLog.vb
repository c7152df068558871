' Records a caught exception as an XML file in the log folder. The constructor fixes the output
' path once, using a timestamp taken at construction. Assigning the Exception property copies the
' exception's details into the five serializable properties and writes the file right away with
' XmlSerializer. Any error while writing is caught, and Save returns False; the setter ignores
' that result.
Imports System.IO
Imports System.Xml.Serialization
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class ExceptionLog

#Region "変数定義"

    Private _exception As System.Exception
    Private _path As String
    ''' <summary>
    ''' Set once in Initialize, so every Save from one instance targets the same file.
    ''' </summary>
    Private _time As String
    Private _helpLink As String
    Private _message As String
    Private _source As String
    Private _stacktrace As String
    Private _targetsite As String
#End Region

#Region "コンストラクタ"
    ' ''' <summary>
    ' ''' コンストラクタ
    ' ''' </summary>
    Public Sub New()
        Initialize()
    End Sub
#End Region

#Region "プロパティ"

    ''' <summary>
    ''' The Order values fix the element order in the XML: HelpLink, Message, Source, StackTrace,
    ''' TargetSite.
    ''' </summary>
    <XmlElement(Order:=1)>
    Public Property HelpLink As String
        Get
            Return _helpLink
        End Get
        Set(value As String)
            _helpLink = value
        End Set
    End Property
    <XmlElement(Order:=2)>
    Public Property Message As String
        Get
            Return _message
        End Get
        Set(value As String)
            _message = value
        End Set
    End Property
    <XmlElement(Order:=3)>
    Public Property Source As String
        Get
            Return _source
        End Get
        Set(value As String)
            _source = value
        End Set
    End Property
    <XmlElement(Order:=4)>
    Public Property StackTrace As String
        Get
            Return _stacktrace
        End Get
        Set(value As String)
            _stacktrace = value
        End Set
    End Property
    <XmlElement(Order:=5)>
    Public Property TargetSite As String
        Get
            Return _targetsite
        End Get
        Set(value As String)
            _targetsite = value
        End Set
    End Property

#End Region

#Region "外部公開変数定義"
    '例外エラー
    <XmlIgnore()>
    Public WriteOnly Property Exception As System.Exception
        Set(value As System.Exception)
            _exception = value
            ' Each assignment rewrites the file; assigning Nothing throws inside Save's Try, so
            ' Save returns False and no file is written.
            Save()
        End Set
    End Property

    Private Const EXCEPTION_LOG_NAME As String = "@TIME@LL50A_Exception.xml"

#End Region


#Region "初期化"
    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub Initialize()

        _exception = Nothing
        Me.HelpLink = String.Empty
        Me.Message = String.Empty
        Me.Source = String.Empty
        Me.StackTrace = String.Empty
        Me.TargetSite = String.Empty

        ' The stamp has one-second resolution, so two instances built in the same second share a
        ' path, and the later Save overwrites the earlier file.
        _time = Format(Now, "yyyyMMdd-HHmmss_")
        Dim folder As New L5A_MNG.IL5A_Host.FolderInfo
        _path = Path.Combine(folder.LOGFolder, EXCEPTION_LOG_NAME).Replace("@TIME@", _time)

    End Sub

    Private Function Save() As Boolean
        Dim sw As StreamWriter = Nothing
        Try
            Me._helpLink = _exception.HelpLink
            Me._message = _exception.Message
            Me._source = _exception.Source
            Me._stacktrace = _exception.StackTrace
            ' If the exception has no TargetSite, an empty string is recorded.
            Me._targetsite = If(_exception.TargetSite Is Nothing, String.Empty, _exception.TargetSite.ToString)
            ' Exception is marked XmlIgnore, so only the five ordered properties are written.
            Dim sr As New XmlSerializer(GetType(ExceptionLog))

            sw = New StreamWriter(_path)
            sr.Serialize(sw, Me)
            Return True
        Catch ex As System.Exception
            Return False

        Finally
            ' Closing in Finally releases the file whether serialization succeeds or throws.
            If IsNothing(sw) = False Then
                sw.Close()
            End If
        End Try


    End Function
#End Region

End Class
