''' <summary>
''' Fills a details-view list with the files directly under the Table folder beside the executable,
''' showing each file's name, size in whole kilobytes and creation time next to its shell icon. The
''' load handler asks shell32 for each file's icon through SHGetFileInfo, copies the icon into a
''' bitmap in an ImageList bound as the list's small images, and then releases the native icon with
''' DestroyIcon. The OK and Cancel handlers set DialogResult and close the dialog.
''' </summary>
Public Class TableListDialog
    ''' <summary>
    ''' SHGFI_ICON asks SHGetFileInfo to fill hIcon; without SHGFI_SMALLICON the shell returns the
    ''' large icon.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = 256
    Private Const SHGFI_LARGEICON As Integer = 0
    Private Const SHGFI_SMALLICON As Integer = 1

    ''' <summary>
    ''' Managed mirror of the shell's file info record; its size from Marshal.SizeOf is passed as
    ''' cbFileInfo, so the fixed string lengths of 260 and 80 decide that size.
    ''' </summary>
    Private Structure SHFILEINFO
        Dim hIcon As IntPtr
        Dim iIcon As IntPtr
        Dim dwAttributes As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)>
        Dim szDisplayName As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)>
        Dim szTypeName As String
    End Structure

    Private Declare Function SHGetFileInfo _
        Lib "shell32.dll" _
        Alias "SHGetFileInfo" (ByVal pszPath As String, _
                               ByVal dwFileAttributes As Integer, _
                               ByRef psfi As SHFILEINFO, _
                               ByVal cbFileInfo As Integer, _
                               ByVal uFlags As Integer) As IntPtr

    ''' <summary>
    ''' Frees a native icon handle filled in by SHGetFileInfo.
    ''' </summary>
    Private Declare Function DestroyIcon _
        Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#Region "外部制御関数"
    ''' <summary>
    ''' 「OK」ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult before Close makes ShowDialog return OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' 「Cancel」ボタンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult before Close makes ShowDialog return Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>初期化処理</remarks>
    Private Sub TableListDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''Tableフォルダの文字列の長いファイルを全て取得する
        Dim tableFile() As String = IO.Directory.GetFiles _
            (IO.Path.GetDirectoryName _
             (Application.ExecutablePath) & "\Table\", _
             "*.*", IO.SearchOption.TopDirectoryOnly)

        '↓本処理は強制的にアイコン表示を行うための処理である。
        Dim tableFileEx(tableFile.Length()) As String
        ' Counts only the files that got an icon, so it equals both the row index and the image
        ' index even when files are skipped.
        Dim index As Integer = 0
        Dim imgs As New ImageList
        '取得できたファイル数分ファイル名を上書き
        System.Array.Copy(tableFile, tableFileEx, tableFile.Length())
        '↑本処理は強制的にアイコン表示を行うための処理である。

        Dim li As ListViewItem = New ListViewItem
        Me.ListViewTableInfo.Items.Clear()
        Me.ListViewTableInfo.View = View.Details
        Me.ListViewTableInfo.SmallImageList = imgs

        ' Loops over the original paths; tableFileEx holds the same paths at the same positions,
        ' plus one extra slot left as Nothing that the loop never reaches.
        For i As Integer = 0 To (tableFile.Length - 1)
            Dim fi As New SHFILEINFO
            Dim ret As IntPtr = SHGetFileInfo(tableFileEx(i), 0, fi, _
                                    Runtime.InteropServices.Marshal.SizeOf(fi), _
                                    SHGFI_ICON)

            Dim unitTypeString As String = " KB"

            ' When the shell returns zero the file is skipped entirely, adding neither a row nor
            ' an image.
            If (ret.Equals(IntPtr.Zero) = False) Then

                Dim finfo As New IO.FileInfo(tableFile(i))
                ' The byte count is divided by 1000 and rounded by CLng, which rounds halves to
                ' even, e.g. 1500 bytes gives 2 KB and 400 bytes gives 0, which the next check
                ' raises to 1.
                Dim FileSize As Long = CLng((finfo.Length / 1000))

                If FileSize = 0 Then
                    FileSize = 1
                End If

                Dim icon As System.Drawing.Icon
                ' An icon made with FromHandle does not own the handle, so disposing it leaves the
                ' native icon alive; DestroyIcon below frees it.
                icon = System.Drawing.Icon.FromHandle(fi.hIcon)
                Dim img As Image = icon.ToBitmap()
                imgs.Images.Add(img)

                Dim s() As String = {System.IO.Path.GetFileName(tableFile(i)), _
                                     FileSize.ToString & unitTypeString, _
                                     finfo.CreationTime.ToString()}

                li = New ListViewItem(s)
                Me.ListViewTableInfo.Items.Add(li)
                ' The row and its image were appended together, so index points at the image just
                ' added.
                Me.ListViewTableInfo.Items(index).ImageIndex = index
                index += 1
                icon.Dispose()
                DestroyIcon(fi.hIcon)
                img.Dispose()
            End If
        Next

    End Sub

End Class
