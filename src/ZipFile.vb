Imports Microsoft.VisualBasic
Imports System.IO

''' <summary>
''' Class for zipping file utility tool
''' Add, Remove, Extract files, List Files in Zip
''' ZipFile: It containers a list of zipEntries
''' ZipEntry: One entry is represented for one file
''' </summary>
Public Class ZipFile

    Private zipEntries As List(Of ZipEntry)
    Private thisReader As ZipReader
    Private thisWriter As ZipWriter
    Private baseStream As Stream
    Private zipName As String


    ''' <summary>
    ''' Constructor, create a zip file given name (2 doing the same: Creating & Opening for editing)
    ''' </summary>
    ''' <param name="name">Name of Zip file that is created and opened for editing</param>
    ''' <param name="mode">File mode</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal name As String, ByVal mode As System.IO.FileMode)
        Try
            zipName = name

            ' An IOException here closes the stream and is passed on to the caller.
            baseStream = New FileStream(zipName, mode)
            thisWriter = New ZipWriter(baseStream)
            ' Unlike the single-argument constructor, this one writes a header before the entries
            ' are read.
            thisWriter.WriteSuperHeader(0, &H6)

            Dim fileNameEndIndex As Integer = zipName.LastIndexOf(".")
            Dim fileNameStartIndex As Integer = zipName.LastIndexOf(IO.Path.DirectorySeparatorChar)
            ' The name runs from the last directory separator, which it includes, up to the last dot.
            ' "/data/set.zip" gives start 5, end 9, so the name is "/set". A name with no
            ' separator, or a dot only before the last separator, makes Substring throw.
            thisReader = New ZipReader(baseStream, zipName.Substring(fileNameStartIndex, (fileNameEndIndex - fileNameStartIndex)))
            zipEntries = thisReader.GetAllEntries()
        Catch ioex As IOException
            Close()
            Throw
        Catch ex As ArgumentOutOfRangeException
            Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Constructor that open a zip file for import (not used 2 create new one)
    ''' </summary>
    ''' <param name="name">Name of Zip file that is opened for editing</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal name As String)
        Try
            zipName = name

            baseStream = New FileStream(zipName, FileMode.Open)
            thisWriter = New ZipWriter(baseStream)

            Dim fileNameEndIndex As Integer = zipName.LastIndexOf(".")
            Dim fileNameStartIndex As Integer = zipName.LastIndexOf(IO.Path.DirectorySeparatorChar)
            thisReader = New ZipReader(baseStream, zipName.Substring(fileNameStartIndex, (fileNameEndIndex - fileNameStartIndex)))

            zipEntries = thisReader.GetAllEntries()

        Catch ioex As IOException
            Close()
            Throw
        Catch ex As ArgumentOutOfRangeException
            Close()
            Throw
        End Try
    End Sub

#Region "Zip support file"
    ''' <summary>
    ''' Check file name
    ''' </summary>
    ''' <param name="fileName">file name is input from user</param>
    ''' <param name="Extention">1: extension filter, Default is full filter</param>
    ''' <returns>index on the zipfile.list</returns>
    ''' <remarks></remarks>
    Public Function CheckFileExists(ByVal fileName As String, Optional ByVal Extention As Boolean = False) As Integer
        Dim m_cultureInfo As System.Globalization.CultureInfo = _
            System.Threading.Thread.CurrentThread.CurrentUICulture

        Dim fileNameExt, ziptempExt As String
        Dim index As Integer = -1
        Dim retVal As Integer
        Dim ZiptempName As String = ""
        Dim strFileName As String = ""

        strFileName = Path.GetFileName(fileName)
        fileNameExt = Path.GetExtension(fileName)

        If IsNothing(zipEntries) Then
            retVal = -1
            Return retVal
        End If

        ''Same file
        For Each zipEntry_in As ZipEntry In zipEntries
            index = index + 1
            ' With Extention True it returns the first entry with the same extension, whatever its
            ' name. Names are compared case-insensitively under the current UI culture.
            If Not Extention Then
                ZiptempName = Path.GetFileName(zipEntry_in.Name)
                If Not ZiptempName.ToLower(m_cultureInfo).Equals(strFileName.ToLower(m_cultureInfo)) Then
                    Continue For
                End If

                retVal = index
                Return retVal
            Else
                ''Same kind of file
                ziptempExt = Path.GetExtension(zipEntry_in.Name)
                If ziptempExt.ToLower(m_cultureInfo).Equals(fileNameExt.ToLower(m_cultureInfo)) Then
                    retVal = index
                    Return retVal
                End If
            End If
        Next

        retVal = -1
        Return retVal
    End Function

    ''' <summary>
    ''' Add a file to zip file.
    ''' </summary>
    ''' <param name="fileName">file name is used as reference for adding to zip</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal fileName As String)
        Dim m_cultureInfo As System.Globalization.CultureInfo = _
            System.Threading.Thread.CurrentThread.CurrentUICulture
        ' Only the exact path string, ignoring case, is refused; another spelling of the same file
        ' is not caught.
        If fileName.ToLower(m_cultureInfo).Equals(zipName.ToLower(m_cultureInfo)) Then
            ZipConstants.ShowError("Cannot add the current xip file")
            Return
        End If
        Dim nze As ZipEntry = New ZipEntry(fileName)

        thisWriter.Add(nze)
        zipEntries.Add(nze)
        ' The count passed must already include the new entry, so the list is added to first.
        thisWriter.CloseHeaders(zipEntries.Count)
    End Sub

    ''' <summary>
    ''' Remove method delete reference in zip index file.
    ''' </summary>
    ''' <param name="index">index file need to be deleted</param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal index As Integer)

        Dim i As Integer
        ' Entries are laid out from byte 3, each taking 30 plus its name length plus its
        ' compressed size. With names of 8 and 10 and sizes of 100 and 200, entry 2 starts at 3 +
        ' 138 + 240 = 381.
        Dim offset As Long = 3
        For i = 0 To index - 1
            offset += 30 + zipEntries(i).NameLength + zipEntries(i).CompressedSize
        Next

        ' The writer removes first, while the list still holds the entry and the offsets still
        ' match the file. An invalid index throws from the list, since there is no range check
        ' here.
        thisWriter.Remove(offset, zipEntries(index))
        zipEntries.RemoveAt(index)

    End Sub

    ''' <summary>
    ''' Extract one file to disk
    ''' </summary>
    ''' <param name="index">index of file in zip directory file list</param>
    ''' <param name="path">path in disk. If it is empty: extract file to current path</param>
    ''' <param name="strGetFileName">This method can be Replaced by Get FileName method</param>
    ''' <remarks></remarks>
    Public Sub Extract(ByVal index As Integer, ByVal path As String, Optional ByRef strGetFileName As String = "")

        If index < 0 OrElse index >= zipEntries.Count Then
            ZipConstants.ShowError("Argument out of rangeexception")
            Return
        End If

        ' GetOffset takes a 1-based position, hence index + 1.
        Dim offset As Long = GetOffset(index + 1)

        thisReader.Extract(zipEntries(index), offset, path)
        strGetFileName = IO.Path.GetFileName(zipEntries(index).Name)

    End Sub

    ''' <summary>
    ''' Extract one file to disk
    ''' </summary>
    ''' <param name="index">index of file in zip directory file list</param>
    ''' <param name="path">path in disk. If it is empty: extract file to current path</param>
    ''' <returns>Full path and filename of extracted file is extracted to disk</returns>
    ''' <remarks></remarks>
    Public Function GetExtractFilename(ByVal index As Integer, ByVal path As String) As String
        
        If index < 0 OrElse index >= zipEntries.Count Then
            ZipConstants.ShowError("Argument out of rangeexception")
            Return ""
        End If

        Dim offset As Long = GetOffset(index + 1)

        thisReader.Extract(zipEntries(index), offset, path)

        ' With an empty path the returned name is the bare file name, e.g. "set.tbl".
        If String.IsNullOrEmpty(path) Then
            Return IO.Path.GetFileName(zipEntries(index).Name)
        End If
        Return path & IO.Path.DirectorySeparatorChar & IO.Path.GetFileName(zipEntries(index).Name)

    End Function

    ''' <summary>
    ''' Get file count in zip
    ''' </summary>
    ''' <value>return the number of file in zip</value>
    ''' <returns>Interger number</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FileCount() As Integer
        Get
            Return zipEntries.Count
        End Get
    End Property

    ''' <summary>
    ''' Close zip files
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        If (baseStream IsNot Nothing) Then
            baseStream.Close()
        End If

    End Sub

    ''' <summary>
    ''' General a relative position in file having offset [index]
    ''' </summary>
    ''' <param name="index">index in the zipEntries</param>
    ''' <returns>File positon in the disk (start from 1 to file end)</returns>
    ''' <remarks></remarks>
    Private Function GetOffset(ByVal index As Integer) As Long
        ' A position past the end returns -1; positions 0 and 1 both give the first entry's start,
        ' 3.
        If index > zipEntries.Count Then
            Return -1
        End If
        Dim offset As Integer
        Dim nOffset As Integer = 3
        For offset = 0 To index - 2
            Dim ze As ZipEntry = zipEntries(offset)
            nOffset += (30 + ze.NameLength + ze.CompressedSize)
        Next

        Return nOffset
    End Function
#End Region

End Class
