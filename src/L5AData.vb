' Bundles five data parts into one zip archive and reads them back out: file information, system,
' parameter, ladder and step data. Load and Save stage each part as a file in the host's temporary
' folder, named by that part's GetFileName, and move it between that folder and the archive
' through ZipFile. Load fills the existing part objects in place. It must read the system part
' before the ladder and step parts, because that part's model decides how they are read. Clone
' builds a new instance from each part's own Clone.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class L5AData : Implements ICloneable

    'ラダーデータ
    Public Property LadderData() As IL5A_LAD.L5A_DataLadder
        Get
            Return _ladder
        End Get
        Set(ByVal value As IL5A_LAD.L5A_DataLadder)
            _ladder = value
        End Set
    End Property
    Private _ladder As New IL5A_LAD.L5A_DataLadder()


    'パラメータデータ
    Public Property ParameterData() As IL5A_PAR.L5A_DataParameter
        Get
            Return _parameter
        End Get
        Set(ByVal value As IL5A_PAR.L5A_DataParameter)
            _parameter = value
        End Set
    End Property
    Private _parameter As New IL5A_PAR.L5A_DataParameter()

    'ステップデータ
    Public Property StepData() As IL5A_STP.L5A_DataStep
        Get
            Return _step
        End Get
        Set(ByVal value As IL5A_STP.L5A_DataStep)
            _step = value
        End Set
    End Property
    Private _step As New IL5A_STP.L5A_DataStep()

    '本体システムデータ
    Public Property SystemData() As IL5A_Host.L5A_DataSystem
        Get
            Return _system
        End Get
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            _system = value
        End Set
    End Property
    Private _system As New IL5A_Host.L5A_DataSystem()

    '識別用
    Public Property Identification() As String
        Get
            Return _identification
        End Get
        Set(ByVal value As String)
            _identification = value
        End Set
    End Property
    ''' <summary>
    ''' Set to LL50AIDENTIFICATION by the constructor and never written by Load, so Load's final
    ''' check fails only if a caller changed it through Identification.
    ''' </summary>
    Private _identification As String

    'ファイル情報
    Public Property L5A_FileInfo() As L5A_FileInfo
        Get
            Return _fileInfo
        End Get
        Set(ByVal value As L5A_FileInfo)
            _fileInfo = value
        End Set
    End Property
    ''' <summary>
    ''' GetFileName on this part yields "L5A_FileInfo.xml", which serves as both the temp file name
    ''' and the archive entry name.
    ''' </summary>
    Private _fileInfo As New L5A_FileInfo()

    Private Const LL50AIDENTIFICATION As String = "LL50A"

    Private Sub FileDeleteAll(ByVal list As ArrayList)
        Dim File As String
        For Each File In list
            FileDelete(File)
        Next
    End Sub

    ''' <summary>
    ''' The existence check lets paths that were never written, or were already removed, pass
    ''' without error; File.Delete can still throw, and that exception leaves the calling method.
    ''' </summary>
    Private Sub FileDelete(ByVal [file] As String)
        If System.IO.File.Exists([file]) Then
            System.IO.File.Delete([file])
        End If
    End Sub

    Sub New()
        _identification = LL50AIDENTIFICATION
    End Sub

    ''' <summary>
    ''' A fresh instance is built, then each of its default parts is replaced with the Clone of this
    ''' instance's part, and Identification is copied as the string it holds.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim ResultData As New L5AData()
        ResultData.SystemData = CType(_system.Clone, IL5A_Host.L5A_DataSystem)
        ResultData.L5A_FileInfo = CType(_fileInfo.Clone, L5A_FileInfo)
        ResultData.ParameterData = CType(_parameter.Clone, IL5A_PAR.L5A_DataParameter)
        ResultData.LadderData = CType(_ladder.Clone, IL5A_LAD.L5A_DataLadder)
        ResultData.StepData = CType(_step.Clone, IL5A_STP.L5A_DataStep)
        ResultData.Identification = _identification

        Return ResultData
    End Function


    ''' <summary>
    ''' Returns True only when the archive opens, the file information, system, parameter and ladder
    ''' parts read, the step part reads for the models that need it, and Identification still equals
    ''' LL50A; Host is used only for the AL56RX ladder setup.
    ''' </summary>
    Public Function Load(ByVal Path As String, ByVal Host As IL5A_Host) As Boolean
        Dim DefFolderInfo As New IL5A_Host.FolderInfo()
        Dim TempFolder As String = DefFolderInfo.TempFolder

        ' 一時フォルダ内のファイルパスを取得
        Dim FileInfoPath As String = System.IO.Path.Combine(TempFolder, _fileInfo.GetFileName)
        Dim SystemPath As String = System.IO.Path.Combine(TempFolder, _system.GetFileName)
        Dim ParameterPath As String = System.IO.Path.Combine(TempFolder, _parameter.GetFileName)
        Dim LadderPath As String = System.IO.Path.Combine(TempFolder, _ladder.GetFileName)
        Dim StepPath As String = System.IO.Path.Combine(TempFolder, _step.GetFileName)

        ' ファイルパス一覧を作成
        Dim Files As New ArrayList()
        Files.Add(FileInfoPath)
        Files.Add(SystemPath)
        Files.Add(ParameterPath)
        Files.Add(LadderPath)
        Files.Add(StepPath)

        Dim Zip As ZipFile = Nothing
        Try
            Zip = New ZipFile(Path)
            Dim No As Integer
            For Each File As String In Files
                ' 解凍先にファイルがある場合は削除
                If System.IO.File.Exists(File) Then
                    FileDelete(File)
                End If

                ' 圧縮ファイルから解凍
                No = Zip.CheckFileExists(File, False)
                ' A result above -1 is taken as the entry index for Extract; a missing entry is
                ' skipped here, and for the file information part L5A_FileInfo.Load then returns
                ' False because the file does not exist.
                If No > -1 Then
                    Zip.Extract(No, TempFolder, "")
                End If
            Next
        Catch ex As Exception
            ' Returning inside Try still runs Finally, so the archive is closed on this path too.
            Return False
        Finally
            If Zip IsNot Nothing Then
                Zip.Close()
            End If
        End Try

        ' 各XMLファイルからデータを展開
        If Me._fileInfo.Load(FileInfoPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _system.Load(SystemPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _parameter.Load(ParameterPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If


        ' ラダーデータを読み込む前に定数レジスタ情報を初期化します。
        If _system.GetModel = IL5A_Host.L5A_DataSystem.ModelNo.AL56RX Then
            _ladder.InitializeConstRegistInfo(Host, _system.PARA_VER, True, IL5A_Host.DLLType.LL50A)
        End If
        If _ladder.Load(LadderPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        ' Step data is read only for these four models; for any other model the step entry is
        ' ignored and _step keeps its previous contents.
        If (_system.GetModel = IL5A_Host.L5A_DataSystem.ModelNo.AL56LS Or _
            _system.GetModel = IL5A_Host.L5A_DataSystem.ModelNo.AL56XHn50 Or _
            _system.GetModel = IL5A_Host.L5A_DataSystem.ModelNo.AL56XHn60 Or _
            _system.GetModel = IL5A_Host.L5A_DataSystem.ModelNo.AL56XRX) Then
            If _step.Load(StepPath) = False Then
                FileDeleteAll(Files)
                Return False
            End If
        End If

        FileDeleteAll(Files)

        Return _identification.Equals(LL50AIDENTIFICATION)
    End Function

    ''' <summary>
    ''' Writes every part, step data included whatever the model, then adds each file to the archive
    ''' at Path, replacing any entry with the same name; entries with other names stay in the
    ''' archive.
    ''' </summary>
    Public Function Save(ByVal Path As String) As Boolean
        Dim DefFolderInfo As New IL5A_Host.FolderInfo()
        Dim TempFolder As String = DefFolderInfo.TempFolder

        ' 一時フォルダ内のファイルパスを取得
        Dim FileInfoPath As String = System.IO.Path.Combine(TempFolder, _fileInfo.GetFileName)
        Dim SystemPath As String = System.IO.Path.Combine(TempFolder, _system.GetFileName)
        Dim ParameterPath As String = System.IO.Path.Combine(TempFolder, _parameter.GetFileName)
        Dim LadderPath As String = System.IO.Path.Combine(TempFolder, _ladder.GetFileName)
        Dim StepPath As String = System.IO.Path.Combine(TempFolder, _step.GetFileName)

        ' ファイルパス一覧を作成
        Dim Files As New ArrayList()
        Files.Add(FileInfoPath)
        Files.Add(SystemPath)
        Files.Add(ParameterPath)
        Files.Add(LadderPath)
        Files.Add(StepPath)

        ' 各XMLファイルへデータを保存
        If _fileInfo.Save(FileInfoPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _system.Save(SystemPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _parameter.Save(ParameterPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _ladder.Save(LadderPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If
        If _step.Save(StepPath) = False Then
            FileDeleteAll(Files)
            Return False
        End If

        Dim Zip As ZipFile = Nothing
        Try
            ' The archive is opened and closed once per file, and it is created on the first pass
            ' only when Path does not exist, so later passes open it rather than create it.
            For Each File As String In Files

                If System.IO.File.Exists(Path) Then
                    Zip = New ZipFile(Path)
                Else
                    Zip = New ZipFile(Path, IO.FileMode.CreateNew)
                End If

                ' 圧縮先にファイルがある場合は削除してから追加
                If System.IO.File.Exists(File) Then
                    Dim No As Integer = Zip.CheckFileExists(File, False)
                    If No > -1 Then
                        Zip.Remove(No)
                    End If

                    Zip.Add(File)
                    FileDelete(File)
                End If

                Zip.Close()
            Next
        Catch ex As Exception
            ' An exception stops the loop: entries added before it stay in the archive, and files
            ' not yet added keep their staged copies.
            Return False
        Finally
            If Zip IsNot Nothing Then
                Zip.Close()
            End If
        End Try

        ' Each staged copy was deleted right after its Add, so no FileDeleteAll is needed on
        ' success.
        Return True
    End Function

End Class
