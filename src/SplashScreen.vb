' Shows the startup splash form. Its constructor points the current directory at the system
' folder, applies the UI language from the loaded L5AProperty settings and then builds the form.
' Once the form is shown, it deletes communication logs older than two days.
Imports System
Imports System.Globalization
Imports System.IO
Imports FolderInfo = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.FolderInfo

Partial Public NotInheritable Class SplashScreen

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region "Initialize Method"
    '***************************************************************
    Sub New()
        ' Relative paths used after this point resolve against the Windows system folder. Mono has
        ' none (an empty path), and the separator then makes it the root folder.
        System.IO.Directory.SetCurrentDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.System) & System.IO.Path.DirectorySeparatorChar)

        Dim ls As New L5AProperty
        ls.Load()
        Dim ci As System.Globalization.CultureInfo
        ' The culture is switched before InitializeComponent so that the form's localized
        ' resources load in the chosen language. A Language of 0 keeps the current culture.
        If Not ls.Language.Equals(0) Then
            ci = New CultureInfo(ls.Language)
            My.Application.ChangeUICulture(ci.Name)
        End If

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

    End Sub
#End Region

#Region "Command Method"

    Friend Sub DeleteCommunicationLogFile(ByVal DelDate As Integer)
        Dim LOGFolder As String
        Dim DelTargetFile As String = "LLCom_@DATETIME@.Log".Replace("@DATETIME@", "*")

        '-----------------------------------------------------------------
        '   L5AMNG初期化処理
        '-----------------------------------------------------------------
        ' LogFolderPath
        Dim L5V As New FolderInfo()
        LOGFolder = L5V.LOGFolder


        'ファイルの日付を確認
        If Directory.Exists(LOGFolder) = False Then Exit Sub

        Dim Files() As String
        'ファイル一覧を取得
        Files = Directory.GetFiles(LOGFolder, DelTargetFile)

        Dim n As Integer
        For n = 0 To Files.Length - 1
            Try
                Dim dateinfo As DateTime
                dateinfo = File.GetLastWriteTime(Files(n))
                ' A file is removed once its last write time plus DelDate days lies in the past.
                ' With DelDate 2, a file last written three days ago is deleted and one written
                ' yesterday stays. A failure on one file is swallowed, so the loop goes on with
                ' the rest.
                If dateinfo.AddDays(DelDate) < Now Then
                    File.Delete(Files(n))
                End If
            Catch ex As Exception
                '何もしない
            End Try
        Next

    End Sub

#End Region

    Private Sub SplashScreen_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        DeleteCommunicationLogFile(2)
    End Sub

End Class
