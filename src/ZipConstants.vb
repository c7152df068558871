''' <summary>
''' Constants of the zip archive layout shared by ZipReader and ZipWriter, and the error display
''' of the zip utility.
''' The archive is a standard zip file whose entries start after a 3-byte super header:
''' [super header][local header + name + data]...[central directory][end of central directory]
''' The offsets in the central directory count from the start of the file, super header included.
''' </summary>
Public Class ZipConstants

#Region "定数定義"
    ''' <summary>Size of the super header written ahead of the first entry</summary>
    Friend Const SuperHeaderSize As Integer = 3
    ''' <summary>Fixed part of a local file header (without name and extra field)</summary>
    Friend Const LocalHeaderSize As Integer = 30

    Friend Const LocalHeaderSignature As UInteger = &H4034B50UI
    Friend Const CentralHeaderSignature As UInteger = &H2014B50UI
    Friend Const EndOfCentralSignature As UInteger = &H6054B50UI

    ''' <summary>Version needed to extract: 2.0 (deflate)</summary>
    Friend Const VersionNeeded As Short = 20
    ''' <summary>General purpose flag bit 11: the entry name is UTF-8</summary>
    Friend Const FlagUtf8Name As Short = &H800S

    Friend Const MethodStored As Short = 0
    Friend Const MethodDeflated As Short = 8
#End Region

#Region "エラー表示"
    ''' <summary>
    ''' Show an error message of the zip utility
    ''' </summary>
    ''' <param name="message">message text</param>
    ''' <remarks></remarks>
    Public Shared Sub ShowError(ByVal message As String)
        MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

End Class
