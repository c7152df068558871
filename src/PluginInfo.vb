' Finds a plugin class in the DLLs of an addins folder beside the running assembly, then creates
' instances of it by reflection. FindPlugin returns a PluginInfo that holds only the assembly path
' and the class's full name. CreateInstance loads the assembly again from that path and builds the
' class through its default constructor. The second overload takes the assembly from a different
' path but uses the same class name.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms


Public Class PluginInfo

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="asmPath"></param>
    ''' <param name="FullName"></param>
    Public Sub New(ByVal asmPath As String, ByVal FullName As String)
        _asmPath = asmPath
        _fullName = FullName
    End Sub


    Private _asmPath As String

    ''' <summary>アセンブリのパス</summary>
    Public ReadOnly Property Location() As String
        Get
            Return _asmPath
        End Get
    End Property

    Private _fullName As String

    ''' <summary>完全修飾名</summary>
    Public ReadOnly Property ClassName() As String
        Get
            Return _fullName
        End Get
    End Property

    ''' <summary>
    ''' 指定されたタイプのインスタンスを作成できるタイプを持つアセンブリを
    ''' 検索する
    ''' </summary>
    ''' <param name="PluginType">検索するタイプ</param>
    ''' <returns>見つかった時はPluginInfo、見つからない時は、Nothingを返す</returns>
    Public Shared Function FindPlugin(ByVal PluginType As Type) As PluginInfo
        Dim result As PluginInfo = Nothing
        Dim lastVersion As Version = Nothing
        Dim typeName As String = PluginType.FullName

        'このプログラムのパスを取得する
        Dim appPath As String = System.IO.Path.GetDirectoryName( _
            Assembly.GetExecutingAssembly().Location)
        'プラグイン用DLLが置かれているディレクトリの取得
        appPath = System.IO.Path.Combine(appPath, "addins")

        ' Without the folder, the user is warned and Application.Exit is requested, but the method
        ' still returns Nothing, so callers must handle Nothing.
        If Not System.IO.Directory.Exists(appPath) Then
            MsgBox(My.Resources.MSG_N_NOTFOUND_ADDINSFOLDER, MsgBoxStyle.Exclamation, My.Resources.MSGBOX_TITLE_E)
            Application.Exit()
            Return Nothing
        End If
        '指定されたディレクトリにある、すべてのDLLファイルを取得する
        Dim dllFiles As String() = System.IO.Directory.GetFiles(appPath, "*.dll")

        '調べる
        Dim path As String
        For Each path In dllFiles
            Try
                'ファイルからAssemblyをロード
                Dim asm As System.Reflection.Assembly = _
                    System.Reflection.Assembly.LoadFile(path)
                Dim t As Type
                '型を1つずつ調べる
                For Each t In asm.GetTypes()
                    'インターフェイスをもつクラスであり、抽象クラスでなく、
                    'Publicかどうかを調べる
                    If t.IsClass And t.IsPublic And Not t.IsAbstract And _
                        Not t.GetInterface(typeName) Is Nothing Then
                        If IsNothing(lastVersion) = True Then
                            lastVersion = asm.GetName().Version
                            result = New PluginInfo(path, t.FullName)
                        ElseIf lastVersion < asm.GetName().Version Then
                            lastVersion = asm.GetName().Version
                            result = New PluginInfo(path, t.FullName)
                        End If
                    End If
                Next t
            Catch ex As Exception
                '特に例外処理はしない
            End Try
        Next path

        Return result
    End Function

    ''' <summary>
    ''' クラスのインスタンスを作成する
    ''' </summary>
    ''' <returns>見つからなかった時は、Nothingを返す</returns>
    Public Function CreateInstance() As Object
        ' Any exception, such as a missing file or a constructor that throws, yields Nothing.
        ' Assembly.CreateInstance also returns Nothing when the class name is not found.
        Try
            Dim asm As Assembly = Assembly.LoadFile(Me.Location)
            Return asm.CreateInstance(Me.ClassName)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 指定されたパスにあるアセンブリから、クラスのインスタンスを作成する
    ''' </summary>
    ''' <param name="path">アセンブリのパス</param>
    ''' <returns>見つからなかった時は、Nothingを返す</returns>
    Public Function CreateInstance(ByVal path As String) As Object
        Try
            Dim asm As Assembly = Assembly.LoadFile(path)
            Return asm.CreateInstance(Me.ClassName)
        Catch
            Return Nothing
        End Try
    End Function
End Class
