Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>
''' The start path (plug-ins from addins, the settings file), the level pushed to the editors, the
''' LLP-backed rules of the host (ZeroCorrespondence, SetCommunicationAddress), the file window
''' of a pattern model and the debug mode password.
''' </summary>
Public Class StartTests

    Private Shared Function Field(Of T)(ByVal f As MDIParent, ByVal name As String) As T
        ' Reads a private instance field of MDIParent; DirectCast throws if the field's value is
        ' not a T.
        Return DirectCast(GetType(MDIParent).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    <Fact>
    Public Sub StartCreatesTheFivePlugInsFromAddins()
        ' Neither Show nor Load runs here, so the five plug-ins have to exist as soon as the form
        ' is constructed.
        Dim f As New MDIParent()
        Try
            Dim addins As String = Path.Combine(Path.GetDirectoryName(GetType(MDIParent).Assembly.Location), "addins")
            For Each name As String In New String() {"pluginLAD", "pluginLLP", "pluginMNT", "pluginPAR", "pluginSTP"}
                Dim plugin As Object = Field(Of Object)(f, name)
                Assert.NotNull(plugin)
                ' Each plug-in's assembly has to have been loaded from the addins folder beside
                ' the MDIParent assembly.
                Assert.Equal(addins, Path.GetDirectoryName(plugin.GetType().Assembly.Location))
            Next
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsAndFoldersSurviveSaveAndLoad()
        ' The GUID in the name keeps this settings file apart from any other run.
        Dim file As String = Path.Combine(Path.GetTempPath(), "LL50A_StartTests_" & Guid.NewGuid().ToString("N") & ".xml")
        ' Setting _xmlFilePath by reflection makes Save and Load use the temp file rather than the
        ' program's real settings file.
        Dim pathField As FieldInfo = GetType(L5AProperty).GetField("_xmlFilePath", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim userFolder As String = Path.Combine(Path.GetTempPath(), "LL50A_StartTests_uf")
        Try
            Dim saved As New L5AProperty()
            pathField.SetValue(saved, file)
            saved.FolderInfo.UserFileFolder = userFolder
            saved.Language = 1041
            saved.LEVL_PARAMETER = 2
            saved.Save()

            Dim loaded As New L5AProperty()
            pathField.SetValue(loaded, file)
            loaded.Load()
            Assert.Equal(userFolder, loaded.FolderInfo.UserFileFolder)
            ' PatternFolder is never set, so this checks that its default value also survives the
            ' round trip.
            Assert.Equal(saved.FolderInfo.PatternFolder, loaded.FolderInfo.PatternFolder)
            Assert.Equal(1041, loaded.Language)
            Assert.Equal(2, loaded.LEVL_PARAMETER)
            ' Left out of the file, the series list is rebuilt.
            Assert.NotEmpty(loaded.DLLSeries.DLLNameSeries)
        Finally
            IO.File.Delete(file)
            ' Delete without recursion, and only when the folder exists, so an empty user folder
            ' is all it removes.
            If Directory.Exists(userFolder) Then Directory.Delete(userFolder)
        End Try
    End Sub

    <Fact>
    Public Sub ChangingTheLevelReachesTheEditors()
        Dim f As New MDIParent()
        Try
            ' The Standard item stands for level 2, which must reach the settings and both the PAR
            ' and STP plug-ins.
            DirectCast(GetType(MDIParent).GetProperty("LevelStandardToolStripMenuItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing), ToolStripMenuItem).PerformClick()
            Assert.Equal(2, f.L5AProperty.LEVL_PARAMETER)
            Assert.Equal(2, Field(Of IL5A_PAR)(f, "pluginPAR").LEVL_PARA)
            Assert.Equal(2, Field(Of IL5A_STP)(f, "pluginSTP").LEVL_PARA)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DebugModeOpensOnlyWithThePasswordFromTheSettings()
        Dim f As New MDIParent()
        Try
            Dim debugMenu As ToolStripMenuItem = DirectCast(GetType(MDIParent).GetProperty("DebugMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing), ToolStripMenuItem)
            Dim rightClickAfterKeys As Action =
                Sub()
                    ' Putting the key-press time a minute ahead makes it look as if Alt+Ctrl+Shift
                    ' has just been pressed; then a right mouse-down on the menu strip opens the
                    ' password dialog.
                    GetType(MDIParent).GetField("_debugKeyPressAltCtrlShiftEnabledTime", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, Now.AddMinutes(1))
                    GetType(MDIParent).GetMethod("MenuStrip_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                End Sub
            ' The menu starts hidden, so Available afterwards shows whether the typed password
            ' opened it.
            debugMenu.Visible = False
            ' With no password in the settings, none opens the menu.
            Dialogs.Answer(rightClickAfterKeys, "Y")
            Assert.False(debugMenu.Available)
            ' The setting holds the MD5 hash of "dbg1", not the text itself; typing "dbg1" in the
            ' dialog must then show the menu.
            f.L5AProperty.DebugPassword = IL5A_Host.MD5.getMd5Hash("dbg1")
            Dialogs.Answer(rightClickAfterKeys, "dbg1")
            Assert.True(debugMenu.Available)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ZeroLosesItsSignExceptInText()
        Dim f As New MDIParent()
        Try
            ' number is a numeric parameter's number and text a text parameter's, both looked up
            ' by key name.
            Dim number As Integer, text As Integer, data As String = Nothing
            Assert.True(f.PAR_GetParameterNoByName("PNO_P_L1_P0", number))
            Assert.True(f.PAR_GetParameterNoByName("PNO_SYS_TOKU", text))

            f.PAR_SetParameter(number, "-0.0")
            Assert.True(f.PAR_GetParameter(number, data))
            ' "-0.0" comes back as " 0.0": the minus is replaced by a space, so the width stays
            ' four characters.
            Assert.Equal(" 0.0", data)
            f.PAR_SetParameter(number, "-1.5")
            Assert.True(f.PAR_GetParameter(number, data))
            ' A non-zero value keeps its minus sign.
            Assert.Equal("-1.5", data)
            ' Type 8 (text) passes untouched.
            f.PAR_SetParameter(text, "-0")
            Assert.True(f.PAR_GetParameter(text, data))
            ' The text parameter keeps "-0" exactly, with no sign change.
            Assert.Equal("-0", data)
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one communication step for the function code whose address list has one entry per
    ''' key, each with Data "AB"; with no keys, list(-1) gives an empty array.
    ''' </summary>
    Private Shared Function Script(ByVal code As IL5A_Host.CommFuncCode, ByVal ParamArray keys() As String) As IL5A_Host.CommExecType
        Dim mode As New IL5A_Host.CommType()
        mode.CommFuncCode = code
        Dim list(keys.Length - 1) As IL5A_Host.CommList
        For i As Integer = 0 To keys.Length - 1
            list(i).KeyName = keys(i)
            list(i).Data = "AB"
        Next
        mode.AdrList = list
        Dim s As New IL5A_Host.CommExecType()
        s._CommMode = New IL5A_Host.CommType() {mode}
        Return s
    End Function

    <Fact>
    Public Sub CommunicationAddressExpandsAKeyIntoItsRegisters()
        Dim f As New MDIParent()
        Try
            Dim host As IL5A_Host = f
            ' Load would create it.
            GetType(MDIParent).GetField("_CommUtil", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, New CommUtil(f))
            ' PNO_SYS_TOKU is two registers of text, PNO_CTLMD one number.
            Dim read As IL5A_Host.CommExecType = Script(IL5A_Host.CommFuncCode.uCMN_DREAD32, "PNO_SYS_TOKU", "PNO_CTLMD")
            ' SetCommunicationAddress rewrites the address list in place, so the result is read
            ' back from read itself.
            host.SetCommunicationAddress(read, False, "R1.01.01", IL5A_Host.DLLType.UP50A)
            Dim list() As IL5A_Host.CommList = read._CommMode(0).AdrList
            Assert.Equal(New String() {"PNO_SYS_TOKU", "PNO_SYS_TOKU", "PNO_CTLMD"}, list.Select(Function(a) a.KeyName).ToArray())
            ' PNO_SYS_TOKU's two entries use consecutive registers, while PNO_CTLMD's register is
            ' not the next one after them.
            Assert.Equal(list(0).DRegNum + 1, list(1).DRegNum)
            Assert.NotEqual(list(1).DRegNum + 1, list(2).DRegNum)

            ' Written, a text spreads over its registers two characters each, the first in the high byte.
            Dim write As IL5A_Host.CommExecType = Script(IL5A_Host.CommFuncCode.uCMN_DWRITE32, "PNO_SYS_TOKU")
            host.SetCommunicationAddress(write, False, "R1.01.01", IL5A_Host.DLLType.UP50A)
            ' "AB" fills only the first of PNO_SYS_TOKU's two registers as &H4142, written out in
            ' decimal; the second register gets "0".
            Assert.Equal(New String() {(&H4142).ToString(), "0"}, write._CommMode(0).AdrList.Select(Function(a) a.Data).ToArray())
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FileWindowShowsPatternsForAPatternModel()
        ' System data and parameters, plus the patterns of an UP model (SYS_MODEL 6), not of an UT50A (0).
        Dim folders As Func(Of Integer, Integer) =
            Function(model)
                Using w As New SubformFile()
                    w.L5AStatus = New IL5A_Host.L5AStatus()
                    ' Only the status and the DLL series matter here; the series is looked up from
                    ' the model number.
                    w.DLLType = IL5A_Host.ModelDLLReference.GetSeriesByModel(model, 0)
                    w.RefleshWindow()
                    ' Counts the folders under the first root node of the window's only TreeView.
                    Return w.Controls.OfType(Of TreeView)().Single().Nodes(0).Nodes.Count
                End Using
            End Function
        ' Model 6 shows a pattern folder as well, so 3 folders; model 0 shows only system data and
        ' parameters, 2.
        Assert.Equal(3, folders(6))
        Assert.Equal(2, folders(0))
    End Sub

End Class
