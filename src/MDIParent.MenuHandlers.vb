' Prints page headers and footers, a boxed file-information table and a memo split across pages,
' and handles the MDI parent's menus by opening dialogs, toggling panels and saving settings. For
' each printed page, PrintHeaderFooter first advances the shared page counter and returns the
' vertical band left free between header and footer. GetPrintPage_FileInfo then draws into that
' band and sets HasMorePages, keeping its resume position in a static variable that
' Print_Init_FileInfo resets through a one-shot flag. Most DropDownOpening handlers read
' _monitorStatus and pass a disabled state while it is above MonitorStatus.None. Several
' initialisation handlers require a confirmation message and a PasswordDialog before they open the
' communication dialog.
Imports System.Text

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

#Region "印刷"
    ''' <summary>
    ''' Draws one page's header (title, file name, type, optional control-CPU mode, unit and
    ''' parameter versions, page number and rule) and footer (rule and print date). It returns
    ''' through headerEnd and footerStart the band between them for body drawing. Every call counts
    ''' as a new page, so the page number keeps rising across jobs unless _currentPage is set back
    ''' before printing starts.
    ''' </summary>
    Private Sub PrintHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal title As String, ByRef headerEnd As Integer, ByRef footerStart As Integer)

        ' The counter rises before anything is drawn, so the first page printed after _currentPage
        ' is zero shows 1.
        _currentPage += 1

        Dim tmpString As String

        Dim stFontType As System.Drawing.Font                                                       'フォント種類
        Dim stFontTypeArrow As System.Drawing.Font                                                  'フォント種類
        Dim nFooterBaseY As Integer                                                                 'Y座標(フッタ下端)
        Dim nRightBottom As Integer                                                                 'Y座標(Rightフッタ)
        Dim nLeftBottom As Integer                                                                  'Y座標(Leftフッタ)
        Dim nRightBaseX As Integer                                                                  'X座標(Rightフッタを開始するX座標)
        Dim nHdrBaseY As Integer                                                                    'Y座標(ヘッダ)
        Dim nHdrBaseX As Integer                                                                    'X座標(ヘッダ)

        Dim X1 As Integer
        Dim Y1 As Integer
        Dim Y2 As Integer
        Dim Y3 As Integer
        Dim Y4 As Integer
        Dim Y5 As Integer
        Dim Y6 As Integer
        Dim X2 As Integer

        Dim dlltype_PAR As L5A_MNG.IL5A_Host.DLLType
        Dim strPage As String
        Dim strDllParaVer As String
        Dim strCTLMD As String
        Dim strUnitVer As String
        Dim strText As String

        Dim InvlidatedArrow As Size
        Dim Arrow As Pen
        Dim TopX As Integer
        Dim EndX As Integer

        Dim rect As Rectangle

        'ヘッダのX座標左と右を取得
        rect = e.MarginBounds
        ' The drawable span is inset 40 from the left margin and ends 50 short of the right
        ' margin. With MarginBounds X=100 and Width=650, TopX is 140 and EndX is 700, a span of
        ' 560.
        TopX = rect.X + 40
        EndX = TopX + e.MarginBounds.Width - 90

        'ブラックスクリエイト対応
        Arrow = New Pen(Color.Black, 3)

        stFontType = New System.Drawing.Font(Me.Font.Name, 8, FontStyle.Bold)
        stFontTypeArrow = New System.Drawing.Font(Me.Font.Name, 5, FontStyle.Regular)
        nHdrBaseX = TopX
        ' The right column base is the midpoint of the span: in the example, 140 + 560/2 = 420,
        ' and right-hand items are drawn 150 further in, at 570. The Double produced by / is
        ' rounded when it is stored in the Integer.
        nRightBaseX = TopX + (EndX - TopX) / 2
        rect = e.MarginBounds
        nHdrBaseY = rect.Y
        ' Header rows are stacked one bold-font height apart below the title row. Y4 and Y6 reuse
        ' Y3 and Y5, so the right-hand items share a row with the left-hand ones. X2 is a vertical
        ' position: the header rule sits one font height plus 2 below the last header row.
        Y1 = nHdrBaseY + stFontType.Height
        Y2 = Y1 + stFontType.Height * 1 + 2    'ファイル名
        Y3 = Y1 + stFontType.Height * 2 + 2    'タイプ
        Y4 = Y3
        Y5 = Y1 + stFontType.Height * 3 + 2    'ユニットVer
        Y6 = Y5
        X2 = Y1 + stFontType.Height * 4 + 4
        X1 = TopX
        rect = e.MarginBounds
        nFooterBaseY = rect.Y + e.MarginBounds.Height
        ' The footer rule sits four small-font heights above the bottom margin, and the print date
        ' starts one such height below it, so the date stays inside the margin bounds.
        nRightBottom = nFooterBaseY - stFontTypeArrow.Height * 4
        nLeftBottom = nFooterBaseY - stFontTypeArrow.Height * 3

        e.Graphics.DrawString(title, stFontType, System.Drawing.Brushes.Black, nHdrBaseX, Y1)

        'ファイル名
        tmpString = String.Empty
        ' A file name that is empty or Nothing prints the new-file resource text instead.
        If String.IsNullOrEmpty(_l5aStatus.FileName) Then
            tmpString = My.Resources.NEWFILE
        Else
            tmpString = _l5aStatus.FileName
        End If
        tmpString = My.Resources.PRINT_HEADER_FILE_NAME & tmpString
        e.Graphics.DrawString(tmpString, stFontType, System.Drawing.Brushes.Black, nHdrBaseX, Y2)

        'タイプ
        strText = String.Empty
        strText = My.Resources.PRINT_HEADER_TYPE & GetMSCodeString(_L5AWorkData.SystemData)
        e.Graphics.DrawString(strText, stFontType, System.Drawing.Brushes.Black, nHdrBaseX, Y3)

        '制御CPUモード
        dlltype_PAR = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL, _L5AWorkData.SystemData.SYSCODE_STD.SYS_TYPE1)
        ' The control-CPU mode is printed only when the model and first type code map to one of
        ' these three DLL types; for any other series the right side of that row stays blank.
        If dlltype_PAR = L5A_MNG.IL5A_Host.DLLType.F3LR31 Or dlltype_PAR = L5A_MNG.IL5A_Host.DLLType.FX3U Or dlltype_PAR = L5A_MNG.IL5A_Host.DLLType.FX5U Then
            strCTLMD = String.Empty
            strCTLMD = My.Resources.PRINT_HEADER_MODE & GetCTLMDString(_L5AWorkData.SystemData)
            e.Graphics.DrawString(strCTLMD, stFontType, System.Drawing.Brushes.Black, nRightBaseX + 150, Y4)
        End If
        'ユニットVer
        strUnitVer = String.Empty
        strUnitVer = My.Resources.PRINT_HEADER_UNIT_VER & _L5AWorkData.SystemData.SYS_HVER
        e.Graphics.DrawString(strUnitVer, stFontType, System.Drawing.Brushes.Black, nHdrBaseX, Y5)

        'パラメータVer
        strDllParaVer = String.Empty
        strDllParaVer = My.Resources.PRINT_HEADER_PARAM_VER & _L5AWorkData.SystemData.PARA_VER
        e.Graphics.DrawString(strDllParaVer, stFontType, System.Drawing.Brushes.Black, nRightBaseX + 150, Y6)

        'ページ数
        strPage = My.Resources.PRINT_HEADER_PAGE & _currentPage.ToString
        ' The page label is right-aligned by subtracting its TextRenderer-measured width from the
        ' span end, and it shares the row with the file name.
        InvlidatedArrow = TextRenderer.MeasureText(e.Graphics, strPage, stFontType)
        e.Graphics.DrawString(strPage, stFontType, System.Drawing.Brushes.Black, nHdrBaseX + (EndX - TopX) - InvlidatedArrow.Width, Y2)

        '境界線
        e.Graphics.DrawLine(Arrow, nHdrBaseX, X2, nHdrBaseX + (EndX - TopX), X2)
        e.Graphics.DrawLine(Arrow, X1, nRightBottom, X1 + (EndX - TopX), nRightBottom)

        '作成日時
        e.Graphics.DrawString(_printDate, stFontTypeArrow, System.Drawing.Brushes.Black, X1, nLeftBottom)

        ' headerEnd leaves one bold-font height of space under the header rule, and footerStart
        ' stops the body one small-font height plus 5 above the footer rule. GetPrintPage_FileInfo
        ' places its table and breaks its memo using these two values.
        headerEnd = CInt(X2 + stFontType.Height)
        footerStart = CInt(nRightBottom - stFontTypeArrow.Height - 5)

        ' The pen and both fonts are created for each page and released here, so each call owns
        ' its own drawing objects.
        Arrow.Dispose()
        stFontType.Dispose()
        stFontTypeArrow.Dispose()

    End Sub

    ''' <summary>
    ''' Forwards to GetPrintPage_FileInfo with the band bounded by the header and footer.
    ''' </summary>
    Private Sub PrintFileInfo(ByVal CloneWorkdata As jp.co.welbetor.[is].LL50A.L5A_FileInfo, ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer)
        GetPrintPage_FileInfo(CloneWorkdata, e, headerEnd, footerStart)
    End Sub

    Private Sub Print_Init_FileInfo()
        ' Sets the flag that makes the next GetPrintPage_FileInfo call start again from the table.
        ' Without it, a job started after an interrupted one would resume partway through the
        ' memo.
        PrintInitialize_FileInfo = True
    End Sub

    ''' <summary>
    ''' プリントファイルに渡す値を返す。
    ''' </summary>
    Public Sub GetPrintPage_FileInfo(ByVal CloneWorkdata As jp.co.welbetor.[is].LL50A.L5A_FileInfo, ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer)

        ' Draws the file-information table on the first page, then as much of the memo as fits
        ' above footerStart, continuing on later pages from the remembered line. The layout uses
        ' the same inset span as the header: 40 in from the left margin, with width
        ' MarginBounds.Width - 90.
        Const PRINT_TEXTSIZE_NORMAL = 10

        Dim toPrint As StringBuilder                                                                'ページ毎の出力文字列
        Dim stFontType As System.Drawing.Font                                                       'フォント種類
        Dim nY1 As Integer                                                                          'Y座標
        Dim nY2 As Integer                                                                          'Y座標
        Dim nX1 As Integer                                                                          'X座標
        Dim pen As Pen                                                                              '枠線(太さ)
        Dim nLineHeigth As Integer                                                                  'フォントの間隔
        Dim nMargineX1 As Integer                                                                   '左マージンX座標
        Dim nMargineX2 As Integer                                                                   '右マージンX座標
        Dim stFontStrings() As String                                                               'フォント種類

        Dim rect As Rectangle

        Dim PrintWidth As Integer                                                                   '往復Dioの幅
        Dim temp_length As Integer

        Static printLineIndex As Integer = 0                                                        '印刷開始行


        ' The one-shot flag set by Print_Init_FileInfo is consumed here, so only the next page
        ' after it is forced back to the start.
        If PrintInitialize_FileInfo = True Then
            printLineIndex = 0
            PrintInitialize_FileInfo = False
        End If


        rect = e.MarginBounds
        nMargineX1 = rect.X + 40
        nMargineX2 = nMargineX1 + e.MarginBounds.Width - 90

        pen = New Pen(Color.Black, 1)

        stFontType = New System.Drawing.Font(Me.Font.Name, PRINT_TEXTSIZE_NORMAL, FontStyle.Regular)
        nY1 = headerEnd                 'ヘッダの下部
        ' nX1 splits each table row in half: titles start at the left margin and values at the
        ' midpoint.
        nX1 = nMargineX1 + ((nMargineX2 - nMargineX1) / 2)
        nLineHeigth = 20
        PrintWidth = nMargineX2 - nMargineX1
        ' Centres text vertically in a 20-unit row. With a font height of 16 the offset is 10 - 8
        ' = 2, so text starts 2 below the row's top edge; a font taller than 20 gives a negative
        ' offset.
        temp_length = (nLineHeigth / 2) - (stFontType.Height / 2)    'テキストの高さ位置調整
        nY2 = nY1 + temp_length

        '初回印刷時
        If printLineIndex = 0 Then
            '使用機種
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            ' The table is drawn only when printLineIndex is 0. It consists of a full-width
            ' FileInfo box, a blank row, ten title/value rows split at nX1, and a full-width
            ' OverView box, each row 20 high.
            e.Graphics.DrawString(CloneWorkdata.FileInfo, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            ' Two row heights are skipped here, leaving one blank row between the FileInfo box and
            ' the title/value rows.
            nY1 += nLineHeigth * 2
            nY2 = nY1 + temp_length
            'ユーザー名
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.UserNameTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.UserName, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '納入先名
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.DeliveryTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.Delivery, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            'デバイス名
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.DeviceTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.Device, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '形名
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.ModelTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.Model, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '注文番号
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.OrderNumberTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.OrderNumber, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            'シリアル番号
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.SerialNumberTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.SerialNumber, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '作成者
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.AuthorTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.Author, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '作成日時
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.CreationDateTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.CreationDate, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '文書番号
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.ManualNumberTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.ManualNumber, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            'リビジョン番号(rev.)
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.RevNumberTitle, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
            e.Graphics.DrawLine(pen, nX1, nY1, nX1, nY1 + nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.RevNumber, stFontType, System.Drawing.Brushes.Black, nX1, nY2)
            nY1 += nLineHeigth
            nY2 = nY1 + temp_length
            '概要
            e.Graphics.DrawRectangle(pen, nMargineX1, nY1, PrintWidth, nLineHeigth)
            e.Graphics.DrawString(CloneWorkdata.OverView, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)
        End If
        ' Leaves one row height below the OverView box, or below the header band on continuation
        ' pages, where the memo starts.
        nY1 += nLineHeigth

        'コメント
        toPrint = New StringBuilder    '初期化
        Dim footerEnd As Integer = nY1
        ' In the first pass each memo line is wrapped by FixString and each resulting piece is
        ' followed by a newline. The re-split array therefore ends with one extra empty entry that
        ' also counts toward height: a one-line memo gives two entries.
        stFontStrings = Split(CloneWorkdata.Memo, vbNewLine)
        For line As Integer = 0 To stFontStrings.Count - 1
            ' The wrap limit is MarginBounds.Width plus 200; with a margin width of 650, character
            ' widths accumulate up to 850 before a break.
            toPrint.Append(Me.FixString(stFontStrings(line), stFontType, e.MarginBounds.Width + 200, e))
            toPrint.Append(vbNewLine)
        Next

        stFontStrings = Split(toPrint.ToString, vbNewLine)
        toPrint = New StringBuilder
        ' The second pass walks the wrapped lines from the resume index, and Math.Max turns the -1
        ' marker into 0. footerEnd grows by one font height per line and is tested before the line
        ' is added, so only whole lines are placed. For example, with nY1 at 300, font height 16
        ' and footerStart 350, the lines ending at 316, 332 and 348 fit, and the fourth (364)
        ' moves to the next page.
        For line As Integer = Math.Max(printLineIndex, 0) To stFontStrings.Count - 1
            footerEnd = CInt(footerEnd + stFontType.Height)   'nLineHeigthではなく、フォントの長さを加算
            ' The line that would cross footerStart is not drawn. Its index is kept so the next
            ' page starts with it (line 0 is kept as -1 so the table is not drawn again), and
            ' HasMorePages asks the framework for another call.
            If footerEnd > footerStart Then
                e.HasMorePages = True
                printLineIndex = line
                If line = 0 Then printLineIndex = -1
                Exit For
            Else
                toPrint.Append(stFontStrings(line) & vbNewLine)
            End If
            ' Reaching the last entry without overflowing ends the job and clears the resume
            ' index, so the next job starts with the table again.
            If line >= stFontStrings.Count - 1 Then
                e.HasMorePages = False
                printLineIndex = 0
            End If
        Next

        nY2 = nY1 + temp_length

        ' All lines that fit are drawn with one DrawString call starting at the memo's top, using
        ' the same centring offset as the table rows.
        e.Graphics.DrawString(toPrint.ToString, stFontType, System.Drawing.Brushes.Black, nMargineX1, nY2)

        pen.Dispose()
        stFontType.Dispose()

    End Sub

    ''' <summary>
    ''' コメントが最大幅を超える場合は改行コードを打つ
    ''' </summary>
    ''' <param name="text">コメント</param>
    ''' <param name="fontSize">フォントサイズ</param>
    ''' <param name="maxWidth">最大幅</param>
    ''' <param name="e">PrintPageEventArgs</param>
    ''' <returns>文字列</returns>
    Private Function FixString(ByVal text As String, ByVal fontSize As Font, ByVal maxWidth As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As String

        ' Breaks text character by character. Each character's TextRenderer width is added to a
        ' running total; when the total passes maxWidth, a newline is written before the current
        ' character and the total restarts at zero. With maxWidth 30 and every character 10 wide,
        ' totals of 10, 20 and 30 keep the first three characters together, and the fourth (40)
        ' starts a new line. An empty text returns an empty string.
        Dim returnString As New StringBuilder
        Dim counter As Integer = 0
        For i As Integer = 0 To text.Length - 1
            counter += TextRenderer.MeasureText(e.Graphics, CType(text(i), String), fontSize).Width
            If counter > maxWidth Then
                counter = 0
                returnString.Append(vbNewLine)
            End If
            returnString.Append(text.Substring(i, 1))
        Next

        FixString = returnString.ToString

    End Function
#End Region

#Region "環境設定  で設定された情報の配分 （対象となるフォームにあらかじめ実装されている。）"
    Private Sub EnvironmentalSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnvironmentalSettingToolStripMenuItem.Click
        ShowDialogOptionDialog()
    End Sub
#End Region

#Region "ウィンドウ"
#Region "表示"
#Region "ツールバー"
    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The item's Checked state at the time of the click is copied to VisibleToolBar, and that
        ' property decides what is shown.
        VisibleToolBar = ToolBarToolStripMenuItem.Checked
    End Sub
#End Region

#Region "ステータスバー"
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        ' The same pattern drives the status bar through VisibleStatusBar.
        VisibleStatusBar = StatusBarToolStripMenuItem.Checked
    End Sub
#End Region
#End Region

#End Region

#Region "プロジェクト"

#Region "出荷時（工場出荷時）初期化"

    Private Sub UserDefaultSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserDefaultSettingToolStripMenuItem.Click

        ' Resetting to user defaults needs two confirmations: the OK/Cancel message, then a
        ' PasswordDialog given the MD5 hash from the L5A_MNG helper. The download starts only if
        ' both return OK.
        Dim messageResult As MsgBoxResult = NeptuneMsgBox(My.Resources.MSG_N_SET_USERDEF, _
                                                         MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        If messageResult = MsgBoxResult.Ok Then
            Dim dialog As PasswordDialog = New PasswordDialog
            dialog.Host = Me
            dialog.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(NEPTUNE_INITIALIZED_SET_PASS)
            Dim result As DialogResult = dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmUserDefault)
            ' The dialog is disposed right after ShowDialog because a modal form is not disposed
            ' when it closes; its result is read before disposal.
            dialog.Dispose()
            If result = DialogResult.OK Then
                ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_UserDefault)
            End If
        End If
    End Sub

    Private Sub FactoryShipmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FactoryShipmentToolStripMenuItem.Click

        ' Uses the same two-step confirmation as the user-default handler, with its own message,
        ' password constant and window type, and leads to the factory-initialisation download.
        Dim messageResult As MsgBoxResult = NeptuneMsgBox(My.Resources.MSG_N_INIT_FACTORY, _
                                                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        If messageResult = MsgBoxResult.Ok Then
            Dim dialog As PasswordDialog = New PasswordDialog
            dialog.Host = Me
            dialog.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(NEPTUNE_INITIALIZED_PASS)
            Dim result As DialogResult = dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmInitializeFactory)
            dialog.Dispose()
            If result = DialogResult.OK Then
                ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_INIT_FACTORY)
            End If
        End If
    End Sub

#End Region

#End Region

#Region "情報ウィンドウ"
    Private Sub UserDefalutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserDefalutToolStripMenuItem.Click
        ' The same two-step confirmation again, here ending in the user-default initialisation
        ' download.
        Dim messageResult As MsgBoxResult = NeptuneMsgBox(My.Resources.MSG_N_INIT_USERDEF, _
                                                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        If messageResult = MsgBoxResult.Ok Then
            Dim dialog As PasswordDialog = New PasswordDialog
            dialog.Host = Me
            dialog.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(NEPTUNE_INITIALIZED_USER_PASS)
            Dim result As DialogResult = dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmInitializeUserDefault)
            dialog.Dispose()
            If result = DialogResult.OK Then
                ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_INIT_USERDEF)
            End If
        End If
    End Sub

#End Region

#Region "ヘルプ"
    ''' <summary>
    ''' ヘルプ   ＞   バージョン情報
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click, AboutToolStripMenuItem.Click
        Dim aboutBox As New AboutBox       ' バージョン情報ボックスを開く
        ' Plugin information from the LAD, LLP, MNT, PAR and STP plugins and the application
        ' version are handed to the box before it is shown modally and then disposed.
        aboutBox.pluginLADInfo = pluginLAD.PluginInfo
        aboutBox.pluginLLPInfo = pluginLLP.PluginInfo
        aboutBox.pluginMNTInfo = pluginMNT.PluginInfo
        aboutBox.pluginPARInfo = pluginPAR.PluginInfo
        aboutBox.pluginSTPInfo = pluginSTP.PluginInfo
        aboutBox.LL50ARev = LL50AVersion
        aboutBox.ShowDialog()
        aboutBox.Dispose()

    End Sub
#End Region

#Region "ツール"

#Region "環境"
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
#End Region

#Region "テーブル一覧"
    Private Sub TableListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableListToolStripMenuItem.Click
        Dim box As New TableListDialog
        box.ShowDialog()
        box.Dispose()
    End Sub
#End Region

#Region "メニュー イベント"
    ''' <summary>
    ''' Metsuke Downsurm 2nd
    ''' ツールメニューのオープン時に、DBCS設定・IME設定を行う。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolsMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMenu.DropDownOpening

        'L5Aマネージャーと本体でクラス型は異なるため生成。  AKN-123
        Dim L5ALocale As New L5A_MNG.IL5A_Host.LocaleCheck

        'L5Aマネージャーから、DBCS環境かチェックし設定。  AKN-123
        InputModeToolStripMenuItem.Visible = L5ALocale.DbcsEnabled

        ' The input-mode item is hidden outside DBCS locales and also removed from the Tools
        ' drop-down on that opening.
        If False = L5ALocale.DbcsEnabled Then
            ToolsMenu.DropDownItems.Remove(InputModeToolStripMenuItem)
        End If

        'メニュー項目のEnabledを設定する。
        Dim enabled As Boolean = True
        ' While monitoring (any status above None) the enabled flag is False, and the monitoring
        ' condition itself is also passed as the second argument.
        If _monitorStatus > MonitorStatus.None Then
            enabled = False
        End If
        ToolMenuItemEnabled(enabled, _monitorStatus > MonitorStatus.None)

    End Sub
    ''' <summary>
    ''' Metsuke Downsurm 2nd
    '''日本語入力モードを設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InputModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputModeToolStripMenuItem.Click

        ' The checked state is stored in _l5aStatus before ChangeImeMode runs, so that call sees
        ' the new value.
        _l5aStatus.DisableImeMode = InputModeToolStripMenuItem.Checked

        'モードEnum値合わせ。  AKN-123
        ChangeImeMode()

    End Sub

    Private Sub EditMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditMenu.DropDownOpening

        ' Cut availability starts from the active edit control's setting and is forced off while
        ' monitoring; whether the status is Online is passed as a third flag.
        Dim CutEnabled As Boolean = GetEditControlEnabledSetting()

        If _monitorStatus > MonitorStatus.None Then
            CutEnabled = False
        End If
        'メニュー項目のEnabled設定を行う。
        EditMenuItemEnabled(CutEnabled, _monitorStatus > MonitorStatus.None, (_monitorStatus = MonitorStatus.Online))

        'メニュー項目のVisible設定を行う。（STPプラグイン側で実装）
        If Not IsNothing(pluginSTP) Then
            ' The STP plugin then adjusts item visibility; this step is skipped when the plugin is
            ' not loaded.
            pluginSTP.EditMenu_DropDownOpening(sender, e)
        End If

    End Sub
#End Region

#Region "切り取り"
    ''' <summary>
    ''' Menu items and toolbar buttons share these handlers, so each edit action has a single entry
    ''' point in Cut, Copy, Paste or Delete.
    ''' </summary>
    Private Sub CutToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click, CutToolStripButton.Click
        Cut()
    End Sub
#End Region

#Region "コピー"
    Private Sub CopyToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripButton.Click
        Copy()
    End Sub
#End Region

#Region "貼り付け"
    Private Sub PasteToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click, PasteToolStripButton.Click
        Paste()
    End Sub
#End Region

#Region "削除"
    Private Sub DeleteToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click, DeleteToolStripButton.Click
        Delete()
    End Sub
#End Region

#Region "レジスタ・参考情報ウィンドウ"

    Private Sub ViewMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewMenu.DropDownOpening
        ' The View menu's items are set from whether the monitor status is above None.
        ViewMenuItemEnabled(_monitorStatus > MonitorStatus.None)
    End Sub

    Private Sub FileWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileWindowToolStripMenuItem.Click
        ' The Checked state shows or hides the project sub-window panel through the
        ' SubWindowPanel1 indexed property.
        SubWindowPanel1(L5A_MNG.IL5A_Host.TypeSubWindow.Project) = FileWindowToolStripMenuItem.Checked
    End Sub

    Private Sub RegisterWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterWindowToolStripMenuItem.Click
        SubWindowPanel1(L5A_MNG.IL5A_Host.TypeSubWindow.Register) = RegisterWindowToolStripMenuItem.Checked

        ' The state is recorded only when UseRegisterWindow returns True. CInt of a Boolean gives
        ' -1 for True and 0 for False, so those are the values stored in _registerwindow_checked.
        If UseRegisterWindow() = True Then
            _registerwindow_checked = CInt(RegisterWindowToolStripMenuItem.Checked)
        End If
    End Sub

#End Region
#End Region

#Region "オペレーション"
    ''' <summary>
    ''' オンライン中の場合、オペレーションメニューを非活性にする。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OperationMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMenu.DropDownOpening

        ' A single flag, False while the monitor status is above None, is passed to
        ' OperationMenuItemEnabled.
        Dim enabled As Boolean = True
        If _monitorStatus > MonitorStatus.None Then
            enabled = False
        End If

        OperationMenuItemEnabled(enabled)

    End Sub
#End Region

#Region "デバッグ"
    ''' <summary>
    ''' Each time the debug menu opens, its two check marks are refreshed from _l5aStatus so they
    ''' match the current flags.
    ''' </summary>
    Private Sub DebugMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugMenu.DropDownOpening
        'Metsuke Downsurm 1st
        PrivateFunctionToolStripMenuItem.Checked = _l5aStatus.DisplayPrivateFunction
        NoPasswordCheckToolStripMenuItem.Checked = _l5aStatus.CancelPasswordCheck
    End Sub

    Private Sub PrivateFunctionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrivateFunctionToolStripMenuItem.Click
        ' The flag is stored first, then ChangePrivateFunction applies it.
        _l5aStatus.DisplayPrivateFunction = PrivateFunctionToolStripMenuItem.Checked

        ChangePrivateFunction()

    End Sub

    Private Sub NoPasswordCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoPasswordCheckToolStripMenuItem.Click
        ' Only stores the flag; nothing else in this handler reacts to it.
        _l5aStatus.CancelPasswordCheck = NoPasswordCheckToolStripMenuItem.Checked
    End Sub


#End Region

#Region "LL50A 言語選択" ' Add 2005.12.05

#Region "デバッグ用機能"
    ''' <summary>
    ''' Closes the open data first, and if DataClose returns False the language is left unchanged.
    ''' Otherwise the locale ID is saved to the properties file and the application restarts with
    ''' that value stored.
    ''' </summary>
    Private Sub LL50AChangeLanguage(ByVal LCID As Integer)
        If DataClose(True, False) = False Then
            Exit Sub
        End If

        ' 指定された言語で再起動
        _l5aProperty.Language = LCID
        _l5aProperty.Save()

        Application.Restart()

    End Sub
#End Region
#End Region

#Region "コンパイル"
    Private Sub MnemonicCompiledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnemonicCompiledToolStripMenuItem.Click
        ShowDialogCompileDialog()
    End Sub
#End Region

#Region "リバース"
    Private Sub ReverseMnemonicConversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReverseMnemonicConversionToolStripMenuItem.Click
        ShowDebugLadderMonitorForm(Me, Nothing)
    End Sub
#End Region

#Region "デバッグメニュー表示"
    ''' <summary>
    ''' A right-click opens the debug password prompt only while
    ''' _debugKeyPressAltCtrlShiftEnabledTime lies in the future. Resetting that deadline to Now
    ''' straight away uses up the window, so another right-click needs the key combination again.
    ''' The expected password is passed as stored in _l5aProperty, without the MD5 hashing used for
    ''' the initialisation prompts.
    ''' </summary>
    Private Sub MenuStrip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip.MouseDown
        'メニュー上で右クリックし約[2秒]以内に[Altキー] +[Ctrlキー]＋[shiftキー]を押す。
        If (e.Button = Windows.Forms.MouseButtons.Right And _debugKeyPressAltCtrlShiftEnabledTime > Now()) Then
            _debugKeyPressAltCtrlShiftEnabledTime = Now()
            Dim dialog As PasswordDialog = New PasswordDialog
            dialog.Host = Me
            dialog.Password = _l5aProperty.DebugPassword
            Dim result As DialogResult = dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmDebugMode)
            dialog.Dispose()
            If result = DialogResult.OK Then
                DebugMenu.Visible = True
            End If
        End If
    End Sub
#End Region

#Region "レベルパラメータ"

    ''' <summary>
    ''' Shared by the parent item and the three level items. Each drop-down entry whose Text equals
    ''' the sender's ToString (a ToolStripItem's ToString returns its Text) is checked, and its
    ''' index becomes LEVL_PARAMETER; all other entries are unchecked. For example, clicking the
    ''' second entry stores 1. If nothing matches, every entry is unchecked and the previous level
    ''' stays; the level is then saved and pushed to the PAR and STP plugins.
    ''' </summary>
    Private Sub LevelParameterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LevelParameterToolStripMenuItem.Click, LevelEasyToolStripMenuItem.Click, LevelStandardToolStripMenuItem.Click, LevelProfessionalToolStripMenuItem.Click

        Dim item As ToolStripMenuItem
        For i As Integer = 0 To LevelParametersToolStripMenuItem.DropDownItems.Count - 1

            item = LevelParametersToolStripMenuItem.DropDownItems(i)
            If sender.ToString.Equals(LevelParametersToolStripMenuItem.DropDownItems(i).Text) Then
                item.Checked = True
                _l5aProperty.LEVL_PARAMETER = i
            Else
                item.Checked = False
            End If
        Next

        SaveProperty()
        pluginPAR.LEVL_PARA = _l5aProperty.LEVL_PARAMETER
        pluginSTP.LEVL_PARA = _l5aProperty.LEVL_PARAMETER

    End Sub

#End Region

#Region "DLL type表示 "
    Private Sub DisplayDLLTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayDLLTypeToolStripMenuItem.Click

        ' One check box drives all five debug status labels, then displayDLLType refreshes their
        ' text.
        Me.ToolStripStatusLabelDLLDefault.Visible = Me.DisplayDLLTypeToolStripMenuItem.Checked
        Me.ToolStripStatusLabelDLLTemp.Visible = Me.DisplayDLLTypeToolStripMenuItem.Checked
        'Metsuke Downsurm
        Me.ToolStripStatusLabelDefParaVer.Visible = Me.DisplayDLLTypeToolStripMenuItem.Checked
        Me.ToolStripStatusLabelTempParaVer.Visible = Me.DisplayDLLTypeToolStripMenuItem.Checked
        Me.ToolStripStatusLabelCLR.Visible = Me.DisplayDLLTypeToolStripMenuItem.Checked

        Me.displayDLLType()

    End Sub

    Private Sub displayDLLType()

        ' Without the LLP plugin the labels keep their previous text.
        If IsNothing(pluginLLP) = True Then
            Exit Sub
        End If

        Me.ToolStripStatusLabelDLLDefault.Text = "Def:" & pluginLLP.DefaultDLLType.ToString
        Me.ToolStripStatusLabelDLLTemp.Text = "Tmp:" & pluginLLP.TmpDLLType.ToString
        Me.ToolStripStatusLabelDefParaVer.Text = DEBUGLABEL_PARAVER & beforeDefParaVer
        Me.ToolStripStatusLabelTempParaVer.Text = DEBUGLABEL_PARAVER & beforeTempParaVer
        ' Environment.Version reports the version of the common language runtime the program is
        ' running on.
        Me.ToolStripStatusLabelCLR.Text = "CLR:" & Environment.Version.ToString
    End Sub
#End Region

#Region "通信 D レジスタ中継チェック"

    Private Sub CommunicatonDRegisterCheckToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommunicatonDRegisterCheckToolStripMenuItem.DropDownOpening
        ' チェックボックスを一旦すべて外す
        CommDRegCheckOFFToolStripMenuItem.CheckState = CheckState.Unchecked
        CommDRegCheckLogFileToolStripMenuItem.CheckState = CheckState.Unchecked
        CommDRegCheckMessageToolStripMenuItem.CheckState = CheckState.Unchecked
        ' Property に設定されている値の設定値をチェックする
        Select Case _l5aProperty.CommunicationDRegisterCheck
            Case L5AProperty.CommDRegisterCheck.OFF
                CommDRegCheckOFFToolStripMenuItem.CheckState = CheckState.Checked
            Case L5AProperty.CommDRegisterCheck.LogFile
                CommDRegCheckLogFileToolStripMenuItem.CheckState = CheckState.Checked
            Case L5AProperty.CommDRegisterCheck.Message
                CommDRegCheckMessageToolStripMenuItem.CheckState = CheckState.Checked
        End Select

    End Sub

    ''' <summary>
    ''' 通信時のDレジスタチェックのチェック情報を設定する
    ''' </summary>
    ''' <param name="Checked"></param>
    ''' <remarks></remarks>
    Private Sub changeCheckStateCommunicationDRegisterCheck(ByVal Checked As L5AProperty.CommDRegisterCheck)
        'Checkの状態をPropertyに設定する
        _l5aProperty.CommunicationDRegisterCheck = Checked

        'ToolMenuのチェックボックスを一旦すべて外す
        CommDRegCheckOFFToolStripMenuItem.CheckState = CheckState.Unchecked
        ' Uses the same check-mark logic as the drop-down handler, but driven by the new value
        ' after it has been stored in the property; saving is left to the caller.
        CommDRegCheckLogFileToolStripMenuItem.CheckState = CheckState.Unchecked
        CommDRegCheckMessageToolStripMenuItem.CheckState = CheckState.Unchecked
        ' Checkされた物にChekmarkをつける
        Select Case Checked
            Case L5AProperty.CommDRegisterCheck.OFF
                CommDRegCheckOFFToolStripMenuItem.CheckState = CheckState.Checked
            Case L5AProperty.CommDRegisterCheck.LogFile
                CommDRegCheckLogFileToolStripMenuItem.CheckState = CheckState.Checked
            Case L5AProperty.CommDRegisterCheck.Message
                CommDRegCheckMessageToolStripMenuItem.CheckState = CheckState.Checked
        End Select
    End Sub

    ''' <summary>
    ''' 通信時のD中継チェックのメニュー項目クリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CommDRegCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommDRegCheckOFFToolStripMenuItem.Click, CommDRegCheckLogFileToolStripMenuItem.Click, CommDRegCheckMessageToolStripMenuItem.Click
        ' Each of the three items must carry its CommDRegisterCheck value in Tag. The cast maps
        ' the clicked item to that setting, which is applied and then saved at once.
        Dim tool As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim Checked As L5AProperty.CommDRegisterCheck = CType(tool.Tag, L5AProperty.CommDRegisterCheck)

        changeCheckStateCommunicationDRegisterCheck(Checked)
        ' Change する
        _l5aProperty.Save()

    End Sub

#End Region

#Region "通信"

    ''' <summary>
    ''' プロジェクトを開いている状態且つオンラインで無いことを確認する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MonitorStartCheck(ByVal enabledMonitor As L5A_MNG.IL5A_Host.monitorStatus) As Boolean
        ' Returns True when no child windows are open; otherwise it returns True only if
        ' _monitorStatus equals enabledMonitor. For example, with children open and the status
        ' Online, passing Online gives True and passing None gives False.
        If MdiChildren.Length = 0 Then
            Return True
        End If

        If _monitorStatus <> enabledMonitor Then
            Return False
        End If
        Return True
    End Function

    Private Sub CommunicationToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommunicationToolStripMenuItem.DropDownOpening, MonitorToolStripMenuItem.DropDownOpening

        ' The Communication and Monitor menus share this handler. The enabled flag is True only
        ' when system data exists and the status is not above None.
        Dim enabled As Boolean = _l5aStatus.HasSystemdata

        If _monitorStatus > MonitorStatus.None Then
            enabled = False
        End If

        CommunicationMenuItemEnabled(enabled, _monitorStatus > MonitorStatus.None)
    End Sub

    '[STEP2]
    Private Sub AllUploadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllUploadToolStripMenuItem.Click

        'データを保存してないか確認
        If CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.Upload_All) = False Then
            Exit Sub
        End If

        ' Of these handlers, only upload-all also closes the open data windows after the save
        ' check. The dialog opens only if DataClose reports that the windows closed, so a refused
        ' close aborts the upload.
        Dim windowClosed As Boolean = DataClose(True, True)

        If windowClosed = True Then
            ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Upload_All)
        End If

    End Sub

    '[STEP2]
    Private Sub UploadParameterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadParameterToolStripMenuItem.Click

        'データを保存してないか確認
        If CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.Upload_Parameter) = False Then
            Exit Sub
        End If

        ' The parameter and ladder uploads keep the windows open; only the save check can stop
        ' them.
        ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Upload_Parameter)

    End Sub

    '[STEP2]
    Private Sub UploadLadderProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadLadderProgramToolStripMenuItem.Click

        'データを保存してないか確認
        If CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.Upload_Ladder) = False Then
            Exit Sub
        End If

        ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Upload_Ladder)

    End Sub

    Private Sub AllDownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllDownloadToolStripMenuItem.Click

        'データを保存していなければ保存する。
        If CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.Download_All) = False Then
            Exit Sub
        End If

        ' Download-all runs the same save check but, unlike upload-all, leaves the windows open.
        ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_All)

    End Sub

    '[STEP2]
    Private Sub DownloadParameterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadParameterToolStripMenuItem.Click

        'データを保存してないか確認
        If CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.Download_Parameter) = False Then
            Exit Sub
        End If

        ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_Parameter)

    End Sub

#End Region

End Class
