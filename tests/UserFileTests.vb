Imports System.Reflection
Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>The user file as File > Save As / Open / File password use it (L5AData, FileRead).</summary>
Public Class UserFileTests

    Private Shared Function NewPath(ByVal ext As String) As String
        ' A new GUID folder per call, so the files, all named f plus the extension, never clash.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "UserFileTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, "f" & ext)
    End Function

    ''' <summary>A UP55A file (SYS_MODEL 6, so its step part is read back too) with one parameter.</summary>
    Private Shared Function NewData() As L5AData
        Dim data As New L5AData()
        ' With model 6 the file holds a step part as well, which Load reads back.
        data.SystemData.SYSCODE_STD.SYS_MODEL = 6
        data.SystemData.PARA_VER = "R1.01.01"
        data.L5A_FileInfo.UserName = "ACME"
        data.L5A_FileInfo.Memo = "memo1"
        Dim info As New IL5A_PAR.ParameterInfomation()
        info.paraKeyName = "PNO_P_L1_P0"
        info.ParaData = "77"
        ' The parameter list holds only PNO_P_L1_P0 = "77", which Load must return unchanged as
        ' the first entry.
        data.ParameterData.paramInfo = New IL5A_PAR.ParameterInfomation() {info}
        Return data
    End Function

    <Fact>
    Public Sub SaveThenOpenGivesTheSameParts()
        Dim p As String = NewPath(".UP50A")
        Assert.True(NewData().Save(p))

        Dim loaded As New L5AData()
        Assert.True(loaded.Load(p, Nothing))
        ' GetModel gives the model number read back from the system data part.
        Assert.Equal(6, loaded.SystemData.GetModel())
        Assert.Equal("R1.01.01", loaded.SystemData.PARA_VER)
        Assert.Equal("ACME", loaded.L5A_FileInfo.UserName)
        Assert.Equal("memo1", loaded.L5A_FileInfo.Memo)
        Assert.Equal("77", loaded.ParameterData.paramInfo(0).ParaData)
    End Sub

    <Fact>
    Public Sub SavingAgainReplacesThePartsInPlace()
        ' File > Save over an existing file: each part is replaced, not added a second time.
        Dim p As String = NewPath(".UP50A")
        Dim data As L5AData = NewData()
        Assert.True(data.Save(p))
        data.L5A_FileInfo.UserName = "Bob"
        ' The second Save writes over the same path with only UserName changed.
        Assert.True(data.Save(p))

        Dim zip As New ZipFile(p)
        ' After two saves the step part has to be at index 4 of the archive, so saving again did
        ' not add more parts.
        Dim last As Integer = zip.CheckFileExists(data.StepData.GetFileName, False)
        ' The archive is closed before Load has to open the same file again.
        zip.Close()
        Assert.Equal(4, last)
        Dim loaded As New L5AData()
        Assert.True(loaded.Load(p, Nothing))
        Assert.Equal("Bob", loaded.L5A_FileInfo.UserName)
    End Sub

    <Fact>
    Public Sub OpenRefusesAnArchiveWithoutTheParts()
        Dim p As String = NewPath(".UP50A")
        Dim other As String = Path.Combine(Path.GetDirectoryName(p), "other.txt")
        File.WriteAllText(other, "x")
        ' CreateNew makes a new archive holding only other.txt, none of the parts a user file
        ' needs.
        Dim zip As New ZipFile(p, FileMode.CreateNew)
        zip.Add(other)
        zip.Close()

        ' Load reports the missing parts by returning False rather than by throwing.
        Assert.False(New L5AData().Load(p, Nothing))
    End Sub

    <Fact>
    Public Sub PasswordSetIsAskedForAndAWrongOneRefused()
        ' File > password stores it in the file; Open (FileRead) asks for it: the same one opens the
        ' file, a wrong one gets a message and the dialog stays until it is cancelled.
        Dim p As String = NewPath(".UP50A")
        Dim data As L5AData = NewData()
        ' The password is kept in the system data part, so Save writes it into the file.
        data.SystemData.Password = "abc1"
        Assert.True(data.Save(p))

        Dim f As New MDIParent()
        Try
            ' Load would create the status.
            GetType(MDIParent).GetField("_l5aStatus", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, New IL5A_Host.L5AStatus())
            Dim fileRead As MethodInfo = GetType(MDIParent).GetMethod("FileRead", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim opened As Boolean
            ' FileRead is invoked by reflection; its password dialog gets "abc1", which matches,
            ' so the file opens.
            Dialogs.Answer(Sub() opened = CBool(fileRead.Invoke(f, New Object() {p})), "abc1")
            Assert.True(opened)
            ' "ABC1" differs only in case and is refused; the next dialog gets "", and any dialog
            ' after that is closed, so FileRead returns False.
            Dialogs.Answer(Sub() opened = CBool(fileRead.Invoke(f, New Object() {p})), "ABC1", "")
            Assert.False(opened)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CompareFilesListsTheChangedParameter()
        ' File > Compare files: the open data (55) against the chosen file (77) gives one row.
        Dim f As New MDIParent()
        Try
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            Dim work As L5AData = NewData()
            work.ParameterData.paramInfo(0).ParaData = "55"
            ' The open data holds 55 and the chosen file's data 77, so exactly one parameter
            ' differs.
            GetType(MDIParent).GetField("_L5AWorkData", flags).SetValue(f, work)
            GetType(MDIParent).GetField("_L5ATempData", flags).SetValue(f, NewData())
            ' CompareType 0 is built with Enum.ToObject because the nested enum is non-public.
            Dim parameterCompare As Object = [Enum].ToObject(GetType(MDIParent).GetNestedType("CompareType", BindingFlags.NonPublic), 0)
            Dim args() As Object = {New IL5A_Host.ErrorList(), IL5A_Host.ErrListDataType.DataCompare, parameterCompare}
            ' The method returns False when it finds differences.
            Assert.False(CBool(GetType(MDIParent).GetMethod("dataCompare_Parameter", flags).Invoke(f, args)))
            ' The list is read from args(0) after Invoke, since a ByRef argument's new value is
            ' copied back into the reflection argument array.
            Dim errList As IL5A_Host.ErrorList = DirectCast(args(0), IL5A_Host.ErrorList)
            Assert.Single(errList.Items)
            ' The row holds the number "1", the key, Nothing, the open value 55, then the file
            ' value 77.
            Assert.Equal(New String() {"1", "PNO_P_L1_P0", Nothing, "55", "77"}, errList.Items(0).SubItems)
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>Pattern 1 (one segment) of the given SYS_MODEL.</summary>
    Private Shared Function NewStep(ByVal model As String) As IL5A_STP.L5A_DataStep
        Dim stepData As New IL5A_STP.L5A_DataStep()
        Dim ptn As IL5A_STP.PatternData = stepData.PatternDatas(0)
        ptn.PTN_PNAME = "Ramp"
        ' The model is set in the pattern's base parameters; LoadPattern below refuses a model
        ' without program patterns.
        ptn.BaseParameter.Parameter("PNO_SYS_MODEL").ParaData = model
        Dim seg As New IL5A_STP.DataSEG()
        Dim info As New IL5A_PAR.ParameterInfomation()
        info.paraKeyName = "PNO_SEG_TSP"
        info.ParaData = "150"
        seg.paramInfo = New IL5A_PAR.ParameterInfomation() {info}
        ' A single segment whose PNO_SEG_TSP is "150".
        ptn.PROG_SEG = New IL5A_STP.DataSEG() {seg}
        Return stepData
    End Function

    <Fact>
    Public Sub PatternFileSaveThenOpenGivesTheSamePattern()
        ' File > Save pattern writes pattern 1; File > Open pattern reads it into slot 3.
        Dim p As String = NewPath(".PTN5")
        ' Writes pattern 1 of this step data to the one given path.
        NewStep("6").SavePattern(New String() {p}, New Integer() {1})

        Dim f As New MDIParent()
        Try
            Dim loaded As New IL5A_STP.L5A_DataStep()
            Dim errList As New IL5A_Host.ErrorList()
            ' Loads the file into slot 3, with the form as host and "R1.01.01" as the version to
            ' check against.
            Assert.True(loaded.LoadPattern(New String() {p}, New Integer() {3}, f, "R1.01.01", errList))
            ' The loaded pattern takes the slot number it was loaded into, 3, not the number it
            ' was saved with, 1.
            Assert.Equal(3, loaded.PatternDatas(0).PTN_No)
            Assert.Equal("Ramp", loaded.PatternDatas(0).PTN_PNAME)
            Assert.Equal("150", loaded.PatternDatas(0).PROG_SEG(0).paramInfo(0).ParaData)
            ' With no errors, the error list's Items stays Nothing.
            Assert.Null(errList.Items)

            ' A pattern file of a model without program patterns is refused and listed.
            Dim other As String = NewPath(".PTN5")
            NewStep("0").SavePattern(New String() {other}, New Integer() {1})
            Assert.False(loaded.LoadPattern(New String() {other}, New Integer() {2}, f, "R1.01.01", errList))
            ' The refused file is listed with its target slot, "2", in the row's second column.
            Assert.Equal("2", errList.Items(0).SubItems(1))
        Finally
            f.Dispose()
        End Try
    End Sub

End Class
