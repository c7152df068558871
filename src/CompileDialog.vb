''' <summary>
''' Lets the user pick a compile input file and shows a result file path derived from it, with both
''' paths held only in two text boxes. The browse button fills TextBoxPath and then TextBoxResult
''' through CreateCompileResultFilePath. CompileFilePath and ResultFilePath read and write those
''' text boxes, so a caller sets or reads them around showing the dialog. The OK handler closes with
''' DialogResult.OK, which the caller can check before using the paths.
''' </summary>
Public Class CompileDialog

    Private Const EXTENTION_COMPILEFILE As String = ".txt"
    ''' <summary>
    ''' Although the name says extension, this is a suffix placed before the real extension.
    ''' </summary>
    Private Const EXTENTION_RESULTFILE As String = "_CompileData"

    ''' <summary>
    ''' The getter returns whatever is in the text box, including a path the user typed by hand
    ''' rather than browsed to.
    ''' </summary>
    Public Property CompileFilePath() As String
        Get
            Return TextBoxPath.Text
        End Get
        Set(ByVal value As String)
            TextBoxPath.Text = value
        End Set
    End Property
    Public Property ResultFilePath() As String
        Get
            Return TextBoxResult.Text
        End Get
        Set(ByVal value As String)
            TextBoxResult.Text = value
        End Set
    End Property
    '=====================================================================*
    ' MEMBER:       OK_Button_Click                                       *
    ' FUNCTION:     OKボタン押下処理                                      *
    ' PARAMETER:    sender A`[N__                                         *
    '               e      C                                              *
    ' RETURN VALUE: None                                                  *
    ' CREATE:       2011.06.01                                            *
    ' REMARK:                                                             *
    '=====================================================================*
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close lets a ShowDialog caller tell OK apart from a plain
        ' window close.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '=====================================================================*
    ' MEMBER:       Cancel_Button_Click                                   *
    ' FUNCTION:     キャンセルボタン押下処理                              *
    ' PARAMETER:    sender A`[N_                                          *
    '               e      C                                              *
    ' RETURN VALUE: None                                                  *
    ' CREATE:       2011.06.01                                            *
    ' REMARK:                                                             *
    '=====================================================================*
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef.Click
        Dim ofd As New OpenFileDialog()
        Dim fInfo As New L5A_MNG.IL5A_Host.FolderInfo

        With ofd
            .Filter = My.Resources.FILEDIALOG_FILTER_TXT _
                    & "|" & My.Resources.FILEDIALOG_FILTER_ALL
            .Title = My.Resources.FILEDIALOG_TXT_TITLE
            .DefaultExt = EXTENTION_COMPILEFILE
            ' The picker starts in the TempFolder reported by this host folder info object.
            .InitialDirectory = fInfo.TempFolder

            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim Extention As String

                Dim CompileFilePath As String = .FileName()
                ' GetExtension returns the extension with its leading dot, or an empty string when
                ' the name has none, and that choice picks the branch in
                ' CreateCompileResultFilePath.
                Extention = IO.Path.GetExtension(CompileFilePath)
                Me.TextBoxPath.Text = CompileFilePath
                Me.TextBoxResult.Text = CreateCompileResultFilePath(CompileFilePath, Extention)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Puts the suffix between the base name and the extension, so "prog.txt" with ".txt" gives
    ''' "prog_CompileData.txt". The extension's length alone decides how much is cut off, so it must
    ''' be the real end of the path.
    ''' </summary>
    Private Function CreateCompileResultFilePath(ByVal CompileFilePath As String, ByVal ExtentionCompFile As String) As String
        ' With no extension, as for "prog", the suffix is just appended, giving
        ' "prog_CompileData".
        If String.IsNullOrEmpty(ExtentionCompFile) Then
            Return CompileFilePath & EXTENTION_RESULTFILE
        End If
        Return CompileFilePath.Substring(0, CompileFilePath.Length - ExtentionCompFile.Length) & EXTENTION_RESULTFILE & ExtentionCompFile
    End Function

End Class
