' Implements the host side of the step/pattern plugin for the main form. It reads pattern values
' from the parameter DLL, saves one or all patterns as CSV files, and loads one pattern file into
' the current work data. Reads follow one order: a key name is turned into a parameter number, and
' that number is then used with PAR_/PTN_ get or set calls. The saving and loading paths first
' call UpdateData so that the values on screen are committed. Loading builds its own buffer in
' _L5ATempData, copies the chosen pattern into _L5AWorkData through pluginSTP and the DLL, and
' always clears _L5ATempData at the end.
Imports System.Globalization

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host


#Region "プラグインアプリケーション用"


#End Region
#Region "Stepメソッド（Host側）"

    ''' <summary>：
    ''' セグメント数取得
    ''' </summary> 
    ''' <remarks></remarks>
    Public Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer Implements L5A_MNG.IL5A_Host.GetPTN_USE_SEG

        ' ParaNo is reused for both lookups. The pattern number is first written into the
        ' PNO_PTN_ENT_USE_SEG_D parameter, and only then is PNO_PTN_USE_SEG_D read for that
        ' pattern. Each call therefore changes the DLL's entry parameter as a side effect.
        Dim Data As String = String.Empty
        Dim ParaNo As Integer = 0
        ' パラメータナンバーの取得        
        PAR_GetParameterNoByName("PNO_PTN_ENT_USE_SEG_D", ParaNo, DLLVersion)
        'パラメータ番号"PNO_PTN_ENT_USE_SEG_D"にパターン番号代入 

        PAR_SetParameter(ParaNo, PatternNo.ToString, DLLVersion)
        'パターン番号から使用セグメント数のパラメータ番号取得
        PAR_GetParameterNoByName("PNO_PTN_USE_SEG_D", ParaNo, DLLVersion)
        ' 使用セグメント数の取得
        PTN_GetParameter(ParaNo, Data, DLLVersion, , PatternNo)

        ' Integer.Parse throws a FormatException if the DLL returns an empty or non-numeric
        ' string. Surrounding white space is accepted by the default number style.
        Dim result As Integer = Integer.Parse(Data)
        Return result

    End Function

    ''' <summary>
    ''' 一時データのパターンパラメータ情報設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetTempPatternData(ByVal HXSDLLVer As String)
        ' Walks every pattern in _L5ATempData and hands each parameter-info array to the plugin
        ' with 1-based numbers. The status block is passed as segment 1, and each segment ix2 is
        ' passed as segment ix2 + 1. _L5ATempData must already exist.
        Dim ix1 As Integer
        Dim ix2 As Integer

        With _L5ATempData

            For ix1 = 0 To .StepData.PatternDatas.Length - 1
                'キー名
                pluginSTP.SetPtnParamInfoData(.StepData.PatternDatas(ix1).PROG_STAT.paramInfo, ix1 + 1, 1, HXSDLLVer)
                For ix2 = 0 To .StepData.PatternDatas(ix1).PROG_SEG.Length - 1
                    'キー名
                    pluginSTP.SetPtnParamInfoData(.StepData.PatternDatas(ix1).PROG_SEG(ix2).paramInfo, ix1 + 1, ix2 + 1, HXSDLLVer)
                Next
            Next

        End With
    End Sub
    ''' <summary>
    ''' オーバーライド用(numeric表示だけど小数点無い場合に情報) 
    ''' </summary>
    ''' <param name="InputValue"></param>
    ''' <param name="ParaAttr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FormatTE_PARA_ATB_STYLE_TimeFormat(ByVal InputValue As String, ByVal ParaAttr As Integer) As String Implements L5A_MNG.IL5A_Host.FormatTE_PARA_ATB_STYLE_TimeFormat

        Dim Style As Integer
        Dim Result As String

        ' Keeps bits 3 to 7 of the attribute as a style code from 0 to 31. Example: ParaAttr =
        ' &H21 gives &H21 And &HF8 = &H20, and &H20 >> 3 = 4, so this is style 4.
        Style = (ParaAttr And &HF8) >> 3

        Result = InputValue

        ' The value is padded only for the listed styles, and only when it is numeric and has no
        ' current-culture separator, no comma and no period. Example: "12" becomes "12.00" under a
        ' culture that uses "." (or "12,00" where the separator is ","). "12.5" and "1,000" are
        ' returned unchanged. The inner And does not short-circuit, so InputValue must not be
        ' Nothing.
        If (Style = 4 Or Style = 12 Or Style = 13 Or Style = 14 Or Style = 20 Or Style = 27) AndAlso (InputValue.IndexOf(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) < 0 And IsNumeric(InputValue) And (InputValue.IndexOf(",") < 0 And InputValue.IndexOf(".") < 0)) Then
            '設定値に小数点がなくて且つ整数の時、小数点以下に0を付与する
            Result = Result & CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "00"

        End If

        Return Result

    End Function


    ''' <summary>
    ''' パターン削除後にパターン更新（シェル）
    ''' </summary>
    ''' <param name="PtnNo">パターン番号</param>
    ''' <param name="IsShowMSG">メッセージ表示可否</param>
    ''' <param name="FlgUpdate">データ読込みするかどうかのフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeletePattern(ByVal PtnNo As Integer, _
                                  ByVal IsShowMSG As Boolean, _
                                  ByVal FlgUpdate As Boolean) As Boolean Implements L5A_MNG.IL5A_Host.DeletePattern

        ' When FlgUpdate is set, the data is reloaded first. A failed reload leaves the function
        ' with its default value, False, before anything is deleted.
        If FlgUpdate = True Then
            '********パラメータは既に更新されています。再度データ読込み********
            If UpdateData(False, False, String.Empty, False, False, False) = False Then Exit Function

        End If

        'パターン削除
        If Not IsNothing(pluginSTP) Then
            ' The result comes straight from the plugin's own DeletePattern.
            Return pluginSTP.DeletePattern(PtnNo, IsShowMSG)
        End If

        ' Reached only when pluginSTP is Nothing, so the function returns the default False.
        Exit Function
    End Function
    ''' <summary>
    ''' 最大セグメント数取得
    ''' </summary> 
    ''' <remarks></remarks>

    Public Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal DllType As L5A_MNG.IL5A_Host.DLLType = -1) As Integer Implements L5A_MNG.IL5A_Host.GetPTN_MAX_SEG

        ' Unlike GetPTN_USE_SEG, no pattern number is written first. The maximum is read directly
        ' with the optional DllType; the default of -1 is passed through unchanged.
        Dim Data As String = String.Empty
        Dim ParaNo As Integer = 0
        ' パラメータナンバーの取得
        PAR_GetParameterNoByName("PNO_PRG_1PTN_SEG_MAX", ParaNo, DLLVersion)

        PTN_GetParameter(ParaNo, Data, DLLVersion, DllType, PatternNo)

        ' Trim removes padding from the DLL string before parsing. An empty result still throws.
        Dim result As Integer = Integer.Parse(Trim(Data))
        Return result

    End Function

    ''' <summary>
    ''' すべてのパターンファイルの保存
    ''' </summary>
    ''' <param name="InitFolder">初期表示フォルダー</param>
    ''' <param name="Description">フォルダーブラウザー説明</param>
    ''' <param name="Extention">保存する拡張子</param>
    ''' <param name="DLLVersion">パラメータバージョン</param>
    ''' <returns>DialogResult</returns>
    ''' <remarks></remarks>
    Private Function SaveAllPattern(ByVal InitFolder As String, ByVal Description As String, _
                            ByVal Extention As String, ByVal DLLVersion As String, _
                            ByRef Path As String(), ByRef ptn_no As Integer()) As DialogResult
        ' Returns OK once a folder has been chosen and any overwrite has been confirmed, and No on
        ' cancel or refusal. Path and ptn_no are ByRef outputs that are filled in parallel.
        Dim FDia As New FolderBrowserDialog
        Dim ret As DialogResult = Windows.Forms.DialogResult.No

        '説明
        FDia.Description = Description
        'ファイルを保存する場所
        '初期表示フォルダ
        FDia.SelectedPath = InitFolder

        ' Both outputs are cleared first, so a caller sees Nothing after a cancel or when no
        ' pattern is in use.
        ptn_no = Nothing
        Path = Nothing

        If FDia.ShowDialog = DialogResult.OK Then
            'パターン番号
            Dim patterns As Boolean()
            Dim PatternCount As Integer
            Dim FullPath As String = FDia.SelectedPath
            'パターンファイルフルパスリスト
            Dim FullPathPattern As String()
            Dim i As Integer

            PatternCount = 0
            ' GetPTN_USE gives one flag per pattern. FullPathPattern is sized from PatternCount as
            ' it stands after this call.
            patterns = GetPTN_USE(DLLVersion, PatternCount)
            ReDim FullPathPattern(PatternCount - 1)

            Dim ExistFile As Boolean = False
            '保存フォルダー、拡張子、パターン連番からファイルパスを作成し、存在していた場合はExistFile = True にする
            For i = 0 To PatternCount - 1
                ' Builds "PTN" plus a three-digit, 1-based pattern number, with the requested
                ' extension. Example: i = 4 with "csv" gives PTN005.csv in the chosen folder.
                FullPathPattern(i) = System.IO.Path.Combine(FullPath, _
                                                             System.IO.Path.ChangeExtension("PTN" & (i + 1).ToString("000"), Extention))
                ' One existing file is enough to trigger the overwrite question, whether or not
                ' its pattern is in use.
                If My.Computer.FileSystem.FileExists(FullPathPattern(i)) Then
                    ExistFile = True
                End If
            Next

            'ファイルが見つかった時、上書きしてよいか確認を行う
            If ExistFile Then
                '「パターンファイルを上書きしてもよろしいですか」(いいえがデフォルト)
                If NeptuneMsgBox(My.Resources.MSG_Q_PTN_ALLSAVE_DELPTN, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    ' Returning here leaves every existing file untouched.
                    Return DialogResult.No             '処理ループを中断させる為に関数から抜ける
                End If
                'すべてのパターンファイル削除
                Dim idx As Integer
                ' Deletes the file for every pattern number, used or not. Files of patterns that
                ' are no longer in use do not survive next to the new ones.
                For idx = 0 To FullPathPattern.Length - 1
                    If My.Computer.FileSystem.FileExists(FullPathPattern(idx)) Then
                        My.Computer.FileSystem.DeleteFile(FullPathPattern(idx))
                    End If
                Next
            End If

            Dim iPathCount As Integer = 0
            'パターンNo.、保存すべきパスの配列を作成する
            For i = 0 To patterns.Length - 1
                If patterns(i) Then
                    'パス配列の拡張
                    ReDim Preserve Path(iPathCount)
                    'パターンNo.配列の拡張
                    ReDim Preserve ptn_no(iPathCount)
                    '保存すべきパス配列にパスを設定
                    Path(iPathCount) = FullPathPattern(i)
                    'パターンNo.を設定
                    ptn_no(iPathCount) = i + 1
                    'パス配列、パターンNo.配列のインデックスのインクリメント
                    iPathCount = iPathCount + 1
                End If
            Next
            ' OK is returned even when no pattern is in use and both outputs are still Nothing.
            ret = Windows.Forms.DialogResult.OK
        End If

        Return ret

    End Function

    ''' <summary>順序/パターン制御メニュー　すべてのパターンをCSV形式で保存（ポップアップにも表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveCSV_ALLPattern_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveCSV_ALLPattern_ToolStripMenuItem.Click

        'DLLバージョン
        Dim intWk As Integer
        Dim tempVer As String
        Dim toolBase As L5A_MNG.IL5A_STP.BaseParameter
        Dim toolSeg As L5A_MNG.IL5A_STP.PatternSelectData()


        ' This version string is used both to save and to build every CSV below.
        tempVer = _L5AWorkData.SystemData.PARA_VER

        toolBase = pluginSTP.GetPTNBaseParameter(tempVer)
        intWk = 1
        toolSeg = pluginSTP.GetSegmentData(tempVer)

        '更新して今のDTM内容を確定（表示中のデータを更新）
        If UpdateData(False, False, String.Empty, False, False, False) = False Then Exit Sub

        '全すべてのパターンファイルを保存先選択
        Dim path() As String = Nothing
        Dim ptn_no() As Integer = Nothing
        ' The folder dialog starts in the user-file folder and writes ".csv" files. Any result
        ' other than OK ends the handler without writing anything.
        If SaveAllPattern(_l5aProperty.FolderInfo.UserFileFolder, My.Resources.PTN_FOLDERBRWSER_DESCRIPTION_SAVECSV, "csv", _L5AWorkData.SystemData.PARA_VER, path, ptn_no) <> Windows.Forms.DialogResult.OK Then
            'フォルダー選択せずに［キャンセル］などにした時、このままの状態でドキュメントは残す
            Exit Sub
        End If

        '詳細設定パラメータの出力制御
        pluginSTP.PRINT_LEVL_PARA = _l5aProperty.LEVL_PARAMETER

        Dim sb As System.Text.StringBuilder
        ' When no pattern is in use, SaveAllPattern still returns OK. If overwriting was
        ' confirmed, the old files have already been deleted by then.
        If ptn_no Is Nothing Then Exit Sub
        For i As Integer = 0 To ptn_no.Length - 1
            ' Each pattern gets its own call with a clone of the current step data. The text is
            ' written in the system default encoding, and any existing file is overwritten.
            sb = pluginSTP.GetPatternCSVData(ptn_no(i), _L5AWorkData.StepData.Clone, tempVer)
            My.Computer.FileSystem.WriteAllText(path(i), sb.ToString, False, System.Text.Encoding.Default)
        Next

    End Sub

    ''' <summary>順序/パターン制御メニュー　選択されたパターンをCSV形式で保存（ポップアップにも表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveCSV_SelectPattern_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCSV_SelectPattern_ToolStripMenuItem.Click
        ' Opens the plugin's pattern-select dialog in single CSV-save mode. The dialog fills
        ' PatternUsed with one flag per pattern.
        Dim toolBase As L5A_MNG.IL5A_STP.BaseParameter
        Dim toolSeg As L5A_MNG.IL5A_STP.PatternSelectData()
        Dim FileNo As Integer
        Dim PatternUsed As New List(Of Boolean)
        Dim tempVer As String
        tempVer = _L5AWorkData.SystemData.PARA_VER

        toolBase = pluginSTP.GetPTNBaseParameter(tempVer)
        toolSeg = pluginSTP.GetSegmentData(tempVer)

        If pluginSTP.ShowPatternSelectDialog(CType(toolBase, L5A_MNG.IL5A_STP.BaseParameter), Nothing, toolSeg, Nothing, CType(L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.SaveCSVSingle, L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType), PatternUsed, Nothing, Me) = Windows.Forms.DialogResult.OK Then
            FileNo = 0
            'パターン選択時に使用するパターンのパターン番号を取得
            For i As Integer = 0 To PatternUsed.Count - 1
                If PatternUsed(i) Then
                    FileNo = i + 1
                    Exit For
                End If
            Next
            If FileNo <> 0 Then
                'パラメータ更新
                If UpdateData(False, False, String.Empty, False, False, False) = False Then Exit Sub
                '詳細設定パラメータの出力制御
                pluginSTP.PRINT_LEVL_PARA = _l5aProperty.LEVL_PARAMETER
                'パターンCSV取得
                Dim sb As System.Text.StringBuilder = _
                    pluginSTP.GetPatternCSVData(FileNo, _L5AWorkData.StepData.Clone, tempVer)

                ' The CSV text is already built before the save dialog opens. A cancel in that
                ' dialog simply discards it.
                Dim ErrListDialog As New ErrorListDialog
                ErrListDialog.UserFileFolder = _l5aProperty.FolderInfo.UserFileFolder
                ErrListDialog.Host = Me
                Dim Path As String = String.Empty
                'パスなしの場合、ここから続行しない
                If ErrListDialog.SaveCSVFileDialog(Path) = False Then
                    Exit Sub
                End If
                '取得したステップデータ(表示中パラメータ)をパス上にCSVファイル書き込み
                My.Computer.FileSystem.WriteAllText(Path, sb.ToString, False, System.Text.Encoding.Default)
            End If
        End If

    End Sub
#End Region
#Region "Stepメソッド（Plugin呼び出し用）"
    ''' <summary>
    ''' ツール画面　基本パラメーター取得
    ''' </summary>
    ''' <param name="_toolbaseparam">基本パラメータ</param>
    ''' <param name="Use_Para_Ver">使用しているHX1の DLL VERSIONを入力</param>
    ''' <remarks></remarks>
    Public Sub GetToolBaseParameter(ByRef _toolbaseparam As L5A_MNG.IL5A_STP.BaseParameter, ByVal Use_Para_Ver As String) Implements L5A_MNG.IL5A_Host.GetToolBaseParameter

        ' Each key name in _toolbaseparam is resolved to a parameter number. The value is read
        ' straight into that key's ParaData through ByRef.
        Dim ParaNo As Integer
        Dim idx As Integer

        ParaNo = 0
        '取得したキーでループ
        For idx = 0 To _toolbaseparam.KeyNames.Length - 1
            '取得したキーからパラメータ番号を取得
            PAR_GetParameterNoByName(_toolbaseparam.KeyNames(idx), ParaNo, Use_Para_Ver)

            '取得したパラメータ番号から値をセット
            PAR_GetParameter(ParaNo, _toolbaseparam.Parameter(_toolbaseparam.KeyNames(idx)).ParaData, Use_Para_Ver)
            ' Trimming removes the padding the DLL leaves around values, so callers compare clean
            ' strings.
            _toolbaseparam.Parameter(_toolbaseparam.KeyNames(idx)).ParaData = Trim(_toolbaseparam.Parameter(_toolbaseparam.KeyNames(idx)).ParaData)
        Next

    End Sub

    ''' <summary>
    ''' ツール画面　使用セグメント　パターン名取得
    ''' </summary>
    ''' <param name="ToolSegData"></param>
    ''' <param name="SysData"></param>
    ''' <remarks></remarks>
    Public Sub GetToolSetData(ByRef ToolSegData As L5A_MNG.IL5A_STP.PatternSelectData(), ByVal SysData As L5A_MNG.IL5A_Host.L5A_DataSystem) Implements L5A_MNG.IL5A_Host.GetToolSetData

        ' Fills only the used entries of ToolSegData, with the pattern name and used-segment
        ' count. Entries for unused patterns keep whatever they already held.
        Dim ParaNo As Integer = 0
        Dim Data As String = String.Empty
        Dim i As Integer
        Dim Seg_Ptn_Use As Boolean()
        Dim count As Integer = 0
        Dim count_paraUse As Integer = 0

        'パターン使用中情報の更新
        Seg_Ptn_Use = GetPTN_USE(SysData.PARA_VER, count, count_paraUse)

        'DLLタイプ取得
        Dim modelDllType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(SysData.GetModel(), SysData.GetSYS_TYPE1())

        ' パラメータナンバーの取得
        PAR_GetParameterNoByName("PNO_PTN_PNAME", ParaNo, SysData.PARA_VER)

        '使用セグメントのパターン名を取得

        For i = 0 To ToolSegData.Length - 1
            ' Seg_Ptn_Use must be at least as long as ToolSegData. Index i maps to pattern i + 1.
            If Seg_Ptn_Use(i) Then
                PTN_GetParameter(ParaNo, Data, SysData.PARA_VER, modelDllType, i + 1)
                ToolSegData(i).PatternName = Data
                ' Each call rewrites the DLL's entry-pattern parameter (see GetPTN_USE_SEG), so
                ' that parameter ends up set to the last used pattern.
                ToolSegData(i).SegNum = GetPTN_USE_SEG(SysData.PARA_VER, i + 1)

            End If

        Next

    End Sub

#End Region


    ''' <summary>
    ''' OnePattern Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileOpen_Pattern_One_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpen_Pattern_One_ToolStripMenuItem.Click
        ' Every early Exit Sub or Return inside this Try still runs the Finally block, which stops
        ' the progress display and clears _L5ATempData.
        Try

            '更新して今のDTM内容を確定（表示中のデータを更新）
            If UpdateData(False, False, String.Empty, False, False, False) = False Then Exit Sub

            'PAC通信での下記の処理
            If Me.CheckSaveDataBeforeCommunication(CommunicationDialog.CommunicationDialogType.ReadPtnFile) = False Then

                Return

            End If

            'ダイアログの設定
            Dim [of] As New OpenFileDialog
            [of].Title = My.Resources.TITLE_PTNLOAD
            Dim FromatString As String = My.Resources.FILEDIALOG_FILTER_PTN5
            Dim Extention As String = My.Resources.FILE_EXTENSION_PTN5

            ' The LL30A series uses the older pattern-file filter and extension. All other series
            ' use the newer one.
            If (L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL, _L5AWorkData.SystemData.GetSYS_TYPE1) = L5A_MNG.IL5A_Host.DLLType.LL30A) Then
                FromatString = My.Resources.FILEDIALOG_FILTER_PTN3
                Extention = My.Resources.FILE_EXTENSION_PTN3
            End If

            [of].Filter = FromatString
            [of].InitialDirectory = _l5aProperty.FolderInfo.PatternFolder
            If [of].ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Dim workExts As String
            workExts = System.IO.Path.GetExtension([of].FileName)
            ' The extension must match the expected one exactly, apart from letter case. Otherwise
            ' the user is told and nothing is loaded.
            If workExts.Equals(Extention, StringComparison.OrdinalIgnoreCase) = False Then
                Me.NeptuneMsgBox(My.Resources.MSG_N_CHANGE_EXTENTION, MsgBoxStyle.Information)
                Exit Sub
            End If

            '開始
            Dim ErrList As New L5A_MNG.IL5A_Host.ErrorList

            'パターン一時データ作成
            _L5ATempData = New L5AData
            Dim StepData As L5A_MNG.IL5A_STP.L5A_DataStep = _L5ATempData.StepData
            ' Only the first chosen file matters. Every later step reads PatternDatas(0) of the
            ' temporary buffer.
            If StepData.LoadPattern([of].FileNames, New Integer() {1}, Me, _L5AWorkData.SystemData.PARA_VER, ErrList) = False Then
                '最初の一つがサポート外なら、ファイルを開けないことを通知
                Me.NeptuneMsgBox(My.Resources.MSG_N_NOTUTADVANCED_FILE, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '製品ランゲージID指定
            'DLLのタイプをSeriesByModel（モデルから言語DLLを求める）より求める
            Dim dtype As L5A_MNG.IL5A_Host.DLLType = Me.GetDllType(L5A_MNG.IL5A_Host.DLLType.None)
            'DLLタイプを指定してその最新バージョンを返す
            Dim version As String = Me.GetLatestPARA_VER(dtype)
            'パラメータDLLの言語ID設定
            Me.SetPARDLL_LangguageID(dtype, version)

            'Systemdataチェック
            If SystemdataCheckPROG(_L5ATempData.StepData.PatternDatas(0).BaseParameter, L5A_MNG.IL5A_Host.L5A_DataSystem.SystemdataCheckType.AllCheckPNO_SYS_CHK_SLOW, True) = False Then
                Exit Sub
            End If

            'ロードしたパターンの機種チェック
            If Me.CheckPatternModel(_L5AWorkData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_SYS_MODEL").ParaData, _
                                    _L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_SYS_MODEL").ParaData) = False Then
                '機種が異なっていればエラー
                Me.NeptuneMsgBox(My.Resources.MSG_E_NOTFILEOPEN_SERIES, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            'パラメータバージョンのベースパラメータ
            Dim toolbase As L5A_MNG.IL5A_STP.BaseParameter = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER)
            'ファイルのベースパラメータ
            Dim toolbasetemp As L5A_MNG.IL5A_STP.BaseParameter = _L5ATempData.StepData.PatternDatas(0).BaseParameter
            'パラメータバージョンのセグメントデータ
            Dim toolseg As L5A_MNG.IL5A_STP.PatternSelectData() = pluginSTP.GetSegmentData(_L5AWorkData.SystemData.PARA_VER)
            ' TempDTMのセグメントデータ
            Dim toolsegtemp As L5A_MNG.IL5A_STP.PatternSelectData() = _L5ATempData.StepData.makePaternSelectData(Me, _L5ATempData.SystemData.PARA_VER)

            'ダイアログで選択されたパターン番号を返すためのリスト
            Dim i As Integer = 0
            ' The dialog fills this list with the destination patterns the user picked.
            Dim InitialPatternUseList As New List(Of Boolean)

            'キャンセルで戻る場合、元の画面に戻る
            If pluginSTP.ShowPatternSelectDialog(CType(toolbase, L5A_MNG.IL5A_STP.BaseParameter), CType(toolbasetemp, L5A_MNG.IL5A_STP.BaseParameter), CType(toolseg, L5A_MNG.IL5A_STP.PatternSelectData()), CType(toolsegtemp, L5A_MNG.IL5A_STP.PatternSelectData()), CType(L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ReadPtnFile, L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType), InitialPatternUseList, Nothing, Me) = Windows.Forms.DialogResult.OK Then
                'パターン読込処理の進捗表示
                ProgressBar_Start(100, ProgressMode.FileOpen, [of].FileNames(0), 20)
                ' Each refresh advances the progress display that ProgressBar_Start opened.
                ProgressBar_Reflesh()

                'ロケールIDチェック
                If (Me.LCIDCheck(_L5ATempData.StepData.PatternDatas(0).LocaleID, True)) = False Then
                    Exit Sub
                End If
                ProgressBar_Reflesh()


                ' The buffer is moved to the work data's parameter version, so the key-to-number
                ' lookups below resolve against the DLL in use.
                _L5ATempData.SystemData.PARA_VER = _L5AWorkData.SystemData.PARA_VER

                '作業バッファに対してキーをパラメータ番号に変換（変換できないキーは空）
                Dim ParaNo As Integer = 0
                If _L5ATempData.StepData.PatternDatas(0).PROG_STAT.paramInfo Is Nothing = False Then
                    For ix3 As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(0).PROG_STAT.paramInfo)
                        ' Only keys that resolve overwrite paramNo. Keys that fail keep the number
                        ' they already had.
                        If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(0).PROG_STAT.paramInfo(ix3).paraKeyName, ParaNo, _L5ATempData.SystemData.PARA_VER) = True Then
                            _L5ATempData.StepData.PatternDatas(0).PROG_STAT.paramInfo(ix3).paramNo = ParaNo
                        End If
                    Next
                End If
                ' Segments are converted the same way, and segments without any parameter info are
                ' skipped.
                For ix3 As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(0).PROG_SEG)
                    If _L5ATempData.StepData.PatternDatas(0).PROG_SEG(ix3).paramInfo Is Nothing = False Then
                        For ix1 As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(0).PROG_SEG(ix3).paramInfo)
                            If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(0).PROG_SEG(ix3).paramInfo(ix1).paraKeyName, ParaNo, _L5ATempData.SystemData.PARA_VER) = True Then
                                _L5ATempData.StepData.PatternDatas(0).PROG_SEG(ix3).paramInfo(ix1).paramNo = ParaNo
                            End If
                        Next
                    End If
                Next
                ProgressBar_Reflesh()
                '作業バッファの作成
                Dim workL5A As New L5AData

                'パターン番号リストの初期化
                workL5A.StepData.PatternNum.Clear()

                ' The loaded pattern is written once for each selected destination. Example:
                ' {False, True, False, True} writes it as pattern 2 and as pattern 4.
                For idx As Integer = 0 To InitialPatternUseList.Count - 1
                    If InitialPatternUseList(idx) Then
                        '新しい番号取り出し前にパターン番号を変更
                        _L5ATempData.StepData.PatternDatas(0).BaseParameter = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER)
                        _L5ATempData.StepData.PatternDatas(0).PTN_No = idx + 1

                        ' ErrList is never cleared inside this loop, so errors from earlier
                        ' destinations remain in it when the dialog is shown again.
                        Me.CheckJCParameterError(ErrList, _L5ATempData)

                        'DTMに保持している他のパターン情報に影響しないよう、1パターンずつ取り出し
                        workL5A.StepData.PatternDatas = CType(_L5ATempData.StepData.PatternDatas.Clone, L5A_MNG.IL5A_STP.PatternData())

                        '取り込むべきパターン番号に差し替え
                        workL5A.StepData.PatternDatas(0).PTN_No = idx + 1
                        '取り出したパターンを現在DTMのパターンに置き換え
                        workL5A.StepData.PatternNum.Remove(idx + 1)
                        ' Removing before adding keeps each number only once and moves it to the
                        ' end of the list.
                        workL5A.StepData.PatternNum.Add(idx + 1)

                        '「パターン情報設定DLL呼出し」  
                        WritePtnDataDLL(_L5AWorkData.SystemData.PARA_VER, workL5A.StepData, True)

                        'step画面DTM更新          
                        _L5AWorkData.StepData.Modified = True

                        'ErrorListDialog表示
                        If Not IsNothing(ErrList.Items) Then
                            ShowErrorListDialog(L5A_MNG.IL5A_Host.ErrListDataType.JC, ErrList)
                        End If
                        ProgressBar_Reflesh()
                    End If
                Next

                ' Copies the written numbers into the work data's list in the same remove-then-add
                ' way, so no number appears twice.
                For idx As Integer = 0 To workL5A.StepData.PatternNum.Count - 1
                    _L5AWorkData.StepData.PatternNum.Remove(workL5A.StepData.PatternNum.Item(idx))
                    _L5AWorkData.StepData.PatternNum.Add(workL5A.StepData.PatternNum.Item(idx))
                Next

                'ステップデータでパラメータDLLを同期
                SynchronizeParameterDLLbyStep()

                '画面へ変更通知
                ChangeNotificationParamater(L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE.ON_END_FILEOPEN)
            Else
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception is shown to the user as a message. The Finally block still clears the
            ' temporary buffer, and it ends the progress bar even if the bar was never started.
            Me.NeptuneMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally

            'パターン読込処理の進捗表示
            ProgressBar_End()
            '作業バッファの破棄
            _L5ATempData = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' パターン更新前確認メソッド
    ''' </summary>
    ''' <param name="ptn_no">パターン番号</param>
    ''' <returns>ユーザー応答(True:続行/False:中断）</returns>
    ''' <remarks></remarks>
    Public Function CheckExistencePattern(ByVal ptn_no As Integer) As Boolean
        ' ptn_no is 1-based and must be within the range of the usage array, or an exception is
        ' thrown.
        Dim ptnUse As Boolean() = GetPTN_USE(_L5AWorkData.SystemData.PARA_VER, 0)
        If ptnUse(ptn_no - 1) Then

            ' The question defaults to No. A Yes deletes the pattern after reloading the data, and
            ' True is returned whatever DeletePattern reports.
            If MsgBoxResult.Yes = NeptuneMsgBox(My.Resources.MSG_Q_CHK_EXISTENCE_PTN, _
                                    MsgBoxStyle.Question + _
                                    MsgBoxStyle.YesNo + _
                                    MsgBoxStyle.DefaultButton2) Then
                DeletePattern(ptn_no, False, True)
                Return True
            Else
                Return False
            End If

        Else
            ' An unused pattern number needs no question, so the update can go ahead.
            Return True
        End If

    End Function
End Class
