' Shows a list of rows in a details ListView whose columns depend on the display mode passed to
' ShowDialog, and lets the user close it, save it as CSV or print it. ShowDialog stores the mode
' and builds the columns before the form opens. The Load handler then fills the rows from
' ErrorLists, so ErrorLists must be set before ShowDialog is called. Saving checks the chosen path
' and then writes a header line and one line per row, taken from what the ListView shows. Printing
' creates a PrintDocument whose PrintPage handler draws a header, a footer and a wrapped grid one
' page at a time. The next row to print is carried between pages in fields that Init_Print resets
' before each print job.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports ErrListDataType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType, ErrorList = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrorList, L5AStatus = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5AStatus
Imports System.Math
Imports System.Drawing.Text
Imports System.IO
Imports System.Text

Public Class ErrorListDialog
    ''' <summary>
    ''' Source rows for the ListView. Within this class only the Load handler copies them into the
    ''' view, so changing this after the form is shown does not change the display.
    ''' </summary>
    Private _errLists As ErrorList
    Private _l5aStatus As L5AStatus
    ''' <summary>
    ''' Folder the CSV save dialog opens in.
    ''' </summary>
    Private _userFileFolder As String
    ''' <summary>
    ''' Host used to show warnings when the chosen CSV path is rejected.
    ''' </summary>
    Private _host As IL5A_Host

    '印刷処理中の座標を保持する変数
    Private pX As Single
    ''' <summary>
    ''' These are refreshed from e.MarginBounds at the start of every PrintPage event, and
    ''' WriteHeaderFooter turns them into the page's drawing bounds.
    ''' </summary>
    Private pY As Single
    Private pW As Single
    Private pH As Single

    '(表示文字列)1行目->2行目へのシフト量      
    Private Const Cyousei_5 As Integer = 5
    '(1行分の高さ)
    Private Const Cyousei_20 As Integer = 20

    ' ヘッダー（タイトル、ファイル名、領域）のフォントサイズ
    Private Const HEADER_FONT_SIZE As Integer = 8
    ' データ表示領域のフォントサイズ
    Private Const DATA_AREA_FONT_SIZE As Integer = 10
    ' フッター（ページ番号）のフォントサイズ
    Private Const FOOTER_FONT_SIZE As Integer = 5

    '全ページで統一されたフォントやアライメント等を定義しておき、ページ間で使いまわす
    '[ページ共通]フォント
    Private Font_Header As Drawing.Font       ' ヘッダー用フォント
    ''' <summary>
    ''' Init_Print recreates all three fonts at the start of each print job, disposing the previous
    ''' ones, and they use the dialog's own font family.
    ''' </summary>
    Private Font_DataArea As Drawing.Font     ' データ表示用フォント
    Private Font_Footer As Drawing.Font       ' フッター用フォント
    ''' <summary>
    ''' WriteHeaderFooter disposes and recreates this on every printed page.
    ''' </summary>
    Private LeftAlign As Drawing.StringFormat = New System.Drawing.StringFormat(Drawing.StringFormatFlags.NoClip)       ' 左詰め用アライメント
    ''' <summary>
    ''' Built as a copy of LeftAlign, so it has no Far alignment until WriteHeaderFooter recreates
    ''' it on the first printed page.
    ''' </summary>
    Private RightAlign As Drawing.StringFormat = New System.Drawing.StringFormat(LeftAlign)       ' 右詰め用アライメント

    ''' <summary>
    ''' Bounds of the data grid, set by WriteHeaderFooter on each page and read by PrintListView.
    ''' The bottom of a wrapped row must stay below Y_End.
    ''' </summary>
    Private X_Start As Single
    Private X_End As Single
    Private Y_Start As Single
    Private Y_End As Single

    '印刷済みの行数カウント
    Private intWritedCnt As Integer = 0
    ''' <summary>
    ''' Init_Print sets this to 0 and WriteHeaderFooter increments it before drawing, so the first
    ''' page is numbered 1.
    ''' </summary>
    Private CurrentPage As Integer = 0
    ''' <summary>
    ''' True when the previous PrintPage call stopped at a row that did not fit. intWritedCnt then
    ''' holds that row's index (-1 means the column-title row), and PrintListView resumes from it on
    ''' the next page and clears the flag.
    ''' </summary>
    Private blnLoopflg As Boolean = False

    ''' <summary>
    ''' Display mode set by ShowDialog. It decides the first-column text in RefleshList and the
    ''' title printed in the page header.
    ''' </summary>
    Private _DataType As Integer

    Public WriteOnly Property L5AStatus() As L5AStatus
        Set(ByVal Value As L5AStatus)
            _l5aStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' Starting folder for the CSV save dialog.
    ''' </summary>
    Public WriteOnly Property UserFileFolder() As String
        Set(ByVal Value As String)
            _userFileFolder = Value
        End Set
    End Property


    ''' <summary>
    ''' Set this before ShowDialog, because the Load handler copies these rows into the ListView
    ''' once, when the form opens.
    ''' </summary>
    Public Property ErrorLists() As ErrorList
        Get
            Return _errLists
        End Get
        Set(ByVal Value As ErrorList)
            _errLists = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only for warning messages in SaveCSVFileDialog, so it must be set before a CSV save
    ''' that hits the wrong-extension or read-only case.
    ''' </summary>
    Public Property Host() As IL5A_Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' 一覧の内容を更新する
    ''' </summary>
    ''' <param name="Lists">更新したい内容</param>
    ''' <remarks></remarks>
    Private Sub RefleshList(ByVal Lists As ErrorList)
        ' Clearing first keeps ListView1.Items(i) aligned with Lists.Items(i), which the inner
        ' loop relies on when it appends sub-items by index.
        ListView1.Items.Clear()

        ' A missing list or a missing item array leaves the view empty instead of failing.
        If IsNothing(Lists) Then
            Exit Sub
        End If

        If IsNothing(Lists.Items) Then
            Exit Sub
        End If

        For i As Integer = 0 To Lists.Items.Length - 1
            ' In the two check modes the first value is a numeric status. The cell shows a fixed
            ' Error or Warning text, and the number itself is used as the image index.
            If _DataType = ErrListDataType.ECERRLIST Or _DataType = ErrListDataType.SERRLIST Then
                Dim value As Integer = 0
                ' TryParse leaves value at 0 when the text is not a number, so such rows show as
                ' Error. For example, "1" gives Warning with image index 1, and "x" gives Error
                ' with index 0.
                Integer.TryParse(Lists.Items(i).SubItems(0), value)
                If value = 0 Then
                    '0 -> 表示「Error」
                    ListView1.Items.Add(My.Resources.ErrList_Error, value)
                Else
                    '1 -> 表示「Warning」
                    ListView1.Items.Add(My.Resources.ErrList_Worning, value)
                End If
            Else
                ' Every other mode shows the first value as text, unchanged.
                ListView1.Items.Add(Lists.Items(i).SubItems(0))
            End If
            ' The remaining values become sub-items in order from index 1. Printing reads one
            ' sub-item per column by index, so each row is expected to carry one value per column.
            For j As Integer = 1 To Lists.Items(i).SubItems.Length - 1
                ListView1.Items(i).SubItems.Add(Lists.Items(i).SubItems(j))
            Next
        Next
    End Sub

    ''' <summary>
    ''' エラーリスト表示モードを指定してダイアログを表示する
    ''' </summary>
    ''' <param name="DataType">エラーリスト表示モード</param>
    Public Overloads Function ShowDialog(ByVal DataType As ErrListDataType) As DialogResult  'データ形式切り分けのためここで処理する
        ' The mode must be stored before the base ShowDialog runs, because the Load event raised
        ' during it calls RefleshList, which reads _DataType.
        _DataType = DataType
        '初期化
        InitializeListView(DataType)
        '表示
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' エラーリスト表示モードの表示に合わせてリストビューを初期化する
    ''' </summary>
    ''' <param name="DataType">エラーリスト表示モード</param>
    Private Sub InitializeListView(ByVal DataType As ErrListDataType)
        ' Columns are appended without being cleared, so this expects a ListView that has no
        ' columns yet. ShowDialog is its only caller.
        ListView1.Items.Clear()
        ListView1.View = View.Details
        ListView1.HeaderStyle = ColumnHeaderStyle.Nonclickable
        ListView1.FullRowSelect = True
        ' Each mode fixes the number and order of columns. Row values are matched to columns
        ' purely by position, and the print grid and the CSV header use the same columns. Only
        ' three modes change the window title.
        Select Case DataType
            Case ErrListDataType.ADDRLIST
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL0, 70, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL0, 100, HorizontalAlignment.Left)   'コード
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL1, 100, HorizontalAlignment.Left)   'Lib名
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL2, 100, HorizontalAlignment.Left)   '開始アドレス
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL3, 150, HorizontalAlignment.Left)   '終了アドレス
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL4, 200, HorizontalAlignment.Left)   'ROMID
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL5, 150, HorizontalAlignment.Left)   'サイズ
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL6, 200, HorizontalAlignment.Left)   'Block名称
            Case ErrListDataType.ADDRLIST_WORK
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL0, 70, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_E_COL1, 100, HorizontalAlignment.Left)   'プロジェクトパス
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL2, 150, HorizontalAlignment.Left)   'プロジェクト名
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL6, 150, HorizontalAlignment.Left)   'ブロック名
            Case ErrListDataType.SERRLIST        'S
                Me.Text = My.Resources.ERRLIST_C_TITLE
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL4, 100, HorizontalAlignment.Left)   '種別
                ListView1.Columns.Add(My.Resources.ERRLIST_C_COL0, 50, HorizontalAlignment.Left)    '結果　　　　　　[エラーレポート出力]
                ListView1.Columns.Add(My.Resources.ERRLIST_C_COL1, 150, HorizontalAlignment.Left)   '項目名　　　　[エラーレポート出力]
                ListView1.Columns.Add(My.Resources.ERRLIST_C_COL2, 200, HorizontalAlignment.Left)   '変更前　　　　[エラーレポート出力]
            Case ErrListDataType.ECERRLIST       'EC
                Me.Text = My.Resources.ERRLIST_C_TITLE
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL4, 50, HorizontalAlignment.Left)    '種別
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL5, 130, HorizontalAlignment.Left)   'ECN
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL3, 50, HorizontalAlignment.Left)    'タグ
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL0, 50, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL1, 100, HorizontalAlignment.Left)    '項目名
                ListView1.Columns.Add(My.Resources.ERRLIST_D_COL2, 200, HorizontalAlignment.Left)   '変更前
            Case ErrListDataType.DEVICE
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL0, 70, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL1, 140, HorizontalAlignment.Left)   '項目名
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL2, 175, HorizontalAlignment.Left)   '変更前
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL3, 175, HorizontalAlignment.Left)   '変更後
            Case ErrListDataType.ERRLIST_PLCVAR
                Me.Text = My.Resources.ERROR_LIST_F_TITLE
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL0, 70, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_F_COL1, 120, HorizontalAlignment.Left)   '変数種別
                ListView1.Columns.Add(My.Resources.ERRLIST_F_COL2, 120, HorizontalAlignment.Left)   '変数アドレス
                ListView1.Columns.Add(My.Resources.ERRLIST_B_COL2, 120, HorizontalAlignment.Left)   'ファイル名
                ListView1.Columns.Add(My.Resources.ERRLIST_C_COL2, 140, HorizontalAlignment.Left)   '項目名
                ListView1.Columns.Add(My.Resources.PTN_2, 140, HorizontalAlignment.Left)            'パターン２
            ' Any mode not listed above, including a value outside the enumeration, gets this
            ' five-column layout.
            Case Else
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL0, 70, HorizontalAlignment.Left)    '結果
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL1, 140, HorizontalAlignment.Left)   '項目名
                ListView1.Columns.Add(My.Resources.ERRLIST_F_COL2, 110, HorizontalAlignment.Left)   '変更前(PLC変数)
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL2, 130, HorizontalAlignment.Left)   '変更前(L5X)
                ListView1.Columns.Add(My.Resources.ERRLIST_A_COL3, 130, HorizontalAlignment.Left)   '変更後(L5X)
        End Select
    End Sub

    ''' <summary>
    ''' Quotes a CSV field only when needed: when it contains a double quote, CR, LF, comma,
    ''' half-width or full-width space, or begins or ends with a tab. Embedded quotes are doubled,
    ''' so a"b becomes "a""b" while abc is returned unchanged.
    ''' </summary>
    Private Function ConvertCSV(ByVal StringData As String) As String
        Dim CSVDelimiters As Char() = {""""c, ControlChars.Cr, ControlChars.Lf, ","c, " "c, "　"c}
        If StringData.IndexOfAny(CSVDelimiters) > -1 OrElse _
           StringData.StartsWith(" ") OrElse StringData.StartsWith(ControlChars.Tab) OrElse _
           StringData.EndsWith(" ") OrElse StringData.EndsWith(ControlChars.Tab) Then

            If InStr(StringData, """") <> 0 Then
                StringData = Replace(StringData, """", """""") ' 値の中の " を "" に置き換える
            End If

            Return """" + StringData + """"
        End If
        Return StringData
    End Function

    ''' <summary>
    ''' CSV保存するのファイルパスを求める
    ''' </summary>
    ''' <param name="Path">求めたパスを格納するための入出力引数</param>
    ''' <returns>処理の成否</returns>
    ''' <remarks></remarks>
    Friend Function SaveCSVFileDialog(ByRef Path As String) As Boolean
        ' Returns False when the user cancels, picks a non-.csv extension or names an existing
        ' read-only file. Once OK is pressed, Path holds the chosen name even if a later check
        ' returns False.
        Dim filedialog As New SaveFileDialog()
        filedialog.DefaultExt = ".csv"
        filedialog.FileName = String.Empty
        filedialog.Filter = My.Resources.FILEDIALOG_FILTER_CSV

        filedialog.InitialDirectory = _userFileFolder

        If (filedialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            Path = filedialog.FileName
        Else
            Return False
        End If


        '拡張子が CSV じゃなかったら「拡張子が異なります。選択し直してください。」のメッセージ

        If Not System.IO.Path.GetExtension(Path).Equals(".csv", StringComparison.OrdinalIgnoreCase) Then
            ' The extension check ignores case, so .CSV passes. Any other extension shows a
            ' message and the caller writes nothing.
            _host.NeptuneMsgBox(My.Resources.MSG_N_DIFF_CSVFILEEXTENTION, vbExclamation)
            Return False
        End If


        '上書き時に Read Only 状態だったら「CSV ファイルが上書きできません。」のメッセージ
        If My.Computer.FileSystem.FileExists(Path) AndAlso My.Computer.FileSystem.GetFileInfo(Path).IsReadOnly Then
            ' Only an existing read-only file is rejected here; other write failures appear later
            ' as exceptions inside PutCSVFile.
            _host.NeptuneMsgBox(My.Resources.MSG_N_READONLY_FILESAVE, vbExclamation)
            Return False
        End If

        Return True
    End Function

    ' 指定したファイルに結果を CSV 用に吐き出す
    Private Function PutCSVFile(ByVal Path As String) As Boolean

        ' Writes the ListView as shown on screen, not the source ErrorList, so the check modes
        ' export the Error or Warning text rather than the numeric status.
        Dim PutStringData As String = String.Empty

        Try
            For ColumnCounter As Integer = 0 To ListView1.Columns.Count - 1
                PutStringData += ConvertCSV(ListView1.Columns(ColumnCounter).Text) + ","
            Next
            ' Strips the final comma and ends the header with CRLF. For columns A and B the header
            ' line is A,B followed by CRLF.
            PutStringData = PutStringData.Substring(0, PutStringData.Length - ",".Length) + ControlChars.CrLf

            ' The header write uses append False, which replaces any existing file; every later
            ' write appends.
            My.Computer.FileSystem.WriteAllText(Path, PutStringData, False, Encoding.Default)

            For i As Integer = 0 To ListView1.Items.Count - 1
                ' A separator is written before each row after the first, so the file has no line
                ' break after the last row.
                If i > 0 Then
                    My.Computer.FileSystem.WriteAllText(Path, ControlChars.CrLf, True, Encoding.Default)
                End If

                PutStringData = String.Empty

                ' Each row writes all of its sub-items, so its field count follows the source data
                ' and not the header's column count.
                For j As Integer = 0 To ListView1.Items(i).SubItems.Count - 1
                    PutStringData += ConvertCSV(ListView1.Items(i).SubItems.Item(j).Text) + ","
                Next
                PutStringData = PutStringData.Substring(0, PutStringData.Length - ",".Length)

                ' Each row opens the file and appends to it separately, so a failure part-way
                ' leaves the header and earlier rows in the file.
                My.Computer.FileSystem.WriteAllText(Path, PutStringData, True, Encoding.Default)
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 印刷前設定
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="pd">印刷設定用</param>
    ''' <remarks></remarks>
    Private Sub PrintSettings(ByVal e As EventArgs, ByRef pd As Drawing.Printing.PrintDocument)

        ' A new document is created for each print job, so the handler added below is attached to
        ' it only once.
        pd = New Drawing.Printing.PrintDocument

        ' Print raises PrintPage on this handler for the first page and again for as long as
        ' PrintListView sets HasMorePages.
        AddHandler pd.PrintPage, AddressOf evt_PrintPage
        ' Resets the pagination state and creates the fonts. PrintPage needs the fonts, so this
        ' must run before Print.
        Init_Print(e)

        'マージンの設定
        pd.DefaultPageSettings.Margins = New Drawing.Printing.Margins(0, 0, 0, 40)
    End Sub

    ''' <summary>
    ''' 初期設定
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>intWritedCntをInitializeする</remarks>
    Private Sub Init_Print(ByVal e As EventArgs)

        ' Starts at row 0 with no pending continuation, so the next job begins with the
        ' column-title row.
        intWritedCnt = 0
        blnLoopflg = False

        '初期のフォント
        If Font_Header IsNot Nothing Then Font_Header.Dispose()
        ' Fonts from an earlier job are disposed before being replaced.
        If Font_DataArea IsNot Nothing Then Font_DataArea.Dispose()
        If Font_Footer IsNot Nothing Then Font_Footer.Dispose()
        ' The header is 8 pt bold, the data 10 pt and the footer 5 pt, all in the dialog's font
        ' family.
        Font_Header = New Drawing.Font(Me.Font.Name, HEADER_FONT_SIZE, FontStyle.Bold)
        Font_DataArea = New Drawing.Font(Me.Font.Name, DATA_AREA_FONT_SIZE, FontStyle.Regular)
        Font_Footer = New Drawing.Font(Me.Font.Name, FOOTER_FONT_SIZE, FontStyle.Regular)

        CurrentPage = 0

    End Sub

    ''' <summary>
    ''' リストの内容を印刷する
    ''' </summary>
    ''' <param name="e">印刷ページイベントの PrintPageEventArgs</param>
    ''' <remarks></remarks>
    Private Sub PrintListView(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' The header title depends on the mode; the PLC-variable mode prints no title.
        If _DataType = ErrListDataType.ECERRLIST Or _DataType = ErrListDataType.SERRLIST Then '構成設定チェックからの呼び出し時
            WriteHeaderFooter(e, My.Resources.ERRLIST_C_TITLE)
        ElseIf _DataType = ErrListDataType.ERRLIST_PLCVAR Then
            WriteHeaderFooter(e, String.Empty)
        Else
            WriteHeaderFooter(e, My.Resources.COMPARE_DIF)
        End If


        Dim intListRowCnt As Integer
        Dim i As Integer
        Dim Y As Single
        Dim DivStringRowMaxnum As Integer

        Dim X_StartRest As Single
        Dim Y_StartRest As Single
        Dim Y_RowMAX As Single
        Dim X_EndRest As Single
        Dim columnFIXWidth As Single
        Dim DivStr()() As String      ' リストビュー１行文字列を列毎に改行毎に保持
        ' 描画中の行の上端のY座標
        Dim ListViewRowToPrint As Single
        ' [X軸上] データ表示領域で列の開始ｘ位置
        X_StartRest = X_Start
        ' [X軸上] データ表示領域で列の終了ｘ位置
        X_EndRest = X_End
        ' [Y軸上] データ表示領域で列の開始ｙ位置
        Y_StartRest = Y_Start
        ' [Y軸上] データ表示領域で列の終了ｙ位置
        Y_RowMAX = Y_End

        '1行分の高さ
        intListRowCnt = Cyousei_20
        ' Row index -1 stands for the column-title row, so the first page prints the titles before
        ' item 0. A continuation page replaces this with the saved row below, so the titles are
        ' printed again only if they themselves did not fit.
        DivStringRowMaxnum = -1
        DivStr = Nothing
        '列幅(列数で割っている)
        columnFIXWidth = (X_EndRest - X_StartRest) / ListView1.Columns.Count
        ' Every column gets the same width: the grid width divided by the column count. For
        ' example, a 737-unit grid with 5 columns gives 147.4 units per column, and text is
        ' wrapped against that width.
        Dim ColDevStrCnt As Integer
        With e.Graphics

            '表頭の上にはじめの線
            .DrawLine(Pens.Black, X_StartRest, Y_StartRest, X_EndRest, Y_StartRest)

            Try
                'データがある間
                Do
                    ' i counts the text lines used on this page and starts at 0 on every call.
                    ' Each line is 20 units tall, and wrapped lines advance i as well, so Y is the
                    ' top of the next free line.
                    Y = intListRowCnt * i
                    '現在のデータ行の上部座標
                    ListViewRowToPrint = Y_StartRest + Y
                    ' On a continuation page, printing resumes at the row that did not fit on the
                    ' previous page.
                    If blnLoopflg Then
                        DivStringRowMaxnum = intWritedCnt
                        blnLoopflg = False
                    Else
                        ' The loop ends after the last item; the title row (-1) never takes this
                        ' exit.
                        If DivStringRowMaxnum > ListView1.Items.Count - 1 Then
                            Exit Do
                        End If
                    End If
                    ' Wraps every cell of the current row into DivStr and returns the line count
                    ' of the tallest cell, which sets the row's height.
                    ColDevStrCnt = GetMaxRowCnt(DivStringRowMaxnum, DivStr, columnFIXWidth, e)
                    ' For example, with Y_Start 120, Y_End 700 and i = 27, a row that wraps to 3
                    ' lines would end at 120 + 20 × 30 = 720. That reaches the limit, so the row
                    ' moves to the next page.
                    Dim listBottomDistance As Single = intListRowCnt * (i + ColDevStrCnt)  '現在項目の下端
                    Dim listBottomY As Single = Y_StartRest + listBottomDistance
                    '印刷可能領域を超えるかどうか
                    If listBottomY >= Y_RowMAX Then
                        'ページまたがりのための処理
                        intWritedCnt = DivStringRowMaxnum
                        ' The unfinished row's index is kept in intWritedCnt so that the next
                        ' PrintPage call starts with it.
                        blnLoopflg = True
                        e.HasMorePages = True
                        ' Leaving here still runs the Finally block, which frames the grid down to
                        ' the bottom of the last row drawn.
                        Exit Sub
                    End If
                    Dim intDivStringRowCnt As Integer
                    ' The row's first line uses the current i, and each further wrapped line moves
                    ' i down by one line height.
                    For intDivStringRowCnt = 0 To ColDevStrCnt - 1
                        If intDivStringRowCnt <> 0 Then
                            ' 折り返し行の分だけ行数を進め、Y座標を取り直す
                            i = i + 1
                            Y = intListRowCnt * i
                            ListViewRowToPrint = Y_StartRest + Y
                        End If
                        ' A column whose cell wrapped to fewer lines prints nothing on the extra
                        ' lines.
                        For Columncnt As Integer = 0 To UBound(DivStr)
                            If DivStringRowMaxnum = -1 Then
                                If DivStr(Columncnt).Length > intDivStringRowCnt Then
                                    ' Text starts 2 units right of the column's left edge and is
                                    ' centred vertically in its 20-unit line: the line top plus
                                    ' 10, minus half the font height.
                                    .DrawString(DivStr(Columncnt)(intDivStringRowCnt), Font_DataArea, Brushes.Black, X_StartRest + 2 + columnFIXWidth * Columncnt, CSng(ListViewRowToPrint + intListRowCnt / 2 - Font_DataArea.Height / 2), LeftAlign)
                                End If
                            Else
                                If DivStr(Columncnt).Length > intDivStringRowCnt Then
                                    .DrawString(DivStr(Columncnt)(intDivStringRowCnt), Font_DataArea, Brushes.Black, X_StartRest + 2 + columnFIXWidth * Columncnt, CSng(ListViewRowToPrint + intListRowCnt / 2 - Font_DataArea.Height / 2), LeftAlign)
                                End If
                            End If
                        Next
                    Next
                    ' 行の下に横線
                    .DrawLine(Pens.Black, X_StartRest, ListViewRowToPrint + intListRowCnt, X_EndRest, ListViewRowToPrint + intListRowCnt)
                    ' Moves to the next item, and moves i past the last line this row used.
                    DivStringRowMaxnum = DivStringRowMaxnum + 1
                    i = i + 1
                Loop
                ' All rows are printed, so the pending index is cleared and no further page is
                ' requested.
                intWritedCnt = 0
                e.HasMorePages = False
            Catch ex As Exception
            Finally
                '最後の行の下に横線
                .DrawLine(Pens.Black, X_StartRest, ListViewRowToPrint, X_EndRest, ListViewRowToPrint)
                ' Reached after normal completion, after a page break, or after an exception that
                ' the Catch above swallows. At each of these exits ListViewRowToPrint is the
                ' bottom of the last row drawn, so the frame and column rules stop there.
                For tt As Integer = 0 To ListView1.Columns.Count - 1
                    '列の区切り線
                    .DrawLine(Pens.Black, X_StartRest + columnFIXWidth * tt, Y_StartRest, X_StartRest + columnFIXWidth * tt, ListViewRowToPrint)
                Next
                '一番左の列の左辺
                .DrawLine(Pens.Black, X_StartRest, Y_StartRest, X_StartRest, ListViewRowToPrint)
                '最後の列の一番右の辺
                .DrawLine(Pens.Black, X_EndRest, Y_StartRest, X_EndRest, ListViewRowToPrint)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' 印刷時に表示されるヘッダーとフッターを設定する
    ''' </summary>
    ''' <param name="e">印刷時に利用するイベントの PrintPageEventArgs</param>
    ''' <remarks> </remarks>
    Private Sub WriteHeaderFooter(ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal Title As String)

        ' ページ左上Y座標
        Dim HeaderPoint As Single
        Dim HorizontalLineY As Single
        Dim ListDataTopY As Single
        Dim ListDataEndY As Single

        ' A 2-unit pen for the rules that separate the header and footer from the grid; it is
        ' disposed later in this method.
        Dim YokosenPen As Pen = New Pen(Color.Black, 2)

        ' Incremented here so the footer shows the number of the page being drawn.
        CurrentPage = CurrentPage + 1

        ' The grid runs from 40 units right of the margin to X_End = pX + 40 + pW - 90. For
        ' example, pX 0 and pW 827 give a grid from 40 to 777.
        X_Start = pX + 40
        X_End = X_Start + pW - 90

        ' Half the grid width, rounded by CInt. The page number's right edge is placed at this
        ' point, so the number sits just left of the centre.
        Dim HeeterCntPoint As Single = CInt((X_End - X_Start) / 2)              'ページ番号表示P点
        ' The header is laid out in multiples of the header font height: the date at 1, the rule
        ' at 2 and the title at 4. The footer rule sits four footer-font heights above the bottom
        ' of the margin area.
        HeaderPoint = pY + Font_Header.Height '文字列２表示P点
        HorizontalLineY = pY + Font_Header.Height * 2 'ヘッダーとエリアとの境目を表す横線のY座標
        ListDataTopY = pY + Font_Header.Height * 4   '区分文字列の行のY座標
        ' The grid's limits are derived from these positions below. Y_Start is one data-font
        ' height under the title, and Y_End is one data-font height plus 5 above the footer rule.
        ListDataEndY = pY + pH - Font_Footer.Height * 4 '矩形余白下部の行のY座標

        '文字列１
        e.Graphics.DrawString("", Font_Header, Brushes.Black, X_Start, HeaderPoint, LeftAlign)

        '文字列２   ヘッダー部に印字される日付
        Dim strLine2 As String = "DATE : " & Date.Today.ToString("yy/MM/dd")
        '「DATE : 年/月/日」を表示。          
        e.Graphics.DrawString(strLine2, Font_Header, Brushes.Black, X_End - GetHeaderStrWidth(strLine2, e), HeaderPoint, LeftAlign)

        '「DATE : 年/月/日」の下部の横線描画   
        e.Graphics.DrawLine(YokosenPen, X_Start, HorizontalLineY, X_End, HorizontalLineY)

        '区分文字列 	   ヘッダー部に印字されるデータ名称 	      			      				
        e.Graphics.DrawString(Title, Font_Header, Brushes.Black, X_Start, ListDataTopY)
        'フッターとの境目を表す横線
        e.Graphics.DrawLine(YokosenPen, X_Start, ListDataEndY, X_End, ListDataEndY)
        'フッター部に印字されるページ番号
        e.Graphics.DrawString(CurrentPage.ToString, Font_Footer, Brushes.Black, X_Start + HeeterCntPoint - GetHeaderStrWidth(CurrentPage.ToString, e), pY + pH - Font_Footer.Height * 1)

        'データが描画できる始点座標
        Y_Start = ListDataTopY + Font_DataArea.Height
        '文章の最終行と矩形下部の距離が5px以下にならないようにする。
        Y_End = ListDataEndY - Font_DataArea.Height - 5

        YokosenPen.Dispose()

        '文字列 描画の初期設定
        LeftAlign.Dispose()
        RightAlign.Dispose()
        ' Both string formats are replaced on every page, and RightAlign gets its Far alignment
        ' here.
        LeftAlign = New System.Drawing.StringFormat(Drawing.StringFormatFlags.NoClip)
        RightAlign = New System.Drawing.StringFormat(LeftAlign)
        RightAlign.Alignment = StringAlignment.Far

    End Sub

    ''' <summary>
    ''' 各列のデータ行における最大の改行数を求める
    ''' </summary>
    ''' <param name="intListRowCnt">現在描画対象のデータ行</param>
    ''' <param name="DivStr">改行された文字列が格納されるコレクション（文字列配列をさらに配列（コレクション）で受け取る格好）</param>
    ''' <param name="MaxColWidth">列幅（改行を考慮する幅）</param>
    ''' <param name="e">印刷時に利用するイベント自体の PrintPageEventArgs</param>
    ''' <returns>最大改行数</returns>
    ''' <remarks></remarks>
    Private Function GetMaxRowCnt(ByVal intListRowCnt As Integer, ByRef DivStr()() As String, ByVal MaxColWidth As Single, ByVal e As Drawing.Printing.PrintPageEventArgs) As Integer
        ' Holds the raw text of one printed row: the column titles for index -1, otherwise one
        ' sub-item per column, read by column index.
        Dim LineArray(ListView1.Columns.Count - 1) As String
        For i As Integer = 0 To LineArray.Length - 1
            If intListRowCnt = -1 Then
                LineArray(i) = ListView1.Columns.Item(i).Text
            Else
                LineArray(i) = ListView1.Items.Item(intListRowCnt).SubItems.Item(i).Text
            End If
        Next

        Dim ListViewStrDiv() As String
        ' DivStr is rebuilt for the caller, with one array of wrapped lines per column.
        ReDim DivStr(ListView1.Columns.Count - 1)
        Dim intDivStrCnt(ListView1.Columns.Count - 1) As Integer

        ' 列の数だけ行の改行後を数え、列順に添わせる
        For i As Integer = 0 To DivStr.Length - 1
            ListViewStrDiv = Nothing
            ' ListViewStrDiv is reset to Nothing so that Fit_Width, which grows it with ReDim
            ' Preserve, starts from an empty array for each cell.
            Fit_Width(LineArray(i), MaxColWidth, ListViewStrDiv, e)
            ' 改行後の文字列が入る
            DivStr(i) = ListViewStrDiv
            ' 改行回数を保持。
            intDivStrCnt(i) = DivStr(i).Length
        Next

        ' Sorting ascending puts the largest count last. For example, counts 1, 3, 2 sort to 1, 2,
        ' 3, so the row needs 3 lines.
        Array.Sort(intDivStrCnt) ' 昇順

        Return intDivStrCnt(intDivStrCnt.Length - 1)

    End Function

    ''' <summary>
    ''' 幅に収めるための処理
    ''' </summary>
    ''' <param name="strLongString">いじられる（改行をもっていない状態）項目</param>
    ''' <param name="intMAXWidth">リストにおける列幅（改行を考慮する幅）</param>
    ''' <param name="strRowData">改行された文字列が格納される配列</param>
    ''' <param name="e">印刷時に使われる地点のイベント</param>
    ''' <remarks></remarks>
    Private Sub Fit_Width(ByVal strLongString As String, ByVal intMAXWidth As Single, ByRef strRowData() As String, ByVal e As Drawing.Printing.PrintPageEventArgs)

        ' Number of output lines produced so far across all segments of the cell; it starts at 0
        ' on each call.
        Dim strRowDataDivCnt As Integer
        Dim intMojiCnt As Integer
        Dim intStrWidth As Integer  'セル幅
        Dim strToukou As String    '戻り値

        Dim strData As String       '対象データ作業用

        Dim MeasureSizeW As Integer

        Dim strRow As String()
        strToukou = ""
        ' Each line feed in the cell always starts a new output line, and each segment is then
        ' wrapped on its own.
        strRow = Split(strLongString, ControlChars.Lf, -1)
        For i As Integer = 0 To UBound(strRow)
            intMojiCnt = 0

            ' 文字列の幅を求める
            intStrWidth = GetStrWidth(strRow(i), e)

            ' A segment wider than 90% of the column is wrapped; a narrower one is kept whole. An
            ' empty segment measures 0 and becomes one empty line, so every cell yields at least
            ' one line.
            If intStrWidth > intMAXWidth * 0.9 Then

                '1文字づつ幅取得
                Do
                    ' When the segment's characters run out, whatever is still collected is stored
                    ' as its last line.
                    If intMojiCnt > strRow(i).Length - 1 Then
                        ' 残りの文字列を改行後の文字列として格納する
                        ReDim Preserve strRowData(strRowDataDivCnt)
                        strRowData(strRowDataDivCnt) = strToukou
                        strToukou = ""
                        strRowDataDivCnt = strRowDataDivCnt + 1
                        Exit Do
                    End If
                    strData = strToukou & strRow(i)(intMojiCnt)
                    ' This per-character check measures without the page's Graphics, unlike the
                    ' first width check, so the two measurements can differ slightly.
                    Dim size As Size = System.Windows.Forms.TextRenderer.MeasureText(strData, Font_DataArea)

                    MeasureSizeW = size.Width

                    ' 列幅に十分な余裕がない場合、改行が必要となる
                    If MeasureSizeW > intMAXWidth * 0.9 Then
                        ReDim Preserve strRowData(strRowDataDivCnt)
                        'スペースがあったら折り返す。
                        For z As Integer = strToukou.Length - 1 To 0 Step -1
                            If strToukou(z).Equals(" "c) Then
                                ' Moves the break to just after the last space. The characters
                                ' after the space are dropped from this line and the index is
                                ' rewound by their count, so they are read again for the next
                                ' line. For example, with "ab cd" collected and the next character
                                ' overflowing, z is 2, two characters are dropped, "ab " is stored
                                ' and reading resumes at "c".
                                intMojiCnt = intMojiCnt - ((strToukou.Length - 1) - z)
                                strToukou = Microsoft.VisualBasic.Left(strToukou, z + 1)
                                Exit For
                            End If
                        Next

                        ' When there is no space, the line is cut just before the character that
                        ' overflowed, and that character starts the next line.
                        strRowData(strRowDataDivCnt) = strToukou
                        strToukou = ""
                        strRowDataDivCnt = strRowDataDivCnt + 1
                    End If
                    ' Appends the current character, which after a break is the first character of
                    ' the new line.
                    strToukou = strToukou & strRow(i)(intMojiCnt)
                    intMojiCnt = intMojiCnt + 1
                Loop
            Else
                ' The segment fits, so it is stored unchanged as one line.
                ReDim Preserve strRowData(strRowDataDivCnt)
                ' サイズに余裕があった場合、改行後の文字列として格納する
                strRowData(strRowDataDivCnt) = strRow(i)
                strRowDataDivCnt = strRowDataDivCnt + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' 引数の文字列幅を求める
    ''' </summary>
    ''' <param name="strArg">幅を求める文字列</param>
    ''' <param name="e">印刷に利用するイベント</param>
    ''' <returns>幅</returns>
    ''' <remarks></remarks>
    Private Function GetStrWidth(ByVal strArg As String, ByVal e As Drawing.Printing.PrintPageEventArgs) As Single

        ' Measured against the printer page's Graphics with the data font, so the width is in the
        ' same units as the page layout.
        Return System.Windows.Forms.TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea).Width

    End Function

    ''' <summary>
    '''　引数の文字列幅(ヘッダー用)を求める
    ''' </summary>
    ''' <param name="strArg">幅を求める文字列</param>
    ''' <param name="e">印刷に利用するイベント</param>
    ''' <returns>幅</returns>
    ''' <remarks></remarks>
    Private Function GetHeaderStrWidth(ByVal strArg As String, ByVal e As Drawing.Printing.PrintPageEventArgs) As Single

        ' Used to right-align the date against X_End and to position the page number.
        Return System.Windows.Forms.TextRenderer.MeasureText(e.Graphics, strArg, Font_Header).Width

    End Function

    ''' <summary>
    ''' 引数の文字列幅(データやテーブル見出し用)を求める
    ''' </summary>
    ''' <param name="strArg">幅を求める文字列</param>
    ''' <param name="e">印刷に利用するイベント</param>
    ''' <returns>幅</returns>
    ''' <remarks></remarks>
    Private Function GetDataStrWidth(ByVal strArg As String, ByVal e As Drawing.Printing.PrintPageEventArgs) As Single

        Return System.Windows.Forms.TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea).Width

    End Function
#Region "イベントハンドラ"
    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>データの復元</remarks>
    Private Sub ErrorListDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the rows only at this point, after ShowDialog has built the columns for the mode.
        RefleshList(_errLists)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CSV保存ボタンが押されたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CSV_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CSV_Button.Click
        Dim path As String

        ' Seeds the path, but SaveCSVFileDialog overwrites it with the dialog's choice, and
        ' nothing is written unless it returns True.
        path = _userFileFolder
        If SaveCSVFileDialog(path) = True Then
            PutCSVFile(path)
        End If

    End Sub

    ''' <summary>
    ''' 印刷ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click

        Dim pd As Drawing.Printing.PrintDocument = Nothing
        Dim ppd As PrintDialog = New PrintDialog()

        Try
            ' Builds the document and resets the print state before the printer dialog opens, so
            ' the dialog edits this document's settings.
            PrintSettings(e, pd)

            ppd.Document = pd
            ppd.AllowPrintToFile = False
            If ppd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Print raises PrintPage once per page until HasMorePages comes back False.
                pd.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try

        ' The document is disposed whether or not the user printed.
        pd.Dispose()
    End Sub

    ''' <summary>
    ''' 実際に印刷を行うメソッド
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub evt_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles pDoc.PrintPage


        '印刷範囲の左上X座標
        pX = e.MarginBounds.X
        '印刷範囲の左上Y座標
        pY = e.MarginBounds.Y
        '印刷範囲の幅
        pW = e.MarginBounds.Width
        '印刷範囲の高さ
        pH = e.MarginBounds.Height

        ' The margin bounds are stored in fields first, because WriteHeaderFooter, called from
        ' PrintListView, derives the page layout from them.
        PrintListView(e)

    End Sub

#End Region

End Class
