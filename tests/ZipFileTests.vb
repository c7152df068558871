''' <summary>
''' Tests that the ZipFile class can store, list, remove and extract files across repeated opening
''' and closing of one archive. Each test makes its own temp folder, writes source files into it and
''' builds the archive through AddFiles. It then reopens the archive to check FileCount, the index
''' from CheckFileExists, Remove and extraction. Nested Try/Finally blocks close the archive before
''' the outer block deletes the whole folder.
''' </summary>
Public Class ZipFileTests

    ''' <summary>A fresh folder in the temp folder holding the archive and its source files.</summary>
    Private Shared Function NewFolder() As String
        ' The "N" format gives the GUID as bare hex digits, so each test gets a separate folder
        ' and tests don't share files.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ZipFileTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Adds each file as L5AData.Save does: the archive is reopened for every file.</summary>
    Private Shared Sub AddFiles(ByVal zipPath As String, ByVal ParamArray files As String())
        For Each f As String In files
            Dim zip As ZipFile
            ' Only the first file creates the archive with CreateNew; every later file opens the
            ' archive written by the previous pass.
            If File.Exists(zipPath) Then
                zip = New ZipFile(zipPath)
            Else
                zip = New ZipFile(zipPath, FileMode.CreateNew)
            End If
            Dim no As Integer = zip.CheckFileExists(f, False)
            ' An index of -1 means no entry of that name, so a file added twice replaces its old
            ' entry instead of being stored twice.
            If no > -1 Then
                zip.Remove(no)
            End If
            zip.Add(f)
            ' Closing on every pass makes the next pass reopen what was just written, which is the
            ' path these tests exercise.
            zip.Close()
        Next
    End Sub

    Private Shared Function WriteFile(ByVal folder As String, ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(folder, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    <Fact>
    Public Sub AddedFilesAreListedAfterReopening()
        Dim folder As String = NewFolder()
        Try
            Dim zipPath As String = Path.Combine(folder, "set.zip")
            ' Entries are indexed in the order added, so a.xml is 0 and b.xml is 1.
            AddFiles(zipPath, WriteFile(folder, "a.xml", "<a/>"), WriteFile(folder, "b.xml", New String("b"c, 5000)))

            Dim zip As New ZipFile(zipPath)
            Try
                Assert.Equal(2, zip.FileCount)
                ' The lookup is expected to match on file name alone, ignoring the folder part and
                ' letter case.
                Assert.Equal(0, zip.CheckFileExists(Path.Combine("elsewhere", "A.XML")))
                Assert.Equal(1, zip.CheckFileExists("b.xml"))
                Assert.Equal(-1, zip.CheckFileExists("c.xml"))
            Finally
                zip.Close()
            End Try
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub RemovedEntryIsGoneAndTheNextOneStillExtracts()
        Dim folder As String = NewFolder()
        Try
            Dim zipPath As String = Path.Combine(folder, "set.zip")
            AddFiles(zipPath, WriteFile(folder, "a.xml", "aaa"), WriteFile(folder, "b.xml", New String("b"c, 3000)), WriteFile(folder, "c.xml", "ccc"))

            Dim zip As New ZipFile(zipPath)
            ' Removing index 1 drops b.xml, so c.xml should shift from index 2 to 1 after
            ' reopening.
            zip.Remove(1)
            zip.Close()

            Dim outFolder As String = Directory.CreateDirectory(Path.Combine(folder, "out")).FullName
            zip = New ZipFile(zipPath)
            Try
                Assert.Equal(2, zip.FileCount)
                Assert.Equal(-1, zip.CheckFileExists("b.xml"))
                Dim no As Integer = zip.CheckFileExists("c.xml")
                Assert.Equal(1, no)
                ' Extracting the entry after the removed one checks that its stored data is still
                ' read correctly.
                zip.Extract(no, outFolder)
                Assert.Equal("ccc", File.ReadAllText(Path.Combine(outFolder, "c.xml")))
            Finally
                zip.Close()
            End Try
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExtractWritesTheFileIntoTheFolderAndReturnsItsPath()
        Dim folder As String = NewFolder()
        Try
            Dim zipPath As String = Path.Combine(folder, "set.zip")
            ' The 200 lines joined with CRLF make multi-line content whose exact text must survive
            ' the round trip.
            Dim text As String = String.Join(vbCrLf, Enumerable.Repeat("<item>value</item>", 200))
            AddFiles(zipPath, WriteFile(folder, "a.xml", text))

            Dim outFolder As String = Directory.CreateDirectory(Path.Combine(folder, "out")).FullName
            Dim zip As New ZipFile(zipPath)
            Try
                ' GetExtractFilename is expected both to write the file and to return its full
                ' path inside outFolder.
                Dim extracted As String = zip.GetExtractFilename(0, outFolder)
                Assert.Equal(Path.Combine(outFolder, "a.xml"), extracted)
                Assert.Equal(text, File.ReadAllText(extracted))
            Finally
                zip.Close()
            End Try
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
