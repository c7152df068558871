''' <summary>
''' Holds the descriptive header of a data file and moves it to and from one XML file with
''' XmlSerializer. The header is a file-information string, ten title and value pairs, an overview
''' and a memo, all as strings. The constructor fills every field from resource defaults. Load
''' copies each field from a freshly deserialized instance, Save serializes this instance, and Clone
''' copies the fields into a new instance. Modified is kept out of the XML and is not carried over
''' by Load or Clone. GetFileName gives the XML file name derived from the runtime type name.
''' </summary>
Public Class L5A_FileInfo : Implements ICloneable

    ''' <summary>
    ''' XmlIgnore keeps this flag out of the file. It also exempts the flag from the XmlSerializer
    ''' rule that once any serialized member gives an XmlElement Order, every serialized member must
    ''' give one, which all 23 properties below do.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal value As Boolean)
            _modified = value
        End Set
    End Property
    ''' <summary>
    ''' Only Initialize and the Modified setter write this field, so a clone or a newly loaded file
    ''' never changes it.
    ''' </summary>
    Private _modified As Boolean

    ''' <summary>
    ''' Copies all 23 string fields directly; strings are immutable, so neither instance can change
    ''' the other's values. _modified is not copied, and the new instance keeps the False set by its
    ''' constructor.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim ResultData As New L5A_FileInfo()
        ResultData._fileInfo = _fileInfo
        ResultData._userNameTitle = _userNameTitle
        ResultData._userName = _userName
        ResultData._deliveryTitle = _deliveryTitle
        ResultData._delivery = _delivery
        ResultData._deviceTitle = _deviceTitle
        ResultData._device = _device
        ResultData._modelTitle = _modelTitle
        ResultData._model = _model
        ResultData._orderNumberTitle = _orderNumberTitle
        ResultData._orderNumber = _orderNumber
        ResultData._serialNumberTitle = _serialNumberTitle
        ResultData._serialNumber = _serialNumber
        ResultData._authorTitle = _authorTitle
        ResultData._author = _author
        ResultData._creationDateTitle = _creationDateTitle
        ResultData._creationDate = _creationDate
        ResultData._manualNumberTitle = _manualNumberTitle
        ResultData._manualNumber = _manualNumber
        ResultData._revNumberTitle = _revNumberTitle
        ResultData._revNumber = _revNumber
        ResultData._overView = _overView
        ResultData._memo = _memo

        Return ResultData
    End Function


    ''' <summary>
    ''' XmlSerializer also calls this parameterless constructor when it builds an instance, so
    ''' defaults are in place before any element is read.
    ''' </summary>
    Sub New()
        Initialize()
    End Sub
    ''' <summary>
    ''' Sets each of the 23 strings to its resource default. A new field needs a default here, an
    ''' XmlElement Order, and lines in Clone and Load, or those methods will drop it.
    ''' </summary>
    Private Sub Initialize()
        _modified = False

        _fileInfo = My.Resources.DEF_FILEINFO_FINF

        '      <!--ユーザー-->
        _userNameTitle = My.Resources.DEF_FILEINFO_USER_T
        _userName = My.Resources.DEF_FILEINFO_USER


        '      <!--配送先-->
        _deliveryTitle = My.Resources.DEF_FILEINFO_DELV_T
        _delivery = My.Resources.DEF_FILEINFO_DELV

        '      <!--デバイス-->
        _deviceTitle = My.Resources.DEF_FILEINFO_DEVICE_T
        _device = My.Resources.DEF_FILEINFO_DEVICE

        '      <!--形名-->
        _modelTitle = My.Resources.DEF_FILEINFO_MODEL_T
        _model = My.Resources.DEF_FILEINFO_MODEL

        '      <!--注文No.-->
        _orderNumberTitle = My.Resources.DEF_FILEINFO_ORDER_T
        _orderNumber = My.Resources.DEF_FILEINFO_ORDER

        '      <!--シリアル番号-->
        _serialNumberTitle = My.Resources.DEF_FILEINFO_SERIAL_T
        _serialNumber = My.Resources.DEF_FILEINFO_SERIAL

        '      <!--作成者-->
        _authorTitle = My.Resources.DEF_FILEINFO_AUTHOR_T
        _author = My.Resources.DEF_FILEINFO_AUTHOR

        '      <!--作成日-->
        _creationDateTitle = My.Resources.DEF_FILEINFO_DATE_T
        _creationDate = My.Resources.DEF_FILEINFO_DATE

        '      <!--マニュアルNo.-->
        _manualNumberTitle = My.Resources.DEF_FILEINFO_MANUAL_T
        _manualNumber = My.Resources.DEF_FILEINFO_MANUAL

        '      <!--Revision No.-->
        _revNumberTitle = My.Resources.DEF_FILEINFO_REV_T
        _revNumber = My.Resources.DEF_FILEINFO_REV

        '      <!--機能概要-->
        _overView = My.Resources.DEF_FILEINFO_OVERVIEW

        '      <!--メモ-->
        _memo = My.Resources.DEF_FILEINFO_MEMO
    End Sub

    ''' <summary>
    ''' Returns False without touching any field when Path does not exist. Otherwise it deserializes
    ''' into a separate instance and copies its 23 values over this one's, so a failed parse leaves
    ''' this instance unchanged. Because that separate instance was built by the constructor, an
    ''' element missing from the file yields the resource default, not this instance's previous
    ''' value.
    ''' </summary>
    Public Function Load(ByVal Path As String) As Boolean
        If System.IO.File.Exists(Path) = False Then
            Return False
        End If
        Dim Result As Boolean
        Dim reader As System.IO.StreamReader = Nothing
        Dim ReadData As New L5A_FileInfo
        Dim serializer As System.Xml.Serialization.XmlSerializer
        Try
            Dim doc = New Xml.XmlDocument()
            ' Keeps whitespace-only text nodes, so an element whose value is only spaces or line
            ' breaks is not read back as empty.
            doc.PreserveWhitespace = True
            ' With no resolver, DTDs or entities referenced from outside the file are not fetched
            ' while the document loads.
            doc.XmlResolver = Nothing
            doc.Load(Path)
            ' Reading from the root element hands XmlSerializer that element itself. Deserialize
            ' throws, and Load returns False, when its name is not the root name expected for
            ' L5A_FileInfo, which by default is the type name.
            Dim nodeReader As New System.Xml.XmlNodeReader(doc.DocumentElement)
            serializer = New System.Xml.Serialization.XmlSerializer(GetType(L5A_FileInfo))
            ReadData = CType(serializer.Deserialize(nodeReader), L5A_FileInfo)

            _fileInfo = ReadData.FileInfo
            _userNameTitle = ReadData.UserNameTitle
            _userName = ReadData.UserName

            _deliveryTitle = ReadData.DeliveryTitle
            _delivery = ReadData.Delivery

            _deviceTitle = ReadData.DeviceTitle
            _device = ReadData.Device

            _modelTitle = ReadData.ModelTitle
            _model = ReadData.Model

            _orderNumberTitle = ReadData.OrderNumberTitle
            _orderNumber = ReadData.OrderNumber

            _serialNumberTitle = ReadData.SerialNumberTitle
            _serialNumber = ReadData.SerialNumber

            _authorTitle = ReadData.AuthorTitle
            _author = ReadData.Author

            _creationDateTitle = ReadData.CreationDateTitle
            _creationDate = ReadData.CreationDate

            _manualNumberTitle = ReadData.ManualNumberTitle
            _manualNumber = ReadData.ManualNumber

            _revNumberTitle = ReadData.RevNumberTitle
            _revNumber = ReadData.RevNumber

            _overView = ReadData.OverView

            _memo = ReadData.Memo

            Result = True
        Catch ex As Exception
            Result = False
        Finally
            If Not (IsNothing(reader)) Then
                reader.Close()
                reader.Dispose()
            End If
            serializer = Nothing
            ReadData = Nothing
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Any existing file is deleted permanently rather than sent to the recycle bin. This delete
    ''' runs before the Try, so an exception from it reaches the caller instead of becoming a False
    ''' result.
    ''' </summary>
    Public Function Save(ByVal Path As String) As Boolean
        If System.IO.File.Exists(Path) Then
            My.Computer.FileSystem.DeleteFile(Path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        End If

        Dim Result As Boolean
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            Dim s As New System.Xml.Serialization.XmlSerializer(GetType(L5A_FileInfo))
            ' StreamWriter writes UTF-8 by default, and the serializer writes the elements in
            ' their Order values, 1 to 23.
            writer = New System.IO.StreamWriter(Path)
            s.Serialize(writer, Me)
            Result = True
        Catch ex As Exception
            Result = False
        Finally
            If Not (IsNothing(writer)) Then
                writer.Close()
            End If
        End Try
        Return Result
    End Function

#Region "File Information"

    '      <!--ファイル情報-->
    <System.Xml.Serialization.XmlElement(Order:=1)> _
    Public Property [FileInfo]() As String
        Get
            Return _fileInfo
        End Get
        Set(ByVal value As String)
            _fileInfo = value
        End Set
    End Property

    '      <!--ユーザー-->
    <System.Xml.Serialization.XmlElement(Order:=2)> _
    Public Property UserNameTitle() As String
        Get
            Return _userNameTitle
        End Get
        Set(ByVal value As String)
            _userNameTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Each element name is the property name by default, so renaming a property changes the XML,
    ''' and files written earlier would no longer fill that property on Load.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(Order:=3)> _
    Public Property UserName() As String
        Get
            Return _userName
        End Get
        Set(ByVal value As String)
            _userName = value
        End Set
    End Property


    '      <!--配送先-->
    <System.Xml.Serialization.XmlElement(Order:=4)> _
    Public Property DeliveryTitle() As String
        Get
            Return _deliveryTitle
        End Get
        Set(ByVal value As String)
            _deliveryTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=5)> _
    Public Property Delivery() As String
        Get
            Return _delivery
        End Get
        Set(ByVal value As String)
            _delivery = value
        End Set
    End Property

    '      <!--デバイス-->
    <System.Xml.Serialization.XmlElement(Order:=6)> _
    Public Property DeviceTitle() As String
        Get
            Return _deviceTitle
        End Get
        Set(ByVal value As String)
            _deviceTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=7)> _
    Public Property Device() As String
        Get
            Return _device
        End Get
        Set(ByVal value As String)
            _device = value
        End Set
    End Property

    '      <!--形名-->
    <System.Xml.Serialization.XmlElement(Order:=8)> _
    Public Property ModelTitle() As String
        Get
            Return _modelTitle
        End Get
        Set(ByVal value As String)
            _modelTitle = value
        End Set
    End Property

    ''' <summary>
    ''' A free-text header value, separate from the model that L5AData reads from the system part to
    ''' decide which parts to load.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(Order:=9)> _
    Public Property Model() As String
        Get
            Return _model
        End Get
        Set(ByVal value As String)
            _model = value
        End Set
    End Property

    '      <!--注文No.-->
    <System.Xml.Serialization.XmlElement(Order:=10)> _
    Public Property OrderNumberTitle() As String
        Get
            Return _orderNumberTitle
        End Get
        Set(ByVal value As String)
            _orderNumberTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=11)> _
    Public Property OrderNumber() As String
        Get
            Return _orderNumber
        End Get
        Set(ByVal value As String)
            _orderNumber = value
        End Set
    End Property

    '      <!--シリアル番号-->
    <System.Xml.Serialization.XmlElement(Order:=12)> _
    Public Property SerialNumberTitle() As String
        Get
            Return _serialNumberTitle
        End Get
        Set(ByVal value As String)
            _serialNumberTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=13)> _
    Public Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
        Set(ByVal value As String)
            _serialNumber = value
        End Set
    End Property

    '      <!--作成者-->
    <System.Xml.Serialization.XmlElement(Order:=14)> _
    Public Property AuthorTitle() As String
        Get
            Return _authorTitle
        End Get
        Set(ByVal value As String)
            _authorTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=15)> _
    Public Property Author() As String
        Get
            Return _author
        End Get
        Set(ByVal value As String)
            _author = value
        End Set
    End Property

    '      <!--作成日-->
    <System.Xml.Serialization.XmlElement(Order:=16)> _
    Public Property CreationDateTitle() As String
        Get
            Return _creationDateTitle
        End Get
        Set(ByVal value As String)
            _creationDateTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a plain string, so no date parsing or format check happens on Load or Save.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(Order:=17)> _
    Public Property CreationDate() As String
        Get
            Return _creationDate
        End Get
        Set(ByVal value As String)
            _creationDate = value
        End Set
    End Property

    '      <!--マニュアルNo.-->
    <System.Xml.Serialization.XmlElement(Order:=18)> _
    Public Property ManualNumberTitle() As String
        Get
            Return _manualNumberTitle
        End Get
        Set(ByVal value As String)
            _manualNumberTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=19)> _
    Public Property ManualNumber() As String
        Get
            Return _manualNumber
        End Get
        Set(ByVal value As String)
            _manualNumber = value
        End Set
    End Property

    '      <!--Revision No.-->
    <System.Xml.Serialization.XmlElement(Order:=20)> _
    Public Property RevNumberTitle() As String
        Get
            Return _revNumberTitle
        End Get
        Set(ByVal value As String)
            _revNumberTitle = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=21)> _
    Public Property RevNumber() As String
        Get
            Return _revNumber
        End Get
        Set(ByVal value As String)
            _revNumber = value
        End Set
    End Property

    '      <!--機能概要-->
    <System.Xml.Serialization.XmlElement(Order:=22)> _
    Public Property OverView() As String
        Get
            Return _overView
        End Get
        Set(ByVal value As String)
            _overView = value
        End Set
    End Property

    '      <!--メモ-->
    <System.Xml.Serialization.XmlElement(Order:=23)> _
    Public Property Memo() As String
        Get
            Return _memo
        End Get
        Set(ByVal value As String)
            _memo = value
        End Set
    End Property

    ''' <summary>
    ''' Backing fields for the 23 serialized properties. XmlSerializer reaches them only through the
    ''' public properties, so a field without one would be neither saved nor loaded.
    ''' </summary>
    Private _fileInfo As String
    Private _userNameTitle As String
    Private _userName As String
    Private _deliveryTitle As String
    Private _delivery As String
    Private _deviceTitle As String
    Private _device As String
    Private _modelTitle As String
    Private _model As String
    Private _orderNumberTitle As String
    Private _orderNumber As String
    Private _serialNumberTitle As String
    Private _serialNumber As String
    Private _authorTitle As String
    Private _author As String
    Private _creationDateTitle As String
    Private _creationDate As String
    Private _manualNumberTitle As String
    Private _manualNumber As String
    Private _revNumberTitle As String
    Private _revNumber As String
    Private _overView As String
    Private _memo As String
#End Region

    ''' <summary>
    ''' Uses the runtime type name, so this returns "L5A_FileInfo.xml". L5AData combines it with the
    ''' temp folder to name both the staged file and the archive entry, so renaming the class
    ''' changes which entry existing archives are searched for.
    ''' </summary>
    Public Function GetFileName() As String
        Return Me.GetType.Name & ".xml"
    End Function
End Class
