Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Reading side of the zip archive: list the entries and extract one entry to disk.
''' The entries are read from their local headers, one after another from the end of the super
''' header up to the central directory, so their order and offsets are the ones ZipFile computes.
''' </summary>
Public Class ZipReader

#Region "変数定義"
    Private baseStream As Stream
    Private zipName As String
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="baseStream">stream of the zip file</param>
    ''' <param name="name">name of the zip file, shown in error messages</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal baseStream As Stream, ByVal name As String)
        Me.baseStream = baseStream
        Me.zipName = name
    End Sub
#End Region

#Region "読込み"
    ''' <summary>
    ''' Get all entries of the zip file
    ''' </summary>
    ''' <returns>entries in the order of the file</returns>
    ''' <remarks>IOException when the data after the super header is not a zip entry</remarks>
    Public Function GetAllEntries() As List(Of ZipEntry)
        Return ReadEntries(baseStream, Integer.MaxValue, zipName)
    End Function

    ''' <summary>
    ''' Extract one entry to disk
    ''' </summary>
    ''' <param name="entry">entry to extract</param>
    ''' <param name="offset">position of the local header of the entry</param>
    ''' <param name="path">folder in disk. If it is empty: extract file to current path</param>
    ''' <remarks>An existing file of the same name is overwritten</remarks>
    Public Sub Extract(ByVal entry As ZipEntry, ByVal offset As Long, ByVal path As String)
        ' The reader is not closed: that would close the zip file stream
        Dim reader As New BinaryReader(baseStream)

        baseStream.Seek(offset, SeekOrigin.Begin)
        If reader.ReadUInt32() <> ZipConstants.LocalHeaderSignature Then
            Throw New IOException(zipName & ": no zip entry at " & offset.ToString())
        End If
        ' name length and extra field length are at 26 and 28
        baseStream.Seek(offset + 26, SeekOrigin.Begin)
        Dim nameLength As Integer = reader.ReadUInt16()
        Dim extraLength As Integer = reader.ReadUInt16()
        baseStream.Seek(nameLength + extraLength, SeekOrigin.Current)

        Dim data As Byte() = reader.ReadBytes(CInt(entry.CompressedSize))

        Using output As New FileStream(IO.Path.Combine(path, IO.Path.GetFileName(entry.Name)), FileMode.Create)
            If entry.Method = ZipConstants.MethodDeflated Then
                Using inflater As New DeflateStream(New MemoryStream(data), CompressionMode.Decompress)
                    inflater.CopyTo(output)
                End Using
            Else
                output.Write(data, 0, data.Length)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Read the local headers from the end of the super header
    ''' </summary>
    ''' <param name="stream">stream of the zip file</param>
    ''' <param name="maxCount">number of entries to read at most</param>
    ''' <param name="name">name of the zip file, shown in error messages</param>
    ''' <returns>entries with their offsets</returns>
    ''' <remarks>Reading stops at the central directory or at the end of the file</remarks>
    Friend Shared Function ReadEntries(ByVal stream As Stream, ByVal maxCount As Integer, ByVal name As String) As List(Of ZipEntry)
        Dim entries As New List(Of ZipEntry)
        Dim reader As New BinaryReader(stream)
        Dim position As Long = ZipConstants.SuperHeaderSize

        Do While entries.Count < maxCount AndAlso position + 4 <= stream.Length
            stream.Seek(position, SeekOrigin.Begin)
            Dim signature As UInteger = reader.ReadUInt32()
            If signature <> ZipConstants.LocalHeaderSignature Then
                If signature = ZipConstants.CentralHeaderSignature OrElse signature = ZipConstants.EndOfCentralSignature Then
                    Exit Do
                End If
                Throw New IOException(name & ": not a zip file")
            End If

            reader.ReadUInt16() ' version needed to extract
            Dim flags As Short = reader.ReadInt16()
            Dim method As Short = reader.ReadInt16()
            Dim dosDateTime As Integer = reader.ReadInt32()
            Dim crc As UInteger = reader.ReadUInt32()
            Dim compressedSize As Long = reader.ReadUInt32()
            Dim size As Long = reader.ReadUInt32()
            Dim nameLength As Integer = reader.ReadUInt16()
            Dim extraLength As Integer = reader.ReadUInt16()
            Dim entryName As String = Encoding.UTF8.GetString(reader.ReadBytes(nameLength))

            Dim ze As New ZipEntry(entryName)
            ze.Flags = flags
            ze.Method = method
            ze.DosDateTime = dosDateTime
            ze.Crc = crc
            ze.CompressedSize = compressedSize
            ze.Size = size
            ze.ExtraLength = extraLength
            ze.Offset = position
            entries.Add(ze)

            position += ZipConstants.LocalHeaderSize + nameLength + extraLength + compressedSize
        Loop

        Return entries
    End Function
#End Region

End Class
