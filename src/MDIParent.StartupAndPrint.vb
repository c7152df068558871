' Supports the main MDI form with printing, CSV export, startup and a few dialogs. Parameter
' printing is reached either from the PAR plugin's PrintParameterGroup event or from
' ShowDialogPrintSelectionForm. Both set _printGroup, _selectPrintPattern, PrintInitialize and
' _printSelection, and PrintParameterGroup then calls printStart. The CSV export joins three
' blocks: a header from getCSVPrintHedder, file info from getCSVPrintFileInfo, and the PAR
' plugin's own CSV lines, with fields quoted by ConvertCSV and labels cut by
' getRemovePrintHedderSpace. CreatePluginIncetance creates the LAD, LLP, MNT, PAR and STP plugins,
' wires their events to handlers on this form, and assigns the plugin fields that the other
' methods here use.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, ErrorList = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrorList, ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports PatternSelectData = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSelectData, L5A_DataStep = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep
Imports ParameterInfomation = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation, SystemDataInformation = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.SystemDataInformation

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region " PlugIn "
    ''' <summary>
    ''' パラメータグループ印刷要求（PAR）
    ''' </summary>
    ''' <param name="groupName">PAR側で表示中のグループ（初期選択）</param>
    ''' <remarks>印刷対象はパラメータのみ。ダイアログで押された印刷/プレビューで開始する。</remarks>
    Private Sub PrintParameterGroup(ByVal groupName As String)
        ' データがなければExit
        If _l5aStatus.HasSystemdata = False Then
            Exit Sub
        End If

        ' データ整合チェック
        If Me.UpdateData(False, False, String.Empty, False, True, False) = False Then
            Exit Sub
        End If

        ' Cancel leaves both buttons of the group dialog visible, so the user chooses there.
        Dim printDialogResult As PrintSelectionDialog.PrintDialogResults = PrintSelectionDialog.PrintDialogResults.Cancel
        Dim printGroupList As New List(Of ParameterInfomation)
        ' ShowPrintParameterGroup overwrites printDialogResult and printGroupList only on OK. Any
        ' other result ends the request with the print state untouched.
        If ShowPrintParameterGroup(groupName, printDialogResult, printGroupList) <> DialogResult.OK Then
            Exit Sub
        End If
        ' An OK with no group checked also prints nothing.
        If printGroupList.Count <= 0 Then
            Exit Sub
        End If

        ' The print state is replaced before printStart is called: the chosen groups, a fresh
        ' empty pattern selection, the initialize flag, and a parameter-only selection.
        _printGroup = printGroupList
        _selectPrintPattern = New List(Of Boolean)
        PrintInitialize = True
        _printSelection = printMode.Parameter

        printStart(printDialogResult)
    End Sub
#End Region

#Region " Controls "
#End Region

#Region " メンバ変数 "

#End Region

#Region " Win32 "
#End Region

#Region " プロパティ "

    ''' <summary>
    ''' Builds R&lt;major&gt;.&lt;minor&gt;.&lt;build&gt;, with minor and build padded to two
    ''' digits. For example, assembly version 5.3.7 gives R5.03.07.
    ''' </summary>
    Public ReadOnly Property LL50AVersion() As String Implements IL5A_Host.LL50AVersion
        Get
            Dim iVersion As Version = My.Application.Info.Version
            Return "R" & iVersion.Major.ToString() & "." & iVersion.Minor.ToString("00") & "." & iVersion.Build.ToString("00")
        End Get
    End Property

    Public Property IsExecuteComm() As Boolean
        Get
            Return _isExecuteComm
        End Get
        Set(value As Boolean)
            _isExecuteComm = value
        End Set
    End Property

#End Region

#Region " CommandLine "

#Region " private Method "
    ''' <summary>
    ''' CSV印刷指示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintSelectionDialog_ExePutCSV()
        ' Lines are collected in a fixed order: the header block, a blank line, the file-info
        ' block, a blank line, then the PAR plugin's parameter lines. They are joined with CRLF
        ' and written in one call.
        Dim printText As New List(Of String)
        Dim dataEimpleFilePath As String = String.Empty
        Dim errorList As New ErrorListDialog
        errorList.UserFileFolder = _l5aProperty.FolderInfo.UserFileFolder
        errorList.Host = Me
        ' The save dialog fills in the target path. When it returns False, nothing is built or
        ' written.
        If errorList.SaveCSVFileDialog(dataEimpleFilePath) = False Then
            Exit Sub
        End If

        ' The working data is cloned, and the header, file-info and parameter blocks below read
        ' their parts from this one clone.
        Dim cloneData As L5AData = CType(_L5AWorkData.Clone(), L5AData)

        ' シンプルCSVヘッダの処理
        printText.AddRange(getCSVPrintHedder(cloneData.SystemData))
        printText.Add(String.Empty)

        ' シンプルCSVファイル情報の処理
        printText.AddRange(getCSVPrintFileInfo(cloneData.L5A_FileInfo))

        ' sLevel becomes the index of the first checked item in the level menu. With none checked
        ' it stays 0, the first level.
        Dim sLevel As Integer

        For j As Integer = 0 To Me.LevelParametersToolStripMenuItem.DropDownItems.Count - 1
            Dim tsm As ToolStripMenuItem = CType(LevelParametersToolStripMenuItem.DropDownItems(j), ToolStripMenuItem)
            If (tsm.Checked = True) Then
                sLevel = j
                Exit For
            End If
        Next


        'シンプルCSVBlock1
        Dim printDataSysInfo As SystemDataInformation() = GetPrintSystemInfo()

        ' The plugin's print properties are set before GetCSVPrintParaInfo is called, and that
        ' call gets the cloned parameter data.
        pluginPAR.Host = Me
        pluginPAR.PRINT_LEVL_PARA = sLevel
        pluginPAR.PRINT_SYSTEMDATA = printDataSysInfo
        pluginPAR.PRINT_TITLE = My.Resources.SUBWIN_FILE_FOLDER_SYS '全レベルシンプルCSVはシステムデータ固定
        printText.Add(String.Empty)
        printText.AddRange(pluginPAR.GetCSVPrintParaInfo(cloneData.ParameterData))


        Dim writePrintText As String
        ' printText always holds at least the header and file-info lines here, so index 0 exists.
        ' Each later line is preceded by CRLF, so the text has no trailing line break.
        writePrintText = printText(0)
        Dim i As Integer
        For i = 1 To printText.Count - 1
            writePrintText = writePrintText + vbCrLf + printText(i)
        Next

        '一般パラメータシンプルCSVを出力する
        Try
            ' Overwrites any existing file (append is False) using the system default ANSI code
            ' page. A write failure only shows its message in a critical box, and the export ends.
            My.Computer.FileSystem.WriteAllText(dataEimpleFilePath, writePrintText, False, System.Text.Encoding.Default)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "LL50A")
        End Try
    End Sub
#End Region


#End Region

#Region " Print "

#Region " private Method "
    ''' <summary>
    ''' CSVの1項目に変換する
    ''' </summary>
    ''' <param name="StringData">項目の文字列</param>
    ''' <returns>区切り文字・引用符・空白を含む場合は""で囲み、値の中の"を""にした文字列</returns>
    ''' <remarks>ErrorListDialogのCSV出力と同じ規則。Nothingは空文字として扱う。</remarks>
    Private Function ConvertCSV(ByVal StringData As String) As String
        ' A null field becomes an empty field rather than an error.
        If StringData Is Nothing Then
            Return String.Empty
        End If
        ' Quoting applies when the value contains a double quote, CR, LF, comma, half-width space
        ' or full-width space, or when it begins or ends with a tab. For example, a"b becomes
        ' "a""b", while abc comes back unchanged.
        Dim CSVDelimiters As Char() = {""""c, ControlChars.Cr, ControlChars.Lf, ","c, " "c, "　"c}
        If StringData.IndexOfAny(CSVDelimiters) > -1 OrElse _
           StringData.StartsWith(ControlChars.Tab) OrElse StringData.EndsWith(ControlChars.Tab) Then
            ' 値の中の " を "" に置き換える
            Return """" + Replace(StringData, """", """""") + """"
        End If
        Return StringData
    End Function

    ''' <summary>
    ''' 印刷用システムデータ情報の取得
    ''' </summary>
    ''' <returns>項目名とデータの組（ユニット種別・制御モジュール・本体ver・ソフトver）</returns>
    ''' <remarks>シンプルCSVヘッダと同じ項目。制御モジュールはヘッダと同じシリーズでは出さない。</remarks>
    Private Function GetPrintSystemInfo() As SystemDataInformation()
        ' Produces the same rows as getCSVPrintHedder minus the file name, but as name/data pairs
        ' without CSV quoting.
        Dim systemData As L5A_DataSystem = _L5AWorkData.SystemData
        Dim result As New List(Of SystemDataInformation)

        'ユニット種別
        result.Add(newPrintSystemInfo(My.Resources.PRINT_HEADER_TYPE, GetMSCodeString(systemData)))

        '制御モジュール
        Dim isNotDisplayCTLMDList As Integer() = New Integer() {1, 4, 2, 5, 7, 8, 9}
        ' The control-module row is dropped when the selected series is in this list.
        ' getCSVPrintHedder has the same list, so both must change together to keep the two blocks
        ' aligned.
        If Not isNotDisplayCTLMDList.Contains(_l5aProperty.SelectedDLLSeries) Then
            result.Add(newPrintSystemInfo(My.Resources.PRINT_HEADER_MODE, GetCTLMDString(systemData)))
        End If

        '本体ver
        result.Add(newPrintSystemInfo(My.Resources.PRINT_HEADER_UNIT_VER, systemData.SYS_HVER))

        'ソフトver
        result.Add(newPrintSystemInfo(My.Resources.PRINT_HEADER_PARAM_VER, systemData.PARA_VER))

        Return result.ToArray()
    End Function

    ''' <summary>
    ''' 印刷用システム情報の1項目（項目名はヘッダー文字列の最初の空白の前まで）
    ''' </summary>
    Private Function newPrintSystemInfo(ByVal header As String, ByVal data As String) As SystemDataInformation
        Dim info As New SystemDataInformation
        info.Name = getRemovePrintHedderSpace(header)
        info.Data = data
        Return info
    End Function

    ''' <summary>
    ''' シンプルCSVファイル情報の処理
    ''' </summary>
    ''' <param name="cloneFileInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCSVPrintFileInfo(cloneFileInfo As L5A_FileInfo) As String()
        ' A 65536-slot buffer is filled from index 0 and then trimmed to the slots used. That is
        ' 14 lines: the section title, FileInfo, ten title,value rows, OverView and Memo.
        Dim retCsvString(65535) As String
        Dim i As Integer = 0
        ' The section title from resources is written as is, without CSV quoting.
        retCsvString(i) = My.Resources.DEF_FILEINFO_FINF
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.FileInfo)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.UserNameTitle)
        ' Title and value are quoted separately, so a comma inside either one stays in its own
        ' field.
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.UserName)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.DeliveryTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.Delivery)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.DeviceTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.Device)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.ModelTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.Model)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.OrderNumberTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.OrderNumber)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.SerialNumberTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.SerialNumber)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.AuthorTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.Author)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.CreationDateTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.CreationDate)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.ManualNumberTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.ManualNumber)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.RevNumberTitle)
        retCsvString(i) += "," + ConvertCSV(cloneFileInfo.RevNumber)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.OverView)
        i += 1
        retCsvString(i) = ConvertCSV(cloneFileInfo.Memo)
        i += 1
        ' i is one past the last filled index, so i - 1 becomes the new upper bound.
        ReDim Preserve retCsvString(i - 1)
        Return retCsvString
    End Function

    ''' <summary>
    ''' シンプルCSVヘッダの処理
    ''' </summary>
    ''' <param name="cloneSystemData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCSVPrintHedder(cloneSystemData As L5A_DataSystem) As String()
        ' Uses the same buffer-and-trim pattern. The rows are file name, unit type, an optional
        ' control module, body version and software version, giving 4 or 5 lines.
        Dim retCsvString(65535) As String
        Dim i As Integer = 0
        'ファイル名
        retCsvString(i) = getRemovePrintHedderSpace(My.Resources.PRINT_HEADER_FILE_NAME)

        ' An unsaved file, whose name is null or empty, gets the NEWFILE resource text unquoted. A
        ' real file name is quoted when needed.
        If String.IsNullOrEmpty(_l5aStatus.FileName) Then
            retCsvString(i) += "," + My.Resources.NEWFILE
        Else
            retCsvString(i) += "," + ConvertCSV(_l5aStatus.FileName)
        End If

        'ユニット種別
        i += 1
        retCsvString(i) = getRemovePrintHedderSpace(My.Resources.PRINT_HEADER_TYPE)

        retCsvString(i) += "," + ConvertCSV(GetMSCodeString(cloneSystemData))

        '制御モジュール
        i += 1
        Dim isNotDisplayCTLMDList As Integer() = New Integer() {1, 4, 2, 5, 7, 8, 9}
        ' Unlike the other rows, i advances inside this branch after the row is written, so a
        ' skipped control module leaves no empty line. With the series in the list, the body
        ' version lands at index 2 instead of 3.
        If Not isNotDisplayCTLMDList.Contains(_l5aProperty.SelectedDLLSeries) Then
            retCsvString(i) = getRemovePrintHedderSpace(My.Resources.PRINT_HEADER_MODE)
            retCsvString(i) += "," + ConvertCSV(GetCTLMDString(cloneSystemData))
            i += 1
        End If

        '本体ver
        retCsvString(i) = getRemovePrintHedderSpace(My.Resources.PRINT_HEADER_UNIT_VER)
        retCsvString(i) += "," + ConvertCSV(cloneSystemData.SYS_HVER)

        'ソフトver
        i += 1
        retCsvString(i) = getRemovePrintHedderSpace(My.Resources.PRINT_HEADER_PARAM_VER)

        retCsvString(i) += "," + ConvertCSV(cloneSystemData.PARA_VER)

        ' This last increment turns the final index into a count for the trim.
        i += 1
        ReDim Preserve retCsvString(i - 1)
        Return retCsvString
    End Function

    ''' <summary>
    ''' シンプルCSV印刷ヘッダー文字列取得処理
    ''' </summary>
    ''' <param name="hedderField"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getRemovePrintHedderSpace(hedderField As String) As String
        Dim removeSpaceIndex As Integer = 0
        Dim removeSpace As String = String.Empty

        ' Only a half-width space ends the label. For example, "Name : x" gives "Name", and text
        ' without a space comes back whole.
        removeSpaceIndex = hedderField.IndexOf(Space(1))
        If removeSpaceIndex >= 0 Then
            removeSpace = Strings.Left(hedderField, removeSpaceIndex)
        Else
            removeSpace = hedderField
        End If

        Return removeSpace
    End Function

#End Region

#End Region

#Region " Exception "

#Region " private Method "
    Private Function DisplayUnhandleException(ByVal e As System.Exception) As MsgBoxResult
        Dim ret As MsgBoxResult = MsgBoxResult.Ok
        Dim FormExceptionLog As New ExceptionLog
        FormExceptionLog.Exception = e
        ' Shows only e.Message in a critical message box and returns the button result.
        ret = MsgBox(e.Message, MsgBoxStyle.Critical, "LL50A")
        Return ret
    End Function

#End Region

#End Region

#Region " Startup "

#Region " NonUI "

    ''' <summary>
    ''' Handles the application framework's unhandled-exception event. After the message box, End
    ''' terminates the process at once. If showing the box throws, the Catch ignores it, End is not
    ''' reached, and the handler returns.
    ''' </summary>
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs)
        Try
            DisplayUnhandleException(e.Exception)
            End
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the AppDomain event, whose ExceptionObject is typed Object and is cast to Exception
    ''' before display. If the cast or the display throws, the Catch ignores it and End is skipped.
    ''' </summary>
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Try
            Dim ex As Exception = CType(e.ExceptionObject, Exception)
            DisplayUnhandleException(ex)
            End
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Application_Idle(sender As Object, e As EventArgs)
    End Sub

#Region "[ Idle中にキーを離したとき]"
    Private Function IsWindowEnabled() As Boolean
        Try
            ' Asks Windows whether the form's window accepts input, passing the handle as a 32-bit
            ' integer. A nonzero answer means enabled.
            Return (IsWindowEnabled(Me.Handle.ToInt32) <> 0)
        Catch ex As TypeLoadException
            ' USER32 is Windows' own (Mono finds no such entry point): there the form's Enabled state answers.
            Return Me.Enabled
        End Try
    End Function

    ''' <summary>
    ''' Runs in the running instance when the application is launched again. The new launch's
    ''' command line is parsed for a file path, and that file is opened in this window.
    ''' </summary>
    Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)
        Dim cmdOpenPath As String = String.Empty
        '次のインスタンスが立ち上げられようとしたとき  
        '起動時にファイルを開く
        If IsNothing(pluginLLP) Then
            ' Before the plugins exist, while pluginLLP is still Nothing, the request is ignored.
            Exit Sub
        End If
        checkCommandLineArgument(e.CommandLine, cmdOpenPath, _l5aProperty.EnabledUT35J)
        If String.IsNullOrEmpty(cmdOpenPath) = False Then
            ' While the form is disabled, such as under a modal dialog, the path is dropped
            ' instead of being opened over it.
            If IsWindowEnabled() = False Then
                Exit Sub
            End If
            DataOpen(cmdOpenPath, CompareType.none)
        End If
    End Sub
#End Region

#Region " Load "

#Region " private read-only Method "
    Private Function IsNotReadOnlyFile(ByVal Path As String) As Boolean
        Dim fattr As FileAttributes
        Dim fullpath As String = Path
        Dim ret As Boolean = True

        ' Returns False only for an existing file with the ReadOnly attribute. A missing path
        ' gives True, so True does not mean the file exists.
        If System.IO.File.Exists(Path) = True Then
            fattr = System.IO.File.GetAttributes(Path)
            If (fattr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                ret = False
            Else
                ret = True  '読み出し専用でないので読み込み可
            End If
        End If
        Return ret
    End Function

    Private Function EqualsLL50AFileExtention(ByVal Path As String) As Boolean
        Dim extention As String
        Dim staticL5AExtentions As List(Of String) = ModelDLLReference.GetAllExtension(_l5aProperty.EnabledUT35J)
        ' GetExtension returns the dot and suffix, so "x.Txt" gives ".Txt". The comparison ignores
        ' case under the invariant culture, and a path with no extension yields an empty string.
        extention = System.IO.Path.GetExtension(Path)
        For i As Integer = 0 To staticL5AExtentions.Count - 1
            If staticL5AExtentions(i).Equals(extention, StringComparison.InvariantCultureIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#End Region

#Region " private Method "
    ''' <summary>
    ''' インスタンスを生成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CreatePluginIncetance() As Boolean

        ' Plugins are found and created in a fixed order: LAD, LLP, MNT, PAR, STP. The first
        ' missing plugin makes the function return False at once, leaving the earlier plugins
        ' created with their handlers attached. Any exception during creation also gives False.
        Try
            Dim info As PluginInfo = Nothing

            'LAD
            info = PluginInfo.FindPlugin(GetType(IL5A_LAD))
            If Not IsNothing(info) Then
                pluginLAD = DirectCast(info.CreateInstance, IL5A_LAD)
                ' Handlers are attached right after each instance is created, so the plugin's
                ' events reach this form from then on.
                AddHandler pluginLAD.CommRequest, AddressOf pluginLAD_CommRequest
                AddHandler pluginLAD.ClosedMonitor, AddressOf ClosedMonitor
                AddHandler pluginLAD.ClosedLadder, AddressOf ClosedLadder
            Else
                Return False
            End If
            info = Nothing

            'LLP
            info = PluginInfo.FindPlugin(GetType(IL5A_LLP))
            If Not IsNothing(info) Then
                pluginLLP = DirectCast(info.CreateInstance, IL5A_LLP)
                pluginLLP.DLLNameSeriesList = _l5aProperty.DLLSeries
                Dim PARADLLStyleLangID As Integer = _l5aProperty.Language And &HFF

                '基本パラメータの言語メニューのDLL生成のためのパラダイム通知
                pluginLLP.EnabledImportParameter = _l5aProperty.EnabledCustomParameter
                ' The CFG series is always set up first with its latest parameter version. The
                ' selected series is set up afterwards only if it differs, so CFG is never done
                ' twice. A False from either step stops creation.
                If SetPARDLL_LangguageID(DLLType.CFG, GetLatestPARA_VER(DLLType.CFG)) = False Then
                    Return False
                End If
                If _l5aProperty.SelectedDLLSeries <> DLLType.CFG Then
                    If SetPARDLL_LangguageID(CType(_l5aProperty.SelectedDLLSeries, DLLType), GetLatestPARA_VER(CType(_l5aProperty.SelectedDLLSeries, DLLType))) = False Then
                        Return False
                    End If
                End If
            Else
                Return False
            End If
            info = Nothing

            'MNT
            info = PluginInfo.FindPlugin(GetType(IL5A_MNT))
            If Not IsNothing(info) Then
                pluginMNT = DirectCast(info.CreateInstance, IL5A_MNT)
                AddHandler pluginMNT.CommRequest, AddressOf pluginMNT_CommRequest
                AddHandler pluginMNT.ExitToolStripMenuItemClick, AddressOf ExitToolStripMenuItem_Click
                AddHandler pluginMNT.EnvironmentalSettingToolStripMenuItemClick, AddressOf EnvironmentalSettingToolStripMenuItem_Click
                AddHandler pluginMNT.ClosedMonitor, AddressOf ClosedMonitor
            Else
                Return False
            End If
            info = Nothing

            'PAR
            info = PluginInfo.FindPlugin(GetType(IL5A_PAR))
            If Not IsNothing(info) Then
                pluginPAR = DirectCast(info.CreateInstance, IL5A_PAR)
                AddHandler pluginPAR.InitializePROGData, AddressOf InitializePROGData
                AddHandler pluginPAR.SaveWizard, AddressOf L5A_PAR_SaveWizard
                AddHandler pluginPAR.AbortWizard, AddressOf L5A_PAR_AbortWizard
                AddHandler pluginPAR.SynchronizeParameterDLL, AddressOf SynchronizeParameterDLL
                ' PAR's PrintParameterGroup event goes to PrintParameterGroup above, which starts
                ' a parameter-only print.
                AddHandler pluginPAR.PrintParameterGroup, AddressOf PrintParameterGroup
            Else
                Return False
            End If
            info = Nothing

            'STP
            info = PluginInfo.FindPlugin(GetType(IL5A_STP))
            If Not IsNothing(info) Then
                pluginSTP = DirectCast(info.CreateInstance, IL5A_STP)
                ' STP is given this form as its host at creation, and no event handlers are
                ' attached to it here.
                pluginSTP.Host = Me
            Else
                Return False
            End If
            info = Nothing

#Region "[ LoadUserParaDLL ]"
            '-------------------------------------------------------
            ImportCustomParameterDLL()
            '-------------------------------------------------------
#End Region

            ' Reached only when all five plugins were found and the custom parameter DLL import
            ' did not throw.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#End Region

#End Region

#Region " ViewSystemDataForm "

#Region " A ShowStartGuideDialog"

    Private Sub StartGuideDialogTimer_Start()
        ' The 1 ms timer only defers the start guide until the message loop is running, so it
        ' opens after the current startup handler has returned. A timer still waiting is stopped,
        ' so one start guide opens.
        If Not IsNothing(_timerStartGuideDialog) Then _timerStartGuideDialog.Stop()
        _timerStartGuideDialog = New Timer
        AddHandler _timerStartGuideDialog.Tick, AddressOf timerStartGuideDialogTick
        _timerStartGuideDialog.Interval = 1
        _timerStartGuideDialog.Start()
    End Sub


    Private Sub timerStartGuideDialogTick(sender As Object, e As EventArgs)
        ' The timer is stopped and disposed before the guide opens. The modal guide runs its own
        ' message loop, where a still-running timer would tick again and open a second guide.
        _timerStartGuideDialog.Stop()
        _timerStartGuideDialog.Dispose()
        ShowStartGuideDialog()
    End Sub

    Private Function ShowStartGuideDialog() As DialogResult
        Dim result As DialogResult = DialogResult.Cancel
        '1 レベル選択機能追加
        If saveLevl > -1 Then
            For j = 0 To Me.LevelParametersToolStripMenuItem.DropDownItems.Count - 1
                Dim item As ToolStripMenuItem = CType(LevelParametersToolStripMenuItem.DropDownItems(j), ToolStripMenuItem)
                If saveLevl = j Then
                    _l5aProperty.LEVL_PARAMETER = saveLevl
                    SaveProperty()
                    item.Checked = True
                    saveLevl = -1
                Else
                    item.Checked = False
                End If
            Next
        End If
        '1 レベル選択機能追加 end

        '起動時にファイルを開く場合抜ける
        If _l5aStatus.HasSystemdata Then
            Return result
        End If
        ' The guide also stays closed while any MDI child is open. Both early exits return Cancel.
        If MdiChildren.Count > 0 Then
            Return result
        End If

        ' With the guide turned off in properties, nothing opens and Cancel is returned.
        If _l5aProperty.VisibleGuide Then
            Dim dialog As New StartGuideDialog
            dialog.L5AProperty = _l5aProperty
            result = dialog.ShowDialog
            If result = Windows.Forms.DialogResult.OK Then
                ' OnWizard is True only when the guide's choice is the new wizard. It is set
                ' before the chosen action runs.
                _l5aStatus.OnWizard = dialog.StartFunction = StartGuideDialog.StartFunctions.NewWizard
                ' Four choices click the matching menu item, so they run the same handlers as the
                ' menus. The three monitor choices call MonitorStart with their monitor type.
                Select Case dialog.StartFunction
                    Case StartGuideDialog.StartFunctions.NewWizard
                        NewWizardToolStripMenuItem.PerformClick()
                    Case StartGuideDialog.StartFunctions.NewFile
                        NewToolStripMenuItem.PerformClick()
                    Case StartGuideDialog.StartFunctions.OpenFile
                        OpenToolStripMenuItem.PerformClick()
                    Case StartGuideDialog.StartFunctions.Upload
                        AllUploadToolStripMenuItem.PerformClick()
                    Case StartGuideDialog.StartFunctions.Tuning
                        MonitorStart(CommunicationDialog.CommunicationDialogType.Monitor_Tuning)
                    Case StartGuideDialog.StartFunctions.RegisterMonitor
                        MonitorStart(CommunicationDialog.CommunicationDialogType.Monitor_Register)
                    Case StartGuideDialog.StartFunctions.LadderMonitor
                        MonitorStart(CommunicationDialog.CommunicationDialogType.Monitor_Ladder)
                End Select
            End If
            dialog = Nothing
        End If
        Return result
    End Function
#End Region

#End Region

#Region " PrintSelectionFrom "

#Region " private Method "
    ''' <summary>
    ''' 印刷するパラメータグループの選択ダイアログ
    ''' </summary>
    ''' <param name="groupName">初期選択するグループ（空文字は全グループ）</param>
    ''' <param name="printDialogResult">印刷/プレビューの指定。OK時はダイアログで押されたボタン</param>
    ''' <param name="printList">OK時にチェックされたグループ</param>
    ''' <returns>ダイアログの結果</returns>
    Private Function ShowPrintParameterGroup(ByVal groupName As String, ByRef printDialogResult As PrintSelectionDialog.PrintDialogResults, ByRef printList As List(Of ParameterInfomation)) As DialogResult
        ' printDialogResult and printList are ByRef and change only on OK, so the caller's values
        ' survive Cancel. The dialog is disposed before returning.
        Dim dialog As New ParameterGroupListForm
        ' The dialog opens with groupName's menu preselected, or every menu when groupName is
        ' empty.
        dialog.PrintableMenuList = getPrintableParametermenuList(groupName)
        dialog.PrintMode = printDialogResult

        Dim result As DialogResult = dialog.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            printDialogResult = dialog.PrintMode
            printList = dialog.PrintList
        End If
        dialog.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' 印刷可能なパラメータメニュー（グループ）一覧
    ''' </summary>
    ''' <param name="groupName">選択状態にするメニューのキー名（空文字は全メニュー）</param>
    ''' <returns>メニューごとのパラメータ情報（マーク・名称・キー名・データ・表示グループ・選択）</returns>
    ''' <remarks>
    ''' メニューはパラメータDLLのリソースにあるPNO_MENU_キーをその順で並べる。ParaAttrは
    ''' メニューの表示属性。現在の表示レベルで表示するパラメータがないメニューはIsSkip。
    ''' </remarks>
    Private Function getPrintableParametermenuList(ByVal groupName As String) As List(Of ParameterInfomation)
        Dim result As New List(Of ParameterInfomation)
        ' Every lookup below uses the parameter version in the working system data. A missing
        ' register resource, or one without items, gives an empty list.
        Dim DLLVersion As String = _L5AWorkData.SystemData.PARA_VER
        Dim nept As IL5A_Host.NeptuneResource = GetALLRegister(DLLVersion)
        If IsNothing(nept) OrElse IsNothing(nept.Items) Then
            Return result
        End If

        For Each item As IL5A_Host.NeptuneResource In nept.Items
            ' Only resource items whose key starts with PNO_MENU_ count as menus. Others, and
            ' items with no key, are skipped.
            If IsNothing(item.KeyName) OrElse Not item.KeyName.StartsWith("PNO_MENU_") Then
                Continue For
            End If

            Dim sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr As Integer
            ' A menu whose menu-info lookup fails is left out of the list.
            If Not PAR_GetMenuInfoByName(item.KeyName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion) Then
                Continue For
            End If

            Dim pno As Integer = 0
            Dim data As String = String.Empty
            ' If the key maps to no parameter number, pno stays 0 and data stays empty.
            If PAR_GetParameterNoByName(item.KeyName, pno, DLLVersion) Then
                PAR_GetParameter(pno, data, DLLVersion)
            End If

            Dim menu As New ParameterInfomation
            menu.paraKeyName = item.KeyName
            menu.paramNo = pno
            menu.ParaMark = item.Mark
            menu.ParaDispName = item.Name
            menu.ParaData = Trim(data)
            menu.ParaAttr = dispAtr
            ' IsSkip is True when no parameter info exists for this menu at the display level
            ' stored in properties.
            menu.IsSkip = IsNothing(GetAllParaInfoByScreen(item.KeyName, CType(_l5aProperty.LEVL_PARAMETER, IL5A_Host.LEVL_PARAMETER), DLLVersion))
            ' Flg_UpDate marks preselection. It is set for every menu when groupName is empty, and
            ' otherwise only for the menu whose key equals groupName exactly, which is
            ' case-sensitive.
            menu.Flg_UpDate = String.IsNullOrEmpty(groupName) OrElse item.KeyName.Equals(groupName)
            result.Add(menu)
        Next

        Return result
    End Function

    Private Function ShowDialogPrintSelectionForm() As PrintSelectionDialog.PrintDialogResults
        Dim dialog As New PrintSelectionDialog
        dialog.L5A_DataSystem = _L5AWorkData.SystemData
        dialog.Host = Me
        ' The dialog's DLL type is derived from the model and SYS_TYPE1 of the working system
        ' data.
        dialog.DLLType = ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel, _L5AWorkData.SystemData.GetSYS_TYPE1)

        Dim retDiaog As DialogResult = dialog.ShowDialog
        Dim printDialogResult As PrintSelectionDialog.PrintDialogResults = dialog.PrintDialogResult
        ' Cancel in the selection dialog ends here with no print state changed.
        If printDialogResult = PrintSelectionDialog.PrintDialogResults.Cancel Then
            Return PrintSelectionDialog.PrintDialogResults.Cancel
        End If


        Dim printGroupList As New List(Of ParameterInfomation)
        If dialog.CheckBoxParameter.Checked = True Then
            ' In group mode the group dialog opens with all groups preselected and may change
            ' printDialogResult. Cancelling it cancels the whole print. An OK with no group
            ' checked unticks parameters, so they drop out of _printSelection below.
            If dialog.RadioButtonParameterGroup.Checked = True Then
                ' 従来ダイアログは表題の表示ではなく、パラグループの選択ダイアログ
                If ShowPrintParameterGroup(String.Empty, printDialogResult, printGroupList) <> DialogResult.OK Then
                    Return PrintSelectionDialog.PrintDialogResults.Cancel
                End If
                If printGroupList.Count <= 0 Then
                    dialog.CheckBoxParameter.Checked = False
                End If
            Else
                ' 全てのパラメータ
                printGroupList = getPrintableParametermenuList(String.Empty)
            End If
            ' ここでパラメータの印刷対象リストじゃなくてPAR側のdlg選択リストを保持する
            _printGroup = printGroupList
        End If

        ' _selectPrintPattern starts empty each time and stays empty while the pattern radio
        ' button is disabled.
        _selectPrintPattern = New List(Of Boolean)
        ' With pattern selection chosen, the pattern dialog opens in print or preview mode to
        ' match the pressed button. It fills _selectPrintPattern, starting from the first
        ' pattern's base parameter, and cancelling it cancels the print.
        If (dialog.rdoSelPTN.Enabled = True And dialog.rdoSelPTN.Checked = True) Then
            Dim PtnSelect As L5A_DataStep.PatternSelectType = L5A_DataStep.PatternSelectType.PTN_SELECT_PRINT
            If printDialogResult = PrintSelectionDialog.PrintDialogResults.Preview Then
                PtnSelect = L5A_DataStep.PatternSelectType.PTN_SELECT_PREVIEW
            End If
            Dim seg As PatternSelectData() = Nothing
            seg = pluginSTP.GetSegmentData(_L5AWorkData.SystemData.PARA_VER, DLLType.NOTEXISTS)
            Dim pdReturn As DialogResult = ShowPatternSelectDialog(_L5AWorkData.StepData.PatternDatas(0).BaseParameter, Nothing, seg, Nothing, PtnSelect, _selectPrintPattern, Nothing, -1)
            If pdReturn <> Windows.Forms.DialogResult.OK Then
                Return PrintSelectionDialog.PrintDialogResults.Cancel            '印刷パターン選択画面でのキャンセルなら
            End If
        ElseIf (dialog.rdoSelPTN.Enabled = True And dialog.rdoSelPTN.Checked = False) Then
            Dim fileName As String = String.Empty
            Dim result As Integer = 0
            '選択なし
            _selectPrintPattern = New List(Of Boolean)(GetPTN_USE(_L5AWorkData.SystemData.PARA_VER, 0, 0))
        End If

        PrintInitialize = True

        ' _printSelection is a bit mask: 1 for file info, 2 for parameters, 4 for patterns and 8
        ' for ladder. File info plus patterns gives 5, and nothing ticked gives 0, which cancels.
        _printSelection = 0
        If dialog.CheckBoxFileInfo.Checked Then
            _printSelection += 1
        End If
        If dialog.CheckBoxParameter.Checked Then
            _printSelection += 2
        End If
        If dialog.CheckBoxPattern.Checked Then
            _printSelection += 4
        End If
        If dialog.CheckBoxLadder.Checked Then
            _printSelection += 8
        End If

        If _printSelection = 0 Then
            Return PrintSelectionDialog.PrintDialogResults.Cancel
        End If

        If printDialogResult.Equals(PrintSelectionDialog.PrintDialogResults.Preview) Then
            Return PrintSelectionDialog.PrintDialogResults.Preview
        Else
            If printDialogResult.Equals(PrintSelectionDialog.PrintDialogResults.Print) Then
                Return PrintSelectionDialog.PrintDialogResults.Print
            End If
        End If
    End Function
#End Region

#End Region

#Region " ViewOptionDialog "
    Private Sub ShowDialogOptionDialog()
        Dim dialog As New OptionDialog
        dialog.L5AProperty = _l5aProperty
        dialog.Host = Me
        ' Changing the EnabledChangeUT35J setting is allowed only while no system data is loaded
        ' and no system data form exists.
        dialog.EnabledChangeUT35J = Not _l5aStatus.HasSystemdata And IsNothing(_systemDataForm)
        dialog.LaguageList = _languageList

        ' The language is remembered before the dialog opens so that a change can be detected
        ' after OK.
        Dim CurrentLanguage As Integer = _l5aProperty.Language

        '	OKをクリックしたとき
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' On OK, the dialog's property object replaces the form's and is saved at once. The
            ' steps below push the new values to the open system data form, to PAR and to LLP.
            _l5aProperty = dialog.L5AProperty
            _l5aProperty.Save()

            '	オプション設定にてシリーズを変更した場合、プロパティの内容を反映
            If Not IsNothing(_systemDataForm) Then
                _systemDataForm.L5AProperty = _l5aProperty
                _systemDataForm.ChangeSYS_MSTYPE()
            End If

            ' PAR's colours are updated and its data reloaded only while PAR reports it is
            ' executing, in either normal or custom mode.
            If pluginPAR.IsExecute Or pluginPAR.isExecute_Custom Then
                pluginPAR.Dreg_BackColor = _l5aProperty.DREG_BACKCOLOR
                pluginPAR.Irelay_BackColor = _l5aProperty.IRELAY_BACKCOLOR
                pluginPAR.ReloadData()
            End If

            'UT35通知
            '---------------------------------------
            pluginLLP.EnabledImportParameter = _l5aProperty.EnabledCustomParameter
            '---------------------------------------

            If _l5aProperty.Language <> CurrentLanguage Then
                ' A language switch runs last, and only when the value actually changed.
                LL50AChangeLanguage(_l5aProperty.Language)
            End If
        End If
    End Sub
#End Region

#Region " ViewCompileDialog "
    Private Sub ShowDialogCompileDialog()
        Dim CompFile As CompileDialog = New CompileDialog
        If CompFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim compilePath As String = CompFile.CompileFilePath
            Dim resultPath As String = CompFile.ResultFilePath
            Dim stLadder As Byte() = Nothing
            Dim alError As ErrorList = Nothing
            ' LAD gets this form as its host before the conversion. The compile and result paths
            ' come from the dialog, and the ladder debug step comes from properties.
            pluginLAD.Host = Me
            pluginLAD.ConvCompileData(stLadder, compilePath, resultPath, DLLType.NOTEXISTS, String.Empty, True, True, _l5aProperty.LadderDebugStep)
        End If
    End Sub
#End Region

End Class
