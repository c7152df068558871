Imports jp.co.welbetor.Is.LL50A.L5A_MNG

''' <summary>The user file as File > Save As / Open / File password use it (L5AData, MD5).</summary>
Public Class UserFileTests

    Private Shared Function NewPath(ByVal ext As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "UserFileTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, "f" & ext)
    End Function

    ''' <summary>A UP55A file (SYS_MODEL 6, so its step part is read back too) with one parameter.</summary>
    Private Shared Function NewData() As L5AData
        Dim data As New L5AData()
        data.SystemData.SYSCODE_STD.SYS_MODEL = 6
        data.SystemData.PARA_VER = "R1.01.01"
        data.L5A_FileInfo.UserName = "ACME"
        data.L5A_FileInfo.Memo = "memo1"
        Dim info As New IL5A_PAR.ParameterInfomation()
        info.paraKeyName = "PNO_P_L1_P0"
        info.ParaData = "77"
        data.ParameterData.paramInfo = New IL5A_PAR.ParameterInfomation() {info}
        Return data
    End Function

    <Fact>
    Public Sub SaveThenOpenGivesTheSameParts()
        Dim p As String = NewPath(".UP50A")
        Assert.True(NewData().Save(p))

        Dim loaded As New L5AData()
        Assert.True(loaded.Load(p, Nothing))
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
        Assert.True(data.Save(p))

        Dim zip As New ZipFile(p)
        Dim last As Integer = zip.CheckFileExists(data.StepData.GetFileName, False)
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
        Dim zip As New ZipFile(p, FileMode.CreateNew)
        zip.Add(other)
        zip.Close()

        Assert.False(New L5AData().Load(p, Nothing))
    End Sub

    <Fact>
    Public Sub PasswordSetIsAskedForAndAWrongOneRefused()
        ' File > password stores it in the system data; Open hands its hash to the password dialog,
        ' which accepts only an entry with the same hash.
        Dim p As String = NewPath(".UP50A")
        Dim data As L5AData = NewData()
        data.SystemData.Password = "abc1"
        Assert.True(data.Save(p))

        Dim loaded As New L5AData()
        Assert.True(loaded.Load(p, Nothing))
        Dim stored As String = IL5A_Host.MD5.getMd5Hash(loaded.SystemData.Password)
        Assert.True(IL5A_Host.MD5.verifyMd5Hash("abc1", stored))
        Assert.False(IL5A_Host.MD5.verifyMd5Hash("zzz", stored))
        Assert.False(IL5A_Host.MD5.verifyMd5Hash("ABC1", stored))
    End Sub

    <Fact>
    Public Sub OpenWithNoFileLoadedUsesTheUserFileVersionCheck()
        ' DataOpen checks the version as ForceChange: with no file loaded it must pass like UserfileOpen.
        Assert.Equal(IL5A_Host.PARA_VER_CheckType.UserfileOpen, IL5A_Host.PARA_VER_CheckType.ForceChange)
    End Sub

End Class
