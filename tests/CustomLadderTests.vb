Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>
''' Custom ladder import, export and edit: the File and Tools menu handlers of MDIParent and the
''' LAD members they call. The LAD stand-in keeps its commands in addins/CustomLadder.
''' </summary>
Public Class CustomLadderTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder with a fresh GUID in its name, so runs never
    ''' share source or export files.
    ''' </summary>
    Private ReadOnly _work As String = Path.Combine(Path.GetTempPath(), "CustomLadderTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The LAD plug-in is found through PluginInfo by its interface and created once per test
    ''' instance; commands imported through it are kept in its own custom ladder list, not in _work.
    ''' </summary>
    Private ReadOnly _lad As IL5A_LAD = DirectCast(PluginInfo.FindPlugin(GetType(IL5A_LAD)).CreateInstance(), IL5A_LAD)

    Public Sub New()
        Directory.CreateDirectory(_work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Imported commands live outside _work, so cleanup walks the plug-in's list and deletes
        ' only files whose names start with "T5", the prefix of every command these tests create.
        For Each command As String In _lad.GetListpathCustomLadderFiles(True)
            If Path.GetFileName(command).StartsWith("T5") Then File.Delete(command)
        Next
        Directory.Delete(_work, True)
    End Sub

    ''' <summary>
    ''' Writes the text into _work under fileName and returns the full path, ready to hand to an
    ''' import.
    ''' </summary>
    Private Function Command(ByVal fileName As String, ByVal text As String) As String
        Dim filePath As String = Path.Combine(_work, fileName)
        File.WriteAllText(filePath, text)
        Return filePath
    End Function

    Private Function Listed(ByVal fileName As String) As String
        ' Returns the listed full path of the custom ladder file with exactly this name, or
        ' Nothing when the import did not take it.
        Return _lad.GetListpathCustomLadderFiles(True).FirstOrDefault(Function(x) Path.GetFileName(x) = fileName)
    End Function

    ''' <summary>Clicks the menu item of a new MDIParent whose custom ladder export folder is exportFolder.</summary>
    Private Shared Sub Click(ByVal itemName As String, ByVal exportFolder As String)
        Dim f As New MDIParent()
        Try
            f.L5AProperty.FolderInfo.CustomLadderExportPath = exportFolder
            ' The menu item is a non-public property of MDIParent reached by reflection;
            ' PerformClick runs its Click handler at once, so the job ends before the form is
            ' disposed.
            DirectCast(GetType(MDIParent).GetProperty(itemName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ImportedFileIsExportedByExportAll()
        Assert.True(_lad.ImportCustomLadderFile(Command("T5A.txt", "Name=A" & vbLf & "StepNum=12" & vbLf)))
        Dim export As String = Path.Combine(_work, "out")
        Click("ToolStripMenuItemExportCustomLadderAll", export)
        ' The exported file takes the .clc extension, and an empty Password line appears between
        ' Name and StepNum although the imported text had none.
        Assert.Equal(New String() {"Name=A", "Password=", "StepNum=12"}, File.ReadAllLines(Path.Combine(export, "T5A.clc")))
    End Sub

    <Fact>
    Public Sub FolderImportTakesOnlyCustomLadderFiles()
        Command("T5B.clc", "Name=B" & vbLf & "StepNum=3" & vbLf)
        ' "StepNum=x" is not a number, so this .clc file must be refused, while T5D is refused for
        ' not being a .clc file at all.
        Command("T5C.clc", "Name=C" & vbLf & "StepNum=x" & vbLf)
        Command("T5D.txt", "hello")
        ' The folder dialog opens on the export folder.
        Dialogs.Answer(Sub() Click("ToolStripMenuItemImportCustomLadderDirectory", _work), "")
        Assert.NotNull(Listed("T5B.clc"))
        Assert.Null(Listed("T5C.clc"))
        Assert.Null(Listed("T5D.clc"))
    End Sub

    <Fact>
    Public Sub ExportCommandWritesThatCommandOnly()
        _lad.ImportCustomLadderFile(Command("T5E.clc", "Name=E" & vbLf & "Password=pw" & vbLf & "StepNum=5" & vbLf))
        _lad.ImportCustomLadderFile(Command("T5G.clc", "Name=G" & vbLf & "StepNum=6" & vbLf))
        Dim export As String = Path.Combine(_work, "one")
        ' The single answer is T5E's listed path, so of the two imported commands only that one is
        ' written to the export folder.
        Dialogs.Answer(Sub() Click("ToolStripMenuItemExportCustomLadderCommand", export), Listed("T5E.clc"))
        Assert.Equal(New String() {"T5E.clc"}, Directory.GetFiles(export).Select(Function(x) Path.GetFileName(x)).ToArray())
    End Sub

    <Fact>
    Public Sub EditedNewCommandKeepsItsPassword()
        ' The new command's file name, then its password (both boxes).
        Dim filePath As String = Path.Combine(_work, "T5F.clc")
        ' Two answers: the first dialog gets the new file's path; the second gets "pw1" in each of
        ' its text boxes before OK is clicked.
        Dialogs.Answer(Sub() Click("ToolStripMenuItemEditCustomLadderCommand", _work), filePath, "pw1")
        Assert.Equal("pw1", _lad.GetCustomLadderPassword(filePath))
    End Sub

End Class
