' Loads a whole folder of numbered pattern files into the editor in one action, replacing the
' working patterns with the ones the user picks. The menu handler first asks for a folder
' (ReadllPattern), then loads and screens the files into the temporary data set _L5ATempData
' (setTempData). It then shows the plugin's pattern-select dialog, clears the working patterns and
' copies the chosen temporary patterns into _L5AWorkData before pushing them to the parameter DLL.
' _L5ATempData lives only for one run of that handler, and GetTempBaseData and
' CheckJCParameterError read it during that time. The remaining members enable the save menus,
' compare models, size pattern counts and check segment limits.
Option Strict Off
Option Explicit On
Imports jp.co.welbetor.[is].LL50A.Extension
Imports System.Collections.Generic
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.IO
Imports System.Windows.Forms
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

    '作業用データ
    '作業用データ（テンポラリデータ）

#Region " パターンファイルを一括で開く (&A) "

    ''' <summary>
    ''' Runs folder pick, load, screen, select and replace in that order; any early Exit Sub still
    ''' passes through the Finally block, so the progress bar is closed and the temporary data
    ''' discarded on every path.
    ''' </summary>
    Private Sub FileOpen_Pattern_All_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpen_Pattern_All_ToolStripMenuItem.Click
        Try
            ' Both gates must return True before any file is read; if either returns False the
            ' handler leaves the work data untouched.
            If Not UpdateData(False, False, String.Empty, False, True, False) Then Exit Sub
            If Not Me.CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.ReadPtnFile) Then Exit Sub

            Dim strUsePtnFileList() As String = Nothing
            Dim arrNo() As Integer = Nothing 'strUsePtnFileListのインデックスから実行No.を取得
            ' The series test picks the file extension, so only PTN5 files are looked for on the
            ' UP series and only PTN3 files otherwise.
            Dim blnUseSeries As Boolean = IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL, _L5AWorkData.SystemData.GetSYS_TYPE1()) = IL5A_Host.DLLType.UP
            Dim strPatternFileType As String = Nothing
            Dim SelectFileListName As String = Nothing
            Dim NewPTN_USE As List(Of Boolean) = Nothing
            Dim ChangePTN_USE As List(Of Boolean) = Nothing

            If blnUseSeries Then
                strPatternFileType = My.Resources.FILE_EXTENSION_PTN5
            Else
                strPatternFileType = My.Resources.FILE_EXTENSION_PTN3
            End If

            ' On OK, strUsePtnFileList and arrNo come back as parallel arrays: entry i is the full
            ' path of a found file and its 1-based pattern number.
            Dim tmpDialogResult As DialogResult = Me.ReadllPattern(_l5aProperty.FolderInfo.PatternFolder, My.Resources.PTN_OPENFOLDER_DESCRIPTION, strPatternFileType, _L5AWorkData.SystemData.PARA_VER, strUsePtnFileList, arrNo)
            If tmpDialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub

            'パターン番号とファイル名の紐付け用HasTableを作成
            Dim PtnFileList As New Hashtable
            ' Maps each pattern number to the bare file name (Dir of an existing path returns just
            ' its name), e.g. 3 -> "PTN003" plus extension, for display in the select dialog.
            For i As Integer = 0 To arrNo.Count - 1
                PtnFileList.Add(arrNo(i), Dir(strUsePtnFileList(i)))
            Next

            Dim ErrList As New IL5A_Host.ErrorList()

            If strUsePtnFileList Is Nothing Then
                Me.NeptuneMsgBox(My.Resources.MSG_E_PTN_READ, MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                '使用するパターンデータをテンポラリへ設定
                Dim dlltype As IL5A_Host.DLLType = Me.GetDllType(IL5A_Host.DLLType.NONE)
                ' The parameter DLL's language is set for the latest parameter version before
                ' setTempData loads the files.
                Dim tmpLatestVer As String = Me.GetLatestPARA_VER(dlltype)
                Me.SetPARDLL_LangguageID(dlltype, tmpLatestVer)
                setTempData(strUsePtnFileList, arrNo, ErrList)
            End If

            Dim TmpPatternMax As Integer = 0
            ' PatternDatas can be Nothing when nothing loaded, so the count is read only when the
            ' array exists.
            If Not IsNothing(_L5ATempData.StepData.PatternDatas) Then
                TmpPatternMax = _L5ATempData.StepData.PatternDatas.Count
            End If

            ' Reached when every file failed to load or was rejected while screening in
            ' setTempData.
            If TmpPatternMax <= 0 Then
                Me.NeptuneMsgBox(My.Resources.MSG_E_FAIL_EXIST_PATTERN, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Checks the locale of one loaded pattern; a False result ends the handler before any
            ' dialog is shown.
            If Not LCIDCheck(_L5ATempData.StepData.PatternDatas(Array.IndexOf(_L5ATempData.StepData.PatternNum.ToArray, _L5ATempData.StepData.PatternDatas(0).PTN_No)).LocaleID, True) Then Exit Sub '値チェック（親子iniの設定と比較or比較すべきプログラムがない時は何もしない
            Dim tmpseg As IL5A_STP.PatternSelectData()
            Dim tmpPTMBaseData As IL5A_STP.BaseParameter = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER, IL5A_Host.DLLType.NONE)
            Dim tmpDistinationData As IL5A_STP.BaseParameter
            Dim SelectOrgData As IL5A_STP.PatternSelectData()

            Dim SetPatternNo As Integer = 0
            ' The first non-Nothing loaded pattern supplies the destination base parameter shown
            ' by the select dialog.
            For i As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas)
                If Not _L5ATempData.StepData.PatternDatas(i) Is Nothing Then
                    SetPatternNo = i
                    Exit For
                End If
            Next
            tmpDistinationData = _L5ATempData.StepData.PatternDatas(SetPatternNo).BaseParameter
            tmpseg = pluginSTP.GetSegmentData(_L5AWorkData.SystemData.PARA_VER, IL5A_Host.DLLType.NONE)
            SelectOrgData = _L5ATempData.StepData.makePaternSelectData(Me, _L5ATempData.SystemData.PARA_VER)
            NewPTN_USE = New List(Of Boolean)()

            ChangePTN_USE = New List(Of Boolean)()
            ' The dialog fills ChangePTN_USE, indexed by pattern number minus one, with the
            ' patterns the user ticked to load.
            If pluginSTP.ShowPatternSelectDialog(tmpPTMBaseData, tmpDistinationData, tmpseg, SelectOrgData, _
                                                 IL5A_STP.L5A_DataStep.PatternSelectType.LoadPattern, NewPTN_USE, PtnFileList, Me, ChangePTN_USE, -1) = DialogResult.OK Then

                '実行するNoが選択されているかどうか
                Dim isExecuteNo As Boolean = False

                ' At least one tick is needed; with none the handler stops before anything in the
                ' work data is deleted.
                For Each Parameter As Boolean In ChangePTN_USE
                    If Parameter = True Then
                        isExecuteNo = True
                        Exit For
                    End If
                Next

                If isExecuteNo = False Then
                    Me.NeptuneMsgBox(My.Resources.MSG_E_FAIL_EXIST_PATTERN, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' Only the folder part of the first file is passed to the progress bar as the
                ' source label.
                SelectFileListName = System.IO.Path.GetDirectoryName(strUsePtnFileList(0))

                '読込み起動
                ProgressBar_Start(500, LL50A.MDIParent.ProgressMode.FileOpen, SelectFileListName, CInt(500 / (_L5ATempData.StepData.PatternDatas.Count * 2 + _L5AWorkData.StepData.PatternDatas.Count * 4 + 5)))
                'テンポラリデータ内の変更チェックボックスがチェックされていないすべてのパターンデータを削除
                For j As Integer = 0 To _L5ATempData.StepData.PatternDatas.Count - 1
                    ' Unticked patterns are dropped from the temporary set, both from PatternNum
                    ' and by setting the slot to Nothing, so the copy loop below skips them.
                    If ChangePTN_USE(_L5ATempData.StepData.PatternDatas(j).PTN_No - 1) = False And _L5ATempData.StepData.PatternDatas(j) Is Nothing = False Then
                        _L5ATempData.StepData.PatternNum.Remove(_L5ATempData.StepData.PatternDatas(j).PTN_No)
                        _L5ATempData.StepData.PatternDatas(j) = Nothing
                    End If
                Next

                For j As Integer = 0 To _L5AWorkData.StepData.PatternDatas.Count - 1
                    ' Pattern numbers are 1-based, hence j + 1. The third argument is True only on the first pass.
                    DeletePattern(j + 1, False, j = 0)
                Next

                ProgressBar_Reflesh()

                '対象データをクリア
                _L5AWorkData.StepData.PatternNum.Clear()
                ' Clearing through a list leaves a zero-length array rather than Nothing, so the
                ' Count and ReDim Preserve calls below still work on it.
                Dim PatDatList As List(Of IL5A_STP.PatternData) = _L5AWorkData.StepData.PatternDatas.ToList()
                PatDatList.Clear()
                _L5AWorkData.StepData.PatternDatas = PatDatList.ToArray()

                ProgressBar_Reflesh()

                '復元データを追加
                For i As Integer = 0 To _L5ATempData.StepData.PatternDatas.Count - 1
                    If _L5ATempData.StepData.PatternDatas(i) Is Nothing Then
                        Continue For
                    End If

                    ' Removing before adding keeps each pattern number in PatternNum only once,
                    ' placed at the end in load order.
                    _L5AWorkData.StepData.PatternNum.Remove(_L5ATempData.StepData.PatternDatas(i).PTN_No)
                    _L5AWorkData.StepData.PatternNum.Add(_L5ATempData.StepData.PatternDatas(i).PTN_No)
                    '配列数を増やしてパターンデータを追加する
                    ReDim Preserve _L5AWorkData.StepData.PatternDatas(_L5AWorkData.StepData.PatternDatas.Count)
                    ProgressBar_Reflesh()
                    _L5AWorkData.StepData.PatternDatas(_L5AWorkData.StepData.PatternDatas.Count - 1) = _L5ATempData.StepData.PatternDatas(i)
                Next

                ProgressBar_Reflesh()

                '読み込んだものをDLLに取り込む
                WritePtnDataDLL(_L5AWorkData.SystemData.PARA_VER, _L5ATempData.StepData, True)

                ProgressBar_Reflesh()

                'プラグインSTPのパターンデータ同期
                SynchronizeParameterDLLbyStep()
                ' Marks the work data as changed.
                _L5AWorkData.StepData.Modified = True

                ProgressBar_Reflesh()

                'DLLデータ->USBへの設定は通知したいので全てを通知する
                Me.ChangeNotificationParamater(IL5A_Host.INITIALIZE_PROGDATA_TYPE.ALL)

            End If

            Exit Sub
        Catch ex As Exception
            ' Any exception during loading or replacing is reported only as the generic
            ' pattern-read error.
            Me.NeptuneMsgBox(My.Resources.MSG_E_PTN_READ, MsgBoxStyle.Exclamation)
            Exit Sub
        Finally
            ProgressBar_End()
            ' After this the temporary set is Nothing, so GetTempBaseData and
            ' CheckJCParameterError can only be used while this handler is running.
            _L5ATempData = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns OK only when a folder was chosen and at least one numbered pattern file exists in
    ''' it; otherwise it returns No, leaving Path and ptn_no as Nothing when the dialog was
    ''' cancelled.
    ''' </summary>
    Private Function ReadllPattern(ByVal InitFolder As String, _
                                    ByVal Description As String, _
                                    ByVal Extention As String, _
                                    ByVal DLLVersion As String, _
                                    ByRef Path() As String, _
                                    ByRef ptn_no() As Integer) As DialogResult
        Dim FolderBrowser As New FolderBrowserDialog
        Dim blnReturn As DialogResult = DialogResult.No

        'フォルダを選択するように指定する
        FolderBrowser.Description = Description
        '最初に選択するフォルダを指定する
        FolderBrowser.SelectedPath = InitFolder

        '- 戻り値を初期化
        ptn_no = Nothing
        Path = Nothing

        'ダイアログを表示する
        If FolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim tmpFolder As String = FolderBrowser.SelectedPath
            Dim intPattenMax As Integer = 0
            Dim Bin As Integer = 0
            ' The pattern limit intPattenMax, as left after GetPTN_USE, sets how many numbered
            ' names are probed; if it stays 0, PtnFiles is empty and the no-pattern message
            ' follows.
            Dim ptn_use() As Boolean = Me.GetPTN_USE(DLLVersion, intPattenMax, Bin)
            Dim PtnFiles(intPattenMax - 1) As String
            Dim Error_flag As Boolean = False
            Dim ptncount As Integer = 0

            For i As Integer = 0 To intPattenMax - 1
                ' Builds names such as "PTN001" for i = 0 and "PTN012" for i = 11, then sets the
                ' given extension.
                PtnFiles(i) = System.IO.Path.Combine(tmpFolder, System.IO.Path.ChangeExtension("PTN" & (i + 1).ToString("000"), Extention))
                If My.Computer.FileSystem.FileExists(PtnFiles(i)) = True Then
                    ' Both output arrays grow together by one slot per found file, so index
                    ' ptncount in Path and ptn_no always describes the same file and gaps in
                    ' numbering are skipped.
                    ReDim Preserve Path(ptncount)
                    ReDim Preserve ptn_no(ptncount)
                    Path(ptncount) = PtnFiles(i)
                    ptn_no(ptncount) = i + 1
                    ptncount = ptncount + 1
                End If
            Next
            If ptncount <= 0 Then
                Me.NeptuneMsgBox(My.Resources.MSG_E_FAIL_EXIST_PATTERN, MsgBoxStyle.Exclamation)
            Else
                blnReturn = DialogResult.OK
            End If
        End If
        Return blnReturn
    End Function
    ''' <summary>
    ''' Rebuilds _L5ATempData from the files and sorts each loaded pattern into one of four
    ''' outcomes: unreadable, base-system mismatch, model series mismatch or accepted. Only accepted
    ''' patterns are added to PatternNum, and their parameter numbers are refreshed by name.
    ''' Rejected patterns are reported and then removed from PatternDatas.
    ''' </summary>
    Private Sub setTempData(ByVal Path() As String, _
                            ByVal ptnno() As Integer, _
                            ByRef ErrorList As IL5A_Host.ErrorList)
        'テンポラリのパターンデータに正しく取れたデータを設定する
        _L5ATempData = New L5AData
        Dim AdvancedMess As String
        Dim tmpOpenErrPatList As New List(Of Integer)
        Dim tmpErrSeriesPatList As String
        Dim tmpParaNo As Integer
        Dim i, j As Integer
        Dim tmplist As List(Of IL5A_STP.PatternData)


        AdvancedMess = String.Empty
        tmpErrSeriesPatList = String.Empty

        _L5ATempData.SystemData.PARA_VER = _L5AWorkData.SystemData.PARA_VER
        _L5ATempData.StepData.PatternNum.Clear()
        _L5ATempData.StepData.PatternDatas = Nothing

        ' Loaded patterns are expected at the same index as their number in ptnno, which the
        ' messages and the removal at the end rely on.
        _L5ATempData.StepData.LoadPattern(Path, ptnno, Me, _L5AWorkData.SystemData.PARA_VER, ErrorList)
        Dim DeleteList As New List(Of Integer)

        tmpParaNo = 0
        If Not IsNothing(_L5ATempData.StepData.PatternDatas) Then
            For i = 0 To UBound(_L5ATempData.StepData.PatternDatas) ' パターン数分ループ

                ' A Nothing slot means that file could not be built, so its number joins the
                ' unreadable-file message and the delete list.
                If _L5ATempData.StepData.PatternDatas(i) Is Nothing Then

                    ' 生成失敗したときの処理
                    If String.IsNullOrEmpty(AdvancedMess) = False Then
                        AdvancedMess = AdvancedMess + ", "
                    End If
                    AdvancedMess = AdvancedMess + String.Format("PTN{0}", ptnno(i).ToString("000"))

                    DeleteList.Add(ptnno(i))
                Else
                    ' 正しく生成できたときの処理

                    ' パターンデータのシステムベースチェック
                    If SystemdataCheckPROG(_L5ATempData.StepData.PatternDatas(i).BaseParameter, IL5A_Host.L5A_DataSystem.SystemdataCheckType.PatternFileRead, True) = False Then
                        '従来パターンファイルは PROG5 のデフォルト値=SINGLEで開く()
                        tmpOpenErrPatList.Add(ptnno(i))
                    End If

                    'プレビューパターンのシリーズチェック
                    ' インスタンスが生成できたときの処理
                    ' DeltaならDeltaのみ、U+PならU+P, 7000なら7000, 8000なら8000

                    ' Deltaなのにプレビューパターンがもし7000だったらエラーにする
                    If Not CheckPatternModel(_L5AWorkData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_SYS_MODEL").ParaData, _
                                             _L5ATempData.StepData.PatternDatas(i).BaseParameter.Parameter("PNO_SYS_MODEL").ParaData) Then

                        If String.IsNullOrEmpty(tmpErrSeriesPatList) = False Then
                            tmpErrSeriesPatList = tmpErrSeriesPatList + ", "
                        End If
                        tmpErrSeriesPatList = tmpErrSeriesPatList + String.Format("PTN{0}", ptnno(i).ToString("000"))

                        DeleteList.Add(ptnno(i))
                    Else
                        '不連続PNOをアラームのを対策
                        If Not _L5ATempData.StepData.PatternDatas(i).PROG_STAT.paramInfo Is Nothing Then
                            For j = 0 To UBound(_L5ATempData.StepData.PatternDatas(i).PROG_STAT.paramInfo)
                                ' Parameter numbers are looked up again by key name for the
                                ' current parameter version, so stored numbers that no longer
                                ' match are overwritten; names not found keep their old number.
                                If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(i).PROG_STAT.paramInfo(j).paraKeyName, tmpParaNo, _L5ATempData.SystemData.PARA_VER, IL5A_Host.DLLType.NONE) Then
                                    _L5ATempData.StepData.PatternDatas(i).PROG_STAT.paramInfo(j).paramNo = tmpParaNo
                                End If
                            Next
                        End If

                        '不連続PNOをアラームのを対策(segment)
                        For j = 0 To UBound(_L5ATempData.StepData.PatternDatas(i).PROG_SEG)
                            If Not _L5ATempData.StepData.PatternDatas(i).PROG_SEG(j).paramInfo Is Nothing Then
                                For k As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(i).PROG_SEG(j).paramInfo)
                                    If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(i).PROG_SEG(j).paramInfo(k).paraKeyName, tmpParaNo, _L5ATempData.SystemData.PARA_VER, IL5A_Host.DLLType.NONE) Then
                                        _L5ATempData.StepData.PatternDatas(i).PROG_SEG(j).paramInfo(k).paramNo = tmpParaNo
                                    End If
                                Next
                            End If
                        Next

                        _L5ATempData.StepData.PatternNum.Add(_L5ATempData.StepData.PatternDatas(i).PTN_No)

                    End If

                End If
            Next
        Else
            ' With no pattern array at all, the error list names the files instead, e.g. sub-item
            ' "7" becomes "PTN007".
            For Each strError As IL5A_Host.ErrListSubItems In ErrorList.Items
                If String.IsNullOrEmpty(AdvancedMess) = False Then
                    AdvancedMess = AdvancedMess + ", "
                End If
                AdvancedMess = AdvancedMess + String.Format("PTN{0}", strError.SubItems(1).PadLeft(3, "0"c))
            Next
        End If
        If String.IsNullOrEmpty(AdvancedMess) = False Then
            NeptuneMsgBox(My.Resources.MSG_N_NOTUTADVANCED_FILE + "@CRLF@@CRLF@" + AdvancedMess, MsgBoxStyle.Exclamation)
        End If

        If tmpOpenErrPatList.Count > 0 Then
            Dim tmpErrPatNoString As String

            tmpErrPatNoString = String.Empty
            For Each PatNo As Integer In tmpOpenErrPatList
                If String.IsNullOrEmpty(tmpErrPatNoString) = False Then
                    tmpErrPatNoString = tmpErrPatNoString + ", "
                End If
                tmpErrPatNoString = tmpErrPatNoString + String.Format("PTN{0}", PatNo.ToString("000"))
            Next
            ' Answering Yes removes the mismatched patterns; answering No keeps them loaded as
            ' they are.
            If NeptuneMsgBox(My.Resources.MSG_Q_CHECKFILEREAD_PATTERN + "@CRLF@@CRLF@" + tmpErrPatNoString, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'DeleteListに列挙する
                For Each PatNo As Integer In tmpOpenErrPatList
                    DeleteList.Add(PatNo)
                    _L5ATempData.StepData.PatternNum.Remove(PatNo)
                Next
            End If
        End If
        If String.IsNullOrEmpty(tmpErrSeriesPatList) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_NOTFILEOPEN_SERIES + "@CRLF@@CRLF@" + tmpErrSeriesPatList, MsgBoxStyle.Exclamation)
        End If


        ' Removing a Nothing slot takes out the first Nothing in the list, which is enough because
        ' all such slots are alike.
        If DeleteList.Count > 0 Then
            '削除リスト内のパターンデータを削除する
            tmplist = _L5ATempData.StepData.PatternDatas.ToList
            For i = 0 To DeleteList.Count - 1
                tmplist.Remove(_L5ATempData.StepData.PatternDatas(Array.IndexOf(ptnno, DeleteList(i))))
            Next
            _L5ATempData.StepData.PatternDatas = tmplist.ToArray
        End If

    End Sub

#End Region


    ''' <summary>
    ''' The four save and CSV export items are enabled only on the U+P model and only when at least
    ''' one pattern has one or more segments; on any other model they end up disabled.
    ''' </summary>
    Private Sub PatternSave_ToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles PatternSave_ToolStripMenuItem.DropDownOpening, _
                                                                                                        CSVOutput_ToolStripMenuItem.DropDownOpening
        Dim bOpen As Boolean = False

        If IsNothing(_L5AWorkData) Then
            Exit Sub
        End If

        'U+Pのみ、チェックの必要あり
        If Me.IsUPModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL) Then
            ' Only the length of the returned use array is needed here, as the number of patterns
            ' to scan.
            For i As Integer = 0 To Me.GetPTN_USE(_L5AWorkData.SystemData.PARA_VER, 0, 0).Length - 1
                If Me.GetPTN_USE_SEG(_L5AWorkData.SystemData.PARA_VER, i + 1) > 0 Then
                    '有効のパターンデータが必ず存在
                    bOpen = True
                    Exit For
                End If
            Next
        End If

        FileSave_Pattern_One_ToolStripMenuItem.Enabled = bOpen
        FileSave_Pattern_All_ToolStripMenuItem.Enabled = bOpen
        SaveCSV_ALLPattern_ToolStripMenuItem.Enabled = bOpen
        SaveCSV_SelectPattern_ToolStripMenuItem.Enabled = bOpen
    End Sub
    ''' <summary>
    ''' システム情報固有項目のチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SystemdataCheckPROG(ByVal distinationData As IL5A_STP.BaseParameter, ByVal checkType As IL5A_Host.L5A_DataSystem.SystemdataCheckType, ByVal CheckOnly As Boolean) As Boolean
        ' Compares the candidate against the first working pattern's base parameter; with
        ' CheckOnly the raw result is returned and nothing is shown.
        Dim checkResult As Boolean = _L5AWorkData.StepData.PatternDatas(0).BaseParameter.checkSYS_PROG(distinationData)
        Dim CheckMessage As String = Nothing
        Dim msg_mscode As String = Nothing

        If CheckOnly = True Then
            Return checkResult
        End If

        ' The message is chosen by operation: file open, upload or download.
        If checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.PatternFileRead _
        Or checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.SourcePatternRead Then '開く(工場のみ)
            CheckMessage = My.Resources.MSG_Q_CHECKFILEREAD_PATTERN
        ElseIf checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.ClientPatternUpload _
        Or checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.SourcePatternUpload Then 'U/L
            CheckMessage = My.Resources.MSG_N_CHECKUPLOAD_PETTERN
        ElseIf checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.ClientPatternDownload _
        Or checkType = IL5A_Host.L5A_DataSystem.SystemdataCheckType.SourcePatternDownload Then 'D/L
            CheckMessage = My.Resources.MSG_N_CHECKDOWNLOAD_PETTERN
        End If

        If checkResult = False Then
            msg_mscode = Me.GetMSCodeString(_L5AWorkData.SystemData)
            CheckMessage = CheckMessage.Replace("@MSCODE@", msg_mscode)

            ' A mismatch asks the user, and answering Yes returns False; answering No, or a match,
            ' returns True.
            If NeptuneMsgBox(CheckMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' ツールと読込みパターンの機種シリーズが一致するかチェック
    ''' </summary>
    ''' <param name="toolModel"></param>
    ''' <param name="tempModel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPatternModel(ByVal toolModel As String, ByVal tempModel As String) As Boolean
        ' Model codes 6 and 7 match each other, and so do 8 and 9; any other tool model code gives
        ' False at once.
        Dim ret As Boolean = False
        If toolModel = "6" OrElse toolModel = "7" _
            OrElse toolModel = "8" OrElse toolModel = "9" Then
        Else
            Return False
        End If

        If toolModel = "6" OrElse toolModel = "7" Then
            If tempModel = "6" OrElse tempModel = "7" Then
                ret = True
            End If
        End If
        If toolModel = "8" OrElse toolModel = "9" Then
            If tempModel = "8" OrElse tempModel = "9" Then
                ret = True
            End If
        End If

        Return ret
    End Function
    ''' <summary>
    ''' 比較実行用に、テンポラリからベースパラメータを取得
    ''' </summary>
    ''' <param name="iPtnNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTempBaseData(ByVal iPtnNo As Integer) As IL5A_STP.BaseParameter
        ' If no pattern has the number asked for, the first temporary pattern is used; the caller
        ' gets a clone, so changes to it do not reach the temporary data.
        Dim RefPatData As Integer = 0
        For i As Integer = 0 To _L5ATempData.StepData.PatternDatas.Count - 1
            If _L5ATempData.StepData.PatternDatas(i).PTN_No = iPtnNo Then
                RefPatData = i
                Exit For
            End If
        Next
        Return DirectCast(_L5ATempData.StepData.PatternDatas(RefPatData).BaseParameter.Clone(), IL5A_STP.BaseParameter)
    End Function

    Private Function getPtnMax(ByVal BaseParam As IL5A_STP.BaseParameter) As Integer
        Dim PtnMax As Integer = 0
        ' Example: model 8 or 9 gives 4 patterns when PNO_SYS_PROG is 1 and 2 otherwise; 6 or 7
        ' gives 99 or 30; any other model gives 0.
        Select Case BaseParam.Parameter("PNO_SYS_MODEL").ParaData
            Case "8", "9"
                If BaseParam.Parameter("PNO_SYS_PROG").ParaData = 1 Then
                    PtnMax = 4
                Else
                    PtnMax = 2
                End If
            Case "6", "7"
                If BaseParam.Parameter("PNO_SYS_PROG").ParaData = 1 Then
                    PtnMax = 99
                Else
                    PtnMax = 30
                End If
        End Select
        Return PtnMax
    End Function

#Region "実行中パターン変更後エラーリスト生成関連"
    ''' <summary>
    ''' pPtnNo is zero-based here, matched against PTN_No as pPtnNo + 1; the last matching entry
    ''' wins, and index 0 is used if none matches.
    ''' </summary>
    Public Sub CheckJCParameterError(ByRef Errlist As IL5A_Host.ErrorList, ByVal pPtnNo As Integer) Implements IL5A_Host.CheckJCParameterError
        Dim getD As Integer
        Dim ldata As New L5AData
        getD = 0
        For i As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas)
            If _L5ATempData.StepData.PatternDatas(i).PTN_No = pPtnNo + 1 Then
                getD = i
            End If
        Next
        ldata.StepData.PatternDatas(0) = DirectCast(_L5ATempData.StepData.PatternDatas(getD).Clone, IL5A_STP.PatternData)
        ldata.StepData.PatternNum.Clear()
        ldata.StepData.PatternNum.Add(pPtnNo)
        ' The copied pattern gets a fresh base parameter for the current version, so the check
        ' uses the tool's base settings rather than the file's.
        ldata.StepData.PatternDatas(0).BaseParameter = DirectCast(pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER, IL5A_Host.DLLType.NONE).Clone, IL5A_STP.BaseParameter)

        Me.CheckJCParameterError(Errlist, ldata)

    End Sub
    ''' <summary>
    ''' Passes every argument straight to the STP plugin and returns its answer.
    ''' </summary>
    Public Function CheckOnePatternSegNum(ByVal type As IL5A_STP.SegCheckType, ByVal setSegNum As Integer, Optional ByVal iPtnNo As Integer = 1, Optional ByVal iInsertSegNum As Integer = 0, Optional ByVal tempMaxPtn As Integer = 0) As Boolean Implements IL5A_Host.CheckOnePatternSegNum
        Return pluginSTP.CheckOnePatternSegNum(type, setSegNum, iPtnNo, iInsertSegNum, tempMaxPtn)
    End Function

    ''' <summary>
    ''' セグメント数の最大チェック
    ''' </summary>
    ''' <param name="type">チェックする最大数の種類</param>
    ''' <param name="iPtnNo">パターン番号</param>
    ''' <param name="maxSegNum">最大セグメント数</param>
    ''' <param name="setSegNum">設定するセグメント数</param>
    ''' <param name="iInsertSegNum">追加するセグメント数</param>
    ''' <returns>最大以内ならTrue。超えた場合はメッセージを表示してFalse</returns>
    Public Function CheckOneSegNum(ByVal type As MaxSegCheckType, ByVal iPtnNo As Integer, ByVal maxSegNum As Integer, ByVal setSegNum As Integer, ByVal iInsertSegNum As Integer) As Boolean
        ' Example: with 8 segments set, 2 inserted and a maximum of 10, the total 10 passes;
        ' inserting 3 gives 11, which shows the message and returns False. Other check types
        ' always return True.
        Select Case type
            Case MaxSegCheckType.PRG_SEG_MAX
                ' The total with the inserted segments may reach the maximum but not exceed it.
                If setSegNum + iInsertSegNum > maxSegNum Then
                    Me.NeptuneMsgBox(My.Resources.MSG_N_SYS_PROG_CHECK_NG, MsgBoxStyle.Exclamation)
                    Return False
                End If
        End Select
        Return True
    End Function

#End Region
End Class
