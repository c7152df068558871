Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Writing side of the zip archive: super header, adding and removing entries, and the central
''' directory that closes the file.
''' </summary>
Public Class ZipWriter

#Region "変数定義"
    Private baseStream As Stream

    ''' <summary>CRC-32 table (polynomial EDB88320)</summary>
    Private Shared crcTable As UInteger()
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="baseStream">stream of the zip file</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal baseStream As Stream)
        Me.baseStream = baseStream
    End Sub
#End Region

#Region "書込み"
    ''' <summary>
    ''' Write the super header at the start of the file, followed by an empty central directory,
    ''' so that a new file is already an (empty) zip archive.
    ''' </summary>
    ''' <param name="flags">flags word of the super header</param>
    ''' <param name="version">format version of the super header</param>
    ''' <remarks>The super header is 3 bytes: the version byte, then the flags word</remarks>
    Public Sub WriteSuperHeader(ByVal flags As Integer, ByVal version As Integer)
        Dim writer As New BinaryWriter(baseStream)
        baseStream.Seek(0, SeekOrigin.Begin)
        writer.Write(CByte(version And &HFF))
        writer.Write(CUShort(flags And &HFFFF))
        writer.Flush()

        WriteCentralDirectory(New List(Of ZipEntry))
    End Sub

    ''' <summary>
    ''' Add a file after the last entry. The central directory is cut off and must be written
    ''' again by CloseHeaders.
    ''' </summary>
    ''' <param name="entry">entry made from the path of the file to add</param>
    ''' <remarks>The data is deflated, or stored when deflating does not make it smaller</remarks>
    Public Sub Add(ByVal entry As ZipEntry)
        Dim position As Long = GetEntriesEnd(ZipReader.ReadEntries(baseStream, Integer.MaxValue, ""))

        Dim data As Byte() = File.ReadAllBytes(entry.SourcePath)
        Dim compressed As Byte()
        Using ms As New MemoryStream()
            Using deflater As New DeflateStream(ms, CompressionMode.Compress, True)
                deflater.Write(data, 0, data.Length)
            End Using
            compressed = ms.ToArray()
        End Using
        If compressed.Length >= data.Length Then
            entry.Method = ZipConstants.MethodStored
            compressed = data
        Else
            entry.Method = ZipConstants.MethodDeflated
        End If

        entry.Flags = ZipConstants.FlagUtf8Name
        entry.DosDateTime = ToDosDateTime(File.GetLastWriteTime(entry.SourcePath))
        entry.Crc = GetCrc32(data)
        entry.Size = data.Length
        entry.CompressedSize = compressed.Length
        entry.ExtraLength = 0
        entry.Offset = position

        Dim writer As New BinaryWriter(baseStream)
        baseStream.Seek(position, SeekOrigin.Begin)
        writer.Write(ZipConstants.LocalHeaderSignature)
        writer.Write(ZipConstants.VersionNeeded)
        writer.Write(entry.Flags)
        writer.Write(entry.Method)
        writer.Write(entry.DosDateTime)
        writer.Write(entry.Crc)
        writer.Write(CUInt(entry.CompressedSize))
        writer.Write(CUInt(entry.Size))
        writer.Write(CUShort(entry.NameLength))
        writer.Write(CUShort(0))
        writer.Write(Encoding.UTF8.GetBytes(entry.Name))
        writer.Write(compressed)
        writer.Flush()
        baseStream.SetLength(baseStream.Position)
    End Sub

    ''' <summary>
    ''' Write the central directory after the entries and close the file as a zip archive
    ''' </summary>
    ''' <param name="count">number of entries in the file, the one just added included</param>
    ''' <remarks></remarks>
    Public Sub CloseHeaders(ByVal count As Integer)
        WriteCentralDirectory(ZipReader.ReadEntries(baseStream, count, ""))
    End Sub

    ''' <summary>
    ''' Remove one entry: the data after it is moved up over it and the central directory is
    ''' written again.
    ''' </summary>
    ''' <param name="offset">position of the local header of the entry</param>
    ''' <param name="entry">entry to remove</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal offset As Long, ByVal entry As ZipEntry)
        Dim length As Long = ZipConstants.LocalHeaderSize + entry.NameLength + entry.ExtraLength + entry.CompressedSize
        Dim buffer(4095) As Byte
        Dim readPosition As Long = offset + length
        Dim writePosition As Long = offset

        Do
            baseStream.Seek(readPosition, SeekOrigin.Begin)
            Dim n As Integer = baseStream.Read(buffer, 0, buffer.Length)
            If n <= 0 Then
                Exit Do
            End If
            baseStream.Seek(writePosition, SeekOrigin.Begin)
            baseStream.Write(buffer, 0, n)
            readPosition += n
            writePosition += n
        Loop
        baseStream.SetLength(writePosition)

        ' The old central directory moved up behind the entries; reading stops there
        WriteCentralDirectory(ZipReader.ReadEntries(baseStream, Integer.MaxValue, ""))
    End Sub
#End Region

#Region "内部処理"
    ''' <summary>
    ''' Write the central directory and its end record after the given entries, and cut the file
    ''' there.
    ''' </summary>
    Private Sub WriteCentralDirectory(ByVal entries As List(Of ZipEntry))
        Dim directoryStart As Long = GetEntriesEnd(entries)
        Dim writer As New BinaryWriter(baseStream)

        baseStream.Seek(directoryStart, SeekOrigin.Begin)
        For Each ze As ZipEntry In entries
            writer.Write(ZipConstants.CentralHeaderSignature)
            writer.Write(ZipConstants.VersionNeeded)      ' version made by (MS-DOS, 2.0)
            writer.Write(ZipConstants.VersionNeeded)      ' version needed to extract
            writer.Write(ze.Flags)
            writer.Write(ze.Method)
            writer.Write(ze.DosDateTime)
            writer.Write(ze.Crc)
            writer.Write(CUInt(ze.CompressedSize))
            writer.Write(CUInt(ze.Size))
            writer.Write(CUShort(ze.NameLength))
            writer.Write(CUShort(0))                      ' extra field length
            writer.Write(CUShort(0))                      ' comment length
            writer.Write(CUShort(0))                      ' disk number start
            writer.Write(CUShort(0))                      ' internal attributes
            writer.Write(CUInt(0))                        ' external attributes
            writer.Write(CUInt(ze.Offset))
            writer.Write(Encoding.UTF8.GetBytes(ze.Name))
        Next
        Dim directoryEnd As Long = baseStream.Position

        writer.Write(ZipConstants.EndOfCentralSignature)
        writer.Write(CUShort(0))                          ' number of this disk
        writer.Write(CUShort(0))                          ' disk with the central directory
        writer.Write(CUShort(entries.Count))
        writer.Write(CUShort(entries.Count))
        writer.Write(CUInt(directoryEnd - directoryStart))
        writer.Write(CUInt(directoryStart))
        writer.Write(CUShort(0))                          ' comment length
        writer.Flush()

        baseStream.SetLength(baseStream.Position)
        baseStream.Flush()
    End Sub

    ''' <summary>
    ''' Position just after the last entry (after the super header when there is none)
    ''' </summary>
    Private Shared Function GetEntriesEnd(ByVal entries As List(Of ZipEntry)) As Long
        If entries.Count = 0 Then
            Return ZipConstants.SuperHeaderSize
        End If
        Dim last As ZipEntry = entries(entries.Count - 1)
        Return last.Offset + ZipConstants.LocalHeaderSize + last.NameLength + last.ExtraLength + last.CompressedSize
    End Function

    ''' <summary>
    ''' Date and time in MS-DOS format (2-second resolution, from 1980)
    ''' </summary>
    Private Shared Function ToDosDateTime(ByVal value As DateTime) As Integer
        If value.Year < 1980 Then
            value = New DateTime(1980, 1, 1)
        End If
        Dim dosTime As Integer = (value.Hour << 11) Or (value.Minute << 5) Or (value.Second \ 2)
        Dim dosDate As Integer = ((value.Year - 1980) << 9) Or (value.Month << 5) Or value.Day
        Return (dosDate << 16) Or dosTime
    End Function

    ''' <summary>
    ''' CRC-32 of the data
    ''' </summary>
    Private Shared Function GetCrc32(ByVal data As Byte()) As UInteger
        If crcTable Is Nothing Then
            Dim table(255) As UInteger
            For n As Integer = 0 To 255
                Dim c As UInteger = CUInt(n)
                For k As Integer = 0 To 7
                    If (c And 1UI) <> 0 Then
                        c = &HEDB88320UI Xor (c >> 1)
                    Else
                        c >>= 1
                    End If
                Next
                table(n) = c
            Next
            crcTable = table
        End If

        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In data
            crc = crcTable(CInt((crc Xor b) And &HFFUI)) Xor (crc >> 8)
        Next
        Return crc Xor &HFFFFFFFFUI
    End Function
#End Region

End Class
