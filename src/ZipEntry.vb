Imports System.Text

''' <summary>
''' One entry of the zip archive, represented for one file.
''' The entry is stored under the file name only (no folder), encoded in UTF-8.
''' </summary>
Public Class ZipEntry

#Region "変数定義"
    Private _name As String
    Private _sourcePath As String
    Private _compressedSize As Long

    ''' <summary>Compression method (ZipConstants.MethodStored / MethodDeflated)</summary>
    Friend Method As Short = ZipConstants.MethodDeflated
    ''' <summary>General purpose flags</summary>
    Friend Flags As Short = ZipConstants.FlagUtf8Name
    ''' <summary>Last modification in MS-DOS format (time in the low word, date in the high word)</summary>
    Friend DosDateTime As Integer
    Friend Crc As UInteger
    ''' <summary>Uncompressed size</summary>
    Friend Size As Long
    ''' <summary>Length of the extra field of the local header</summary>
    Friend ExtraLength As Integer
    ''' <summary>Position of the local header in the archive</summary>
    Friend Offset As Long
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="name">Path of the file to add, or the name read from the archive</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal name As String)
        _sourcePath = name
        _name = Path.GetFileName(name)
    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Name of the entry in the archive
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Length of the name in bytes as stored in the headers
    ''' </summary>
    Public ReadOnly Property NameLength() As Integer
        Get
            Return Encoding.UTF8.GetByteCount(_name)
        End Get
    End Property

    ''' <summary>
    ''' Size of the stored (compressed) data
    ''' </summary>
    Public Property CompressedSize() As Long
        Get
            Return _compressedSize
        End Get
        Friend Set(ByVal value As Long)
            _compressedSize = value
        End Set
    End Property

    ''' <summary>
    ''' File on disk the entry is added from
    ''' </summary>
    Friend ReadOnly Property SourcePath() As String
        Get
            Return _sourcePath
        End Get
    End Property
#End Region

End Class
