Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>
''' A user file opened in the shown main window, as File > Open does it: its values reach the work
''' data and the parameter DLL, Open closes the file already open, Save while an editor cell is being
''' edited, and an upload reaches the open editor.
''' </summary>
Public Class OpenedFileTests

    ''' <summary>
    ''' Private instance members of MDIParent and Communication are read and called by reflection
    ''' throughout with these flags.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A saved UP55A file whose PNO_P_L1_P0 is not the table's initial value (50).</summary>
    Private Shared Function SavedFile(ByVal value As String) As String
        ' A separate folder per call keeps each saved file apart, since every one is named
        ' f.UP50A.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "OpenedFileTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim data As New L5AData()
        data.SystemData.SYSCODE_STD.SYS_MODEL = 6
        data.SystemData.PARA_VER = "R1.01.01"
        Dim info As New IL5A_PAR.ParameterInfomation()
        info.paraKeyName = "PNO_P_L1_P0"
        info.ParaData = value
        data.ParameterData.paramInfo = New IL5A_PAR.ParameterInfomation() {info}
        Dim p As String = Path.Combine(folder, "f.UP50A")
        ' Save has to succeed here, so a failure shows up at its cause rather than later inside
        ' DataOpen.
        Assert.True(data.Save(p))
        Return p
    End Function

    Private Shared Function ShownParent() As MDIParent
        Dim f As New MDIParent()
        ' With the start guide turned off, Show opens no modal dialog that would block the test.
        f.L5AProperty.VisibleGuide = False
        f.Show()
        ' DoEvents lets the Load and Shown handlers run before the test goes on.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Close(ByVal f As MDIParent)
        ' Load started a Communication whose timer outlives the form; it would tick into other tests.
        Dim comm As Object = GetType(MDIParent).GetField("_Comm", Flags).GetValue(f)
        ' Stopping the Communication's timer before Dispose keeps it from ticking into later
        ' tests.
        DirectCast(GetType(Communication).GetField("_BufTimer", Flags).GetValue(comm), Timer).Stop()
        f.Dispose()
    End Sub

    Private Shared Function Invoke(ByVal f As MDIParent, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Looks the method up by name alone and passes the arguments positionally, so the name
        ' must match a single non-public instance method.
        Return GetType(MDIParent).GetMethod(name, Flags).Invoke(f, args)
    End Function

    Private Shared Function DataOpen(ByVal f As MDIParent, ByVal file As String) As Boolean
        ' The nested CompareType enum is non-public, so the value -1 is built with Enum.ToObject;
        ' the result tells whether the open succeeded.
        Return CBool(Invoke(f, "DataOpen", file, [Enum].ToObject(GetType(MDIParent).GetNestedType("CompareType", BindingFlags.NonPublic), -1)))
    End Function

    Private Shared Function WorkData(ByVal f As MDIParent) As L5AData
        Return DirectCast(GetType(MDIParent).GetField("_L5AWorkData", Flags).GetValue(f), L5AData)
    End Function

    Private Shared Function WorkValue(ByVal f As MDIParent) As String
        ' ParaData is trimmed so padding in the stored value does not affect the comparison.
        Return WorkData(f).ParameterData.paramInfo.First(Function(x) x.paraKeyName = "PNO_P_L1_P0").ParaData.Trim()
    End Function

    ''' <summary>The parameter editor the program opened (the stand-in's list of key and value).</summary>
    Private Shared Function EditorGrid(ByVal f As MDIParent) As DataGridView
        ' ShowParameterForm is called like an event handler, with the form as sender; DoEvents
        ' lets the editor load before the MDI children are searched.
        Invoke(f, "ShowParameterForm", f, EventArgs.Empty)
        Application.DoEvents()
        ' Single fails if there is no ValueListForm child or more than one, so this also checks
        ' that only one editor is open.
        Dim editor As Form = f.MdiChildren.Single(Function(c) c.GetType().Name = "ValueListForm")
        Return editor.Controls.OfType(Of DataGridView)().Single()
    End Function

    Private Shared Function GridValue(ByVal grid As DataGridView) As String
        ' Column 0 holds the key and column 1 the value; First throws if the key has no row.
        Return CStr(grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = "PNO_P_L1_P0").Cells(1).Value).Trim()
    End Function

    <Fact>
    Public Sub FirstOpenKeepsTheFileValues()
        Dim f As MDIParent = ShownParent()
        Try
            Assert.True(DataOpen(f, SavedFile("77")))
            Assert.Equal("77", WorkValue(f))
            Dim pno As Integer, data As String = Nothing
            ' The parameter number from the name is what PAR_GetParameter needs, so the value is
            ' checked in the parameter DLL as well as in the work data.
            Assert.True(f.PAR_GetParameterNoByName("PNO_P_L1_P0", pno))
            Assert.True(f.PAR_GetParameter(pno, data))
            Assert.Equal("77", data.Trim())
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub OpenClosesTheWindowsOfTheOpenFile()
        Dim f As MDIParent = ShownParent()
        Try
            Assert.True(DataOpen(f, SavedFile("77")))
            Dim grid As DataGridView = EditorGrid(f)
            ' Opening a second file while the editor is open must dispose the first file's editor
            ' grid and load the new value, 66.
            Assert.True(DataOpen(f, SavedFile("66")))
            Assert.True(grid.IsDisposed)
            Assert.Equal("66", WorkValue(f))
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub SaveWhileAnEditorCellIsEditedSavesTheFile()
        Dim f As MDIParent = ShownParent()
        Try
            Dim file As String = SavedFile("77")
            Assert.True(DataOpen(f, file))
            Dim grid As DataGridView = EditorGrid(f)
            grid.Focus()
            grid.CurrentCell = grid.Rows(0).Cells(1)
            ' Focus and CurrentCell must be set first, or BeginEdit cannot put the cell into edit
            ' mode; DoEvents then lets the editing control appear.
            Assert.True(grid.BeginEdit(True))
            Application.DoEvents()
            Assert.True(CBool(Invoke(f, "DataSave", False, False, False)))
            ' A fresh L5AData loading the file shows that the save while editing left a readable
            ' file.
            Assert.True(New L5AData().Load(file, Nothing))
        Finally
            Close(f)
        End Try
    End Sub

    <Fact>
    Public Sub UploadedParametersReachTheOpenEditor()
        Dim f As MDIParent = ShownParent()
        Try
            Assert.True(DataOpen(f, SavedFile("55")))
            Dim grid As DataGridView = EditorGrid(f)
            Assert.Equal("55", GridValue(grid))

            ' What the communication dialog leaves after Upload parameters: the device's 77.
            Dim uploaded As L5AData = CType(WorkData(f).Clone(), L5AData)
            uploaded.ParameterData.paramInfo.First(Function(x) x.paraKeyName = "PNO_P_L1_P0").ParaData = "77"
            GetType(MDIParent).GetField("_L5ATempData", Flags).SetValue(f, uploaded)
            ' The OK handler for Upload_Parameter has to carry _L5ATempData into the editor that
            ' is already open, so the same grid now shows 77.
            Invoke(f, "showCommunicationDialog_OKSub", CommunicationDialog.CommunicationDialogType.Upload_Parameter)
            Assert.Equal("77", GridValue(grid))
        Finally
            Close(f)
        End Try
    End Sub

End Class
