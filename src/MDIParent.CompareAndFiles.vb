' Compares the data being edited (_L5AWorkData) against a second copy loaded from file or device
' (_L5ATempData), and handles the dialogs and loading around it. FileRead fills _L5ATempData and
' normalises its decimal separators and constant registers. CompareLimitCheck then checks both
' sets of system data, and DataCompare sends the work to the parameter, pattern or ladder comparer
' before discarding the temporary copy. The remaining members handle file dialogs, the title bar
' and wizard exit. They also push the shared _l5aStatus and PARA_VER-based data into the
' PAR/STP/LAD/MNT plugins, which each read that state.
Imports System.Globalization
Imports System.IO

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

#Region "共有メソッド(比較)"
    ''' <summary>
    ''' 保持データの比較(パラメータ)
    ''' </summary>
    Private Sub DataCompare(ByVal compareType As CompareType)

        ' 比較データ不整合個所のリスト
        Dim errList As New L5A_MNG.IL5A_Host.ErrorList
        ' errList and errListDataType are passed ByRef to the comparers, which add mismatch rows
        ' to the list and may set the type. The type starts as DataCompare, so the error dialog
        ' kind is the same whether or not a comparer changes it.
        Dim errListDataType As L5A_MNG.IL5A_Host.ErrListDataType = L5A_MNG.IL5A_Host.ErrListDataType.DataCompare
        Dim compareComplete As Boolean = True

        '比較時、両データのシステムデータ置分を行う。
        compareComplete = CompareLimitCheck(compareType)
        ' The system data check failed, so a message is chosen by compare type. Types not matched
        ' below, such as the communication variants, keep MSG_N_COMPARE_LIMITER.
        If Not compareComplete Then
            '置分に失敗した場合は比較と言わない。

            ' システムデータが異なり、比較不可である旨を表示する。
            Dim errMsg As String = My.Resources.MSG_N_COMPARE_LIMITER
            ' For parameters, the message depends on whether the loaded model and SYS_TYPE1 map to
            ' the same DLL type as the work data. A match gives MSG_N_LIMT_COMPARE_PAR, and a
            ' mismatch gives the series message.
            If compareType = CompareType.Parameter Then
                ' 整合メッセージを変更 (システムデータが異なり、PAR比較不可である旨を表示する。)
                If _L5AWorkData.SystemData.IsEqualsDLLType(_L5ATempData.SystemData.GetModel, _
                                                           _L5ATempData.SystemData.GetSYS_TYPE1) Then
                    errMsg = My.Resources.MSG_N_LIMT_COMPARE_PAR
                Else
                    errMsg = My.Resources.MSG_N_NOTCOMPARE_SERIES
                End If

            End If
            If compareType = CompareType.Ladder_File Or _
                compareType = CompareType.LadderConst_File Then
                ' 整合メッセージを変更 (システムデータが異なり、ラダー比較不可である旨を表示する。)
                Dim Model As L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MODELS = _L5ATempData.SystemData.GetModel
                ' For ladder files there are three outcomes, tested in order: any UT35 model or
                ' its J/L/E variant gets a fixed message; loaded data with LADDER_USE other than 1
                ' gets another message; every other case asks the user whether to compare anyway.
                If Model.Equals(L5A_MNG.IL5A_Host.L5A_DataSystem.SYS_MODELS.UT35) Or _
                    _L5ATempData.SystemData.IsUT35J(_L5ATempData.SystemData.GetModel, _
                                                    _L5ATempData.SystemData.GetSYS_TYPE1) Or _
                    _L5ATempData.SystemData.IsUT35L(_L5ATempData.SystemData.GetModel, _
                                                    _L5ATempData.SystemData.GetSYS_TYPE1) Or _
                                                    _L5ATempData.SystemData.IsUT35E(_L5ATempData.SystemData.GetModel, _
                                                    _L5ATempData.SystemData.GetSYS_TYPE1) Then
                    errMsg = My.Resources.MSG_N_LIMT_COMPARE_LADDER_UM33
                ElseIf _L5ATempData.SystemData.LADDER_USE <> 1 Then
                    errMsg = My.Resources.MSG_N_LIMT_COMPARE_LADDER_SELECT
                Else
                    errMsg = ReplaceCRLF(My.Resources.MSG_N_CHECKSERIAS_COMPARE)

                    ' This is the only way a failed check can still go on to compare. Yes clears
                    ' errMsg so the block below is skipped. No discards the loaded data and
                    ' returns without any further message.
                    If MsgBox(errMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        errMsg = String.Empty 'クリア
                        compareComplete = True
                    Else
                        '比較を中断
                        _L5ATempData = Nothing
                        Exit Sub
                    End If

                End If
            End If
            ' Pattern files that fail the check always get the series message.
            If compareType = CompareType.Pattern_File Then
                ' [T35LT83174]不具合修正Start
                errMsg = My.Resources.MSG_N_NOTCOMPARE_SERIES
                ' [T35LT83174]不具合修正End
            End If

            ' errMsg is empty here only after the user answered Yes above. Any other failure shows
            ' the message, drops the temporary data and stops before any comparison.
            If Not String.IsNullOrEmpty(errMsg) Then
                '置分に失敗した場合は比較しません。

                ' "システムデータが異なり、比較不可である旨"を表示する。
                MsgBox(errMsg, MsgBoxStyle.Exclamation)

                ' ブレーク
                _L5ATempData = Nothing
                Exit Sub
            End If

        End If

        ' 実パーデータの整理
        If compareType = CompareType.Parameter Or _
            compareType = CompareType.Parameter_Communication Then

            ' パラメータ比較を行う。
            compareComplete = dataCompare_Parameter(errList, errListDataType, compareType)
        End If

        ' Each compare type reaches at most one comparer, and its return value replaces
        ' compareComplete. A type handled by none of them keeps the value set by the limit check.
        If compareType = CompareType.Pattern_File Or _
            compareType = CompareType.Pattern_File_Kobetu Or _
            compareType = CompareType.Pattern_Communication Then

            'パターン比較を行う。
            compareComplete = datacompare_Pattern(errList, errListDataType, compareType)
        End If

        If compareType = CompareType.Ladder_File Or _
            compareType = CompareType.Ladder_Communication Then
            compareComplete = datacompare_LadderData(errList, errListDataType, compareType)
        End If
        If compareType = CompareType.LadderConst_File Or compareType = CompareType.LadderConst_Communication Then
            compareComplete = datacompare_LadderConst(errList, errListDataType, compareType)
        End If

        ' 編集中データ破棄
        _L5ATempData = Nothing

        ' 比較実行処理結果を表示する。
        If compareComplete Then
            ' 比較完了通知
            MsgBox(My.Resources.MSG_N_COMPARE_COMPLETE, MsgBoxStyle.Information)

        Else
            ' A false result opens the error list only if some comparer created list rows. If
            ' Items is still Nothing, no dialog is shown at all.
            If Not IsNothing(errList.Items) Then
                ' 比較処理により不一致データが存在した場合
                '比較エラー一覧ダイアログ表示.
                Call ShowErrorListDialog(errListDataType, errList)

            End If

        End If
    End Sub

    ''' <summary>
    ''' パラメータの比較
    ''' </summary>
    ''' <param name="errList">不一致のリスト（No, 名称, マーク, 編集中データ, 比較データ）</param>
    ''' <param name="dataType">不一致があればDataCompare</param>
    ''' <param name="compareType">比較の種類（ファイル/通信）</param>
    ''' <returns>全て一致していればTrue</returns>
    ''' <remarks>
    ''' キー名で対応をとり、両方にあるパラメータだけを比べる。前後の空白は無視し、両方数値なら
    ''' 数値として比べる（"1.0"と"1"は一致）。
    ''' </remarks>
    Private Function dataCompare_Parameter(ByRef errList As L5A_MNG.IL5A_Host.ErrorList, ByRef dataType As L5A_MNG.IL5A_Host.ErrListDataType, ByVal compareType As CompareType) As Boolean
        ' ret stays True unless a matched pair of parameters differs, so missing arrays or no
        ' shared keys count as a full match.
        Dim ret As Boolean = True
        Dim workInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation = _L5AWorkData.ParameterData.paramInfo
        Dim tempInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation = _L5ATempData.ParameterData.paramInfo
        ' If either side has no parameter array, the comparison is treated as equal and nothing is
        ' added to errList.
        If IsNothing(workInfo) Or IsNothing(tempInfo) Then
            Return ret
        End If

        ' Loaded parameters are indexed by key name. Null entries and null keys are skipped, and
        ' for a duplicate key the first entry wins.
        Dim tempTable As New Dictionary(Of String, L5A_MNG.IL5A_PAR.ParameterInfomation)
        For Each item As L5A_MNG.IL5A_PAR.ParameterInfomation In tempInfo
            If Not IsNothing(item) AndAlso Not IsNothing(item.paraKeyName) AndAlso Not tempTable.ContainsKey(item.paraKeyName) Then
                tempTable.Add(item.paraKeyName, item)
            End If
        Next

        ' Work entries with no key, or with no loaded counterpart, are skipped. A parameter
        ' present on only one side is never reported.
        For Each work As L5A_MNG.IL5A_PAR.ParameterInfomation In workInfo
            If IsNothing(work) OrElse IsNothing(work.paraKeyName) OrElse Not tempTable.ContainsKey(work.paraKeyName) Then
                Continue For
            End If
            Dim temp As L5A_MNG.IL5A_PAR.ParameterInfomation = tempTable(work.paraKeyName)
            ' VB's Trim removes surrounding spaces and turns Nothing into an empty string, so a
            ' missing value compares as "".
            Dim workData As String = Trim(work.ParaData)
            Dim tempData As String = Trim(temp.ParaData)

            Dim isEqual As Boolean = workData.Equals(tempData)
            ' If the text differs, non-ASCII types get a second try as numbers. For example, "1.0"
            ' vs "1" gives 1.0 = 1, which is equal, and "01" vs "1" is also equal. ASCII
            ' parameters must match as text.
            If Not isEqual AndAlso work.ParaType <> L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARAM_FORMAT_ASCII _
                AndAlso IsNumeric(workData) AndAlso IsNumeric(tempData) Then
                isEqual = (CDbl(workData) = CDbl(tempData))
            End If
            If isEqual Then
                Continue For
            End If

            ' Each mismatch row has five columns: running number, name, mark, work value and
            ' loaded value. The number is 1 for the first row and Count+1 after that, so with two
            ' rows present the next is "3".
            Dim strAry(4) As String
            If IsNothing(errList.Items) Then
                strAry(0) = "1"
            Else
                strAry(0) = (errList.Items.Count + 1).ToString
            End If
            ' An empty display name falls back to the key name.
            strAry(1) = CStr(IIf(String.IsNullOrEmpty(work.ParaDispName), work.paraKeyName, work.ParaDispName))
            strAry(2) = work.ParaMark
            strAry(3) = workData
            strAry(4) = tempData
            errList.Add(strAry)
            ret = False
        Next

        ' dataType is written only when at least one mismatch was found.
        If Not ret Then
            dataType = L5A_MNG.IL5A_Host.ErrListDataType.DataCompare
        End If
        Return ret
    End Function

    ''' <summary>
    ''' LIMITチェック
    ''' </summary>
    ''' <param name="CompareType"></param>
    ''' <returns></returns>
    ''' <remarks>チェックに問題なければTrue.</remarks>
    Private Function CompareLimitCheck(ByVal CompareType As CompareType) As Boolean
        Dim SystemCheckType As L5A_MNG.IL5A_Host.L5A_DataSystem.SystemdataCheckType
        Dim IsEnableCheck As Boolean = True
        ' Pattern_File_Kobetu skips the system data check entirely and always passes.
        If CompareType = LL50A.MDIParent.CompareType.Pattern_File_Kobetu Then
            Return IsEnableCheck
        End If

        ' Maps the compare type to a check category. Types not listed, such as
        ' Parameter_Communication, leave SystemCheckType at the enum's default value.
        If CompareType = CompareType.Parameter Then
            SystemCheckType = L5A_MNG.IL5A_Host.L5A_DataSystem.SystemdataCheckType.パラーメータチェック
        ElseIf CompareType = CompareType.Pattern_File Or
                CompareType = CompareType.Pattern_File_Kobetu Or
                CompareType = CompareType.Pattern_Communication Then
            SystemCheckType = L5A_MNG.IL5A_Host.L5A_DataSystem.SystemdataCheckType.パターンチェック
        ElseIf CompareType = CompareType.Ladder_File Or
                CompareType = CompareType.Ladder_Communication Or
                CompareType = CompareType.LadderConst_File Or CompareType = CompareType.LadderConst_Communication Then
            SystemCheckType = L5A_MNG.IL5A_Host.L5A_DataSystem.SystemdataCheckType.ラダーチェック
        End If
        ' The work data's system data checks the loaded system data, so _L5ATempData must already
        ' be loaded (see FileRead).
        If Not _L5AWorkData.SystemData.SystemdataCheck(_L5ATempData.SystemData, SystemCheckType) Then
            '置分に失敗した場合は比較と言わない。
            IsEnableCheck = False
        End If

        Return IsEnableCheck
    End Function
#End Region

#Region "共有メソッド(ファイル/フォルダ操作)"
    ''' <summary>
    ''' Only the file name without its extension is measured. A byte count of 40 is accepted and 41
    ''' is rejected, using StringCheck.GetByteCount.
    ''' </summary>
    Private Function IsLessThan40byte_Filename(ByVal Path As String) As Boolean
        Dim filename As String = System.IO.Path.GetFileNameWithoutExtension(Path)
        Return Not StringCheck.GetByteCount(filename) > 40
    End Function

    ''' <summary>
    ''' Builds a new _L5ATempData from the file at Path. On a load or password failure it ends the
    ''' progress bar, sets _L5ATempData to Nothing and returns False.
    ''' </summary>
    Private Function FileRead(ByVal Path As String) As Boolean
        'プログレスバー処理
        Call ProgressBar_Start(100, ProgressMode.FileOpen, Path, 33)
        Dim Ctr As Integer = 0
        ' 一時データオブジェクト定義
        _L5ATempData = New L5AData
        'データ初期化(定数レジスタ強制初期化）
        _L5ATempData.LadderData.InitializeConstRegistInfo(Me, "", True, L5A_MNG.IL5A_Host.DLLType.None)
        ' The constant registers were force-initialised with no PARA_VER before loading. They are
        ' rebuilt further down once the file's version is known.
        Call ProgressBar_Reflesh()
        ' ファイルデータ読込み
        If Not _L5ATempData.Load(Path, Me) Then
            ' ファイルの読込みに失敗しました
            NeptuneMsgBox(My.Resources.MSG_N_NOTUTADVANCED_FILE, _
                          MsgBoxStyle.Exclamation _
                        )
            ' プログレスバー処理
            Call ProgressBar_End()
            ' データ破棄
            _L5ATempData = Nothing
            Return False
        End If

        ' The file's LCID gives the decimal separator its numbers were saved with. Conversion runs
        ' only when that differs from the current culture's separator, for example a file from a
        ' comma culture opened under a period culture.
        Dim ci As CultureInfo = New CultureInfo(_L5ATempData.SystemData.LCID)
        If ci.NumberFormat.NumberDecimalSeparator <> _
            CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator Then
            'ピリオド変換
            'パラメータ
            For Ctr = 0 To _L5ATempData.ParameterData.paramInfo.Length - 1
                ' Entries with ParaType 8 are left exactly as stored; every other parameter value
                ' goes through separator conversion.
                If _L5ATempData.ParameterData.paramInfo(Ctr).ParaType <> 8 Then
                    _L5ATempData.ParameterData.paramInfo(Ctr).ParaData = _
                        ExGlobalNumberToPeriodNumber(_L5ATempData.ParameterData.paramInfo(Ctr).ParaData, _
                                                     _L5ATempData.SystemData.LCID, _
                                                     ci.NumberFormat.NumberDecimalSeparator)
                End If
            Next
            ' Pattern status and step parameters are converted only for models that IsUPModel
            ' accepts. Other models keep their pattern values unchanged.
            If IsUPModel(_L5ATempData.SystemData.GetModel) Then
                'パターンデータ(ステータス)
                For Ctr = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
                    For Ctr2 As Integer = 0 To _L5ATempData.StepData.PatternDatas(Ctr).PROG_STAT.paramInfo.Length - 1
                        If _L5ATempData.StepData.PatternDatas(Ctr).PROG_STAT.paramInfo(Ctr2).ParaType <> 8 Then
                            _L5ATempData.StepData.PatternDatas(Ctr).PROG_STAT.paramInfo(Ctr2).ParaData = _
                                ExGlobalNumberToPeriodNumber(_L5ATempData.StepData.PatternDatas(Ctr).PROG_STAT.paramInfo(Ctr2).ParaData, _
                                                             _L5ATempData.SystemData.LCID, _
                                                             ci.NumberFormat.NumberDecimalSeparator)
                        End If
                    Next

                    'パターンデータ(ステップ)
                    For Ctr2 As Integer = 0 To _L5ATempData.StepData.PatternDatas(Ctr).PROG_SEG.Length - 1
                        For Ctr3 As Integer = 0 To _L5ATempData.StepData.PatternDatas(Ctr).PROG_SEG(Ctr2).paramInfo.Length - 1
                            If _L5ATempData.StepData.PatternDatas(Ctr).PROG_SEG(Ctr2).paramInfo(Ctr3).ParaType <> 8 Then
                                _L5ATempData.StepData.PatternDatas(Ctr).PROG_SEG(Ctr2).paramInfo(Ctr3).ParaData = _
                                    ExGlobalNumberToPeriodNumber(_L5ATempData.StepData.PatternDatas(Ctr).PROG_SEG(Ctr2).paramInfo(Ctr3).ParaData, _
                                                                _L5ATempData.SystemData.LCID, _
                                                                ci.NumberFormat.NumberDecimalSeparator)
                            End If

                        Next
                    Next
                Next
            End If
        End If


        ' 定数レジスタ初期値復旧確認
        Dim LadderData As New L5A_MNG.IL5A_LAD.L5A_DataLadder
        ' If the file's PARA_VER is not known for its model series, the latest version for that
        ' DLL type is used instead.
        Dim paraVer As String = _L5ATempData.SystemData.PARA_VER
        Dim DllType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)
        If Not ExistPARA_VER(paraVer, DllType) Then
            paraVer = GetLatestPARA_VER(DllType)
        End If
        ' Only the low byte of the Language property is passed as the language ID.
        Dim languageID As Integer = _l5aProperty.Language And &HFF
        ' The language is set for this version and DLL type before the register table is built, so
        ' the table is created under that language.
        pluginLLP.PAR_SetLanguageID(languageID, paraVer, DllType)
        ' A fresh constant register table is built for paraVer. Data and DecimalPlace are copied
        ' by index from the loaded table, and the loaded table is then replaced by it. This relies
        ' on the loaded table having at least as many entries as the new one.
        LadderData.InitializeConstRegistInfo(Me, paraVer, True, DllType)
        For Ctr = 0 To LadderData.ConstRegister.Count - 1
            LadderData.ConstRegister(Ctr).Data = _
            _L5ATempData.LadderData.ConstRegister(Ctr).Data
            LadderData.ConstRegister(Ctr).DecimalPlace = _
            _L5ATempData.LadderData.ConstRegister(Ctr).DecimalPlace
        Next
        _L5ATempData.LadderData.ConstRegister = LadderData.ConstRegister
        ' プログレスバー処理
        Call ProgressBar_Reflesh()
        ' The password stored in the file is checked only after the data has been loaded and
        ' normalised. A refusal throws away the whole temporary copy.
        If Not PasswordCheck(_L5ATempData.SystemData.Password) Then
            Call ProgressBar_End()
            _L5ATempData = Nothing
            Return False
        End If

        ' 一時データ
        ' プログレスバー処理
        Call ProgressBar_Reflesh()

        ' プログレスバー処理
        Call ProgressBar_Reflesh()

        Call ProgressBar_End()

        Return True
    End Function

    ''' <summary>
    ''' 開く[データ]ダイアログの表示。
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OpenFileDialog(ByRef Path As String, _
                                      Optional ByVal title As String = "", _
                                      Optional ByRef compareType As CompareType = CompareType.none) As Boolean
        ' Every model filter is joined with "|" into one filter string. Pattern comparisons append
        ' the two pattern file filters at the end.
        Dim filedialog As New OpenFileDialog
        Dim AllFilter As List(Of String) = L5A_MNG.IL5A_Host.ModelDLLReference.GetAllFilter(_l5aProperty.EnabledUT35J)
        filedialog.Filter = AllFilter(0)
        For i As Integer = 1 To AllFilter.Count - 1
            filedialog.Filter += "|" & AllFilter(i)
        Next
        If compareType = CompareType.Pattern_File Then
            filedialog.Filter += "|" & My.Resources.FILEDIALOG_FILTER_PTN3
            filedialog.Filter += "|" & My.Resources.FILEDIALOG_FILTER_PTN5
        End If
        ' When comparing, the filter for the current work model is preselected. SYS_MSTYPE 0 takes
        ' the model from the standard system code, and other values take it from the detailed one.
        If compareType <> CompareType.none Then
            Dim Model As Integer = 0
            If _L5AWorkData.SystemData.SYS_MSTYPE = 0 Then
                Model = _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL
            Else
                Model = _L5AWorkData.SystemData.SYSCODE_DTL.SYS_MODEL
            End If
            Dim Filter As String = L5A_MNG.IL5A_Host.ModelDLLReference.GetFilterByModel(Model, _L5AWorkData.SystemData.GetSYS_TYPE1)
            Dim DefaultFilterIndex As Integer = 1 'デフォルト
            ' FilterIndex is 1-based, so list position 2 becomes index 3. A filter not in the list
            ' falls back to index 1.
            If AllFilter.Contains(Filter) Then
                DefaultFilterIndex = AllFilter.IndexOf(Filter) + 1
            End If
            filedialog.FilterIndex = DefaultFilterIndex
        Else
            '指定が無ければひとつ前に選択したやつ
            If AllFilter.Count >= _filedialog_filterIndex Then
                filedialog.FilterIndex = _filedialog_filterIndex
            End If
        End If
        filedialog.InitialDirectory = _l5aProperty.FolderInfo.UserFileFolder
        If Not String.IsNullOrEmpty(title) Then
            filedialog.Title = title
        End If
        ' Path is cleared first, so a cancelled dialog leaves the caller with an empty string.
        Path = String.Empty
        If filedialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            '読まれないように親をRefreshしておく
            Me.Refresh()
            ' The chosen filter index is remembered only for plain opens, not for compare opens.
            If compareType = CompareType.none Then
                _filedialog_filterIndex = filedialog.FilterIndex
            End If
            ' A pattern extension switches the ByRef compareType to Pattern_File_Kobetu and skips
            ' the tool extension check. The match is a case-sensitive String.Equals against the
            ' resource text.
            If (System.IO.Path.GetExtension(filedialog.FileName).Equals(My.Resources.FILE_EXTENSION_PTN5)) Or _
               (System.IO.Path.GetExtension(filedialog.FileName).Equals(My.Resources.FILE_EXTENSION_PTN3)) Then
                compareType = CompareType.Pattern_File_Kobetu
            End If
            If compareType <> CompareType.Pattern_File_Kobetu Then
                If Not EqualsLL50AFileExtention(filedialog.FileName) Then
                    'NeptuneEditorは使えません
                    NeptuneMsgBox(My.Resources.MSG_N_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
                    Return False
                End If
            End If
            ' Every accepted file, pattern files included, must pass the read-only check.
            If Not IsNotReadOnlyFile(filedialog.FileName) Then
                NeptuneMsgBox(My.Resources.MSG_N_READONLY_FILEOPEN, MsgBoxStyle.Exclamation)
                Return False
            End If

            Path = filedialog.FileName
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' A dialog is shown when there is no current path or for Save As. Otherwise the Path passed in
    ''' is only validated. In the dialog case, any failed check jumps back to start with the
    ''' rejected name filled in; otherwise it returns False.
    ''' </summary>
    Friend Function SaveFileDialog(ByVal IsSaveAs As Boolean, ByRef Path As String) As Boolean
        Dim IsNew As Boolean = String.IsNullOrEmpty(_l5aStatus.FilePath) Or IsSaveAs
        Dim CurrentFileName As String = _l5aStatus.FileName

start:
        If IsNew Then
            Dim saveDialog As New SaveFileDialog
            saveDialog.FileName = CurrentFileName
            Dim Model As Integer = 0
            If _L5AWorkData.SystemData.SYS_MSTYPE = 0 Then
                Model = _L5AWorkData.SystemData.SYSCODE_STD.SYS_MODEL
            Else
                Model = _L5AWorkData.SystemData.SYSCODE_DTL.SYS_MODEL
            End If
            ' The default extension and the only filter offered both come from the work data's
            ' model and SYS_TYPE1.
            saveDialog.DefaultExt = L5A_MNG.IL5A_Host.ModelDLLReference.GetExtentionByModel(Model, _
                                                                                                _L5AWorkData.SystemData.GetSYS_TYPE1)
            saveDialog.Filter = L5A_MNG.IL5A_Host.ModelDLLReference.GetFilterByModel(Model, _
                                                                                         _L5AWorkData.SystemData.GetSYS_TYPE1)
            Dim InitialDirectory As String = _l5aProperty.FolderInfo.UserFileFolder
            ' The dialog starts in the current file's folder if there is one, and in the user file
            ' folder otherwise.
            If Not String.IsNullOrEmpty(_l5aStatus.FilePath) Then
                InitialDirectory = System.IO.Path.GetDirectoryName(_l5aStatus.FilePath)
            End If
            saveDialog.InitialDirectory = InitialDirectory
            If saveDialog.ShowDialog() = DialogResult.OK Then
                '書かれないように親をRefreshしておく
                Me.Refresh()
                Dim AllFilter As List(Of String) = L5A_MNG.IL5A_Host.ModelDLLReference.GetAllFilter(_l5aProperty.EnabledUT35J)
                ' The index of the first model filter contained in the save filter, plus 1, is
                ' remembered for the next open. No match gives -1 + 1 = 0.
                _filedialog_filterIndex = AllFilter.FindIndex(Function(x) saveDialog.Filter.Contains(x)) + 1
                Path = saveDialog.FileName
            Else
                Return False
            End If
        End If

        ' Checks run in order: extension, 40-byte name, read-only. The first failure shows its
        ' message and stops the remaining checks.
        If Not EqualsLL50AFileExtention(Path) Then
            MsgBox(My.Resources.MSG_N_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
            CurrentFileName = System.IO.Path.GetFileName(Path)
            If IsNew Then GoTo start
            Return False
        End If
        If Not IsLessThan40byte_Filename(Path) Then
            MsgBox(My.Resources.MSG_N_OVER40BYTE_FILENAME, MsgBoxStyle.Exclamation)
            CurrentFileName = System.IO.Path.GetFileName(Path)
            If IsNew Then GoTo start
            Return False
        End If
        If Not IsNotReadOnlyFile(Path) Then
            MsgBox(My.Resources.MSG_N_READONLY_FILESAVE, MsgBoxStyle.Exclamation)
            CurrentFileName = System.IO.Path.GetFileName(Path)
            If IsNew Then GoTo start
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 開く[データ]ダイアログの表示。
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OpenNimoniccFileDialog(ByRef Path As String) As Boolean
        ' Offers text files only and clears Path first, so a cancel returns False with an empty
        ' Path.
        Dim filedialog As New OpenFileDialog
        filedialog.DefaultExt = NIMONICC_FLIEEXTENTION
        filedialog.Filter = My.Resources.FILEDIALOG_FILTER_TXT
        Path = String.Empty
        If filedialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Path = filedialog.FileName
            Return True
        End If
        Return False
    End Function

#End Region

#Region "共有メソッド(画面表示)"
    ''' <summary>
    ''' The title is "Setting Tool", with " - [ name ]" added when work data exists, using the
    ''' NEWFILE text when no file name is set. A wizard suffix follows while the wizard is active.
    ''' Menu state is updated even when there is no work data.
    ''' </summary>
    Public Sub RefleshTitleBar() Implements L5A_MNG.IL5A_Host.RefleshTitleBar
        Dim Title As String = "Setting Tool"
        If Not IsNothing(_L5AWorkData) Then
            Dim FileNameTitle As String = " - [ @FILENAME@ ]"
            If String.IsNullOrEmpty(_l5aStatus.FileName) Then
                FileNameTitle = FileNameTitle.Replace("@FILENAME@", My.Resources.NEWFILE)
            Else
                FileNameTitle = FileNameTitle.Replace("@FILENAME@", _l5aStatus.FileName)
            End If
            Title += FileNameTitle
            If _l5aStatus.OnWizard Then
                Title += My.Resources.TITLE_ONWIZARD
            End If
            If Not IsNothing(_subwinFileWindow) Then
                _subwinFileWindow.L5AStatus = _l5aStatus
            End If
        End If
        MenuEnabledOnWizard(_l5aStatus.OnWizard)
        Me.Text = Title
    End Sub

    ''' <summary>
    ''' Wizard mode disables the menu bar and toolbar. File menu items are set separately from
    ''' HasSystemdata and the wizard flag.
    ''' </summary>
    Private Sub MenuEnabledOnWizard(ByVal onWizard As Boolean)
        Dim Enable As Boolean = Not onWizard
        MenubarItemEnabled(Enable)
        ToolbarItemEnabled(Enable)
        FileMenuItemEnabled(_l5aStatus.HasSystemdata, onWizard)
    End Sub

#End Region

#Region "共有メソッド(データ処理)"
    Private Function ReplaceCRLF(ByVal resourceMsg As String) As String Implements L5A_MNG.IL5A_Host.ReplaceCRLF
        Return resourceMsg.Replace("@CRLF@", vbCrLf)
    End Function

    Private Sub InitializePROGData(ByVal InitializeStepDataType As L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE)
        If InitializeStepDataType = L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE.システムデータすべて Or _
            InitializeStepDataType = L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE.パターンすべて Then

            ' Position Ctr in the usage array is pattern number Ctr+1. Only the first deletion
            ' gets True as its third argument; every later one gets False.
            Dim ptnUse As Boolean() = GetPTN_USE(_L5AWorkData.SystemData.PARA_VER, 0, 0)
            Dim PatternChangeOnNeptune As Boolean = True
            For Ctr = 0 To ptnUse.Length - 1
                If ptnUse(Ctr) Then
                    DeletePattern(Ctr + 1, False, PatternChangeOnNeptune)
                    PatternChangeOnNeptune = False

                End If
            Next

            'パターン情報初期化
            _L5AWorkData.StepData.PatternNum = New List(Of Integer)
        End If


        ' The important-settings type only pushes LEVL_PARAMETER to the step plugin. Every other
        ' type, including the two above, refreshes the step grid.
        If InitializeStepDataType = L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE.重要な設定項目 Then
            '重要な設定項目の設定変更
            pluginSTP.LEVL_PARA = _l5aProperty.LEVL_PARAMETER
        Else
            'その他
            'データグリッドを更新するだけ

            Call ChangeNotificationParamater(InitializeStepDataType)
        End If

    End Sub



#Region "実パラオンジェクト操作"

    ''' <summary>
    ''' If saving fails and the plugin reports a wizard save result, the wizard stays open.
    ''' Otherwise the data is disposed and the start guide timer restarts.
    ''' </summary>
    Private Sub L5A_PAR_SaveWizard()
        If Not DataSave(False, False, False) Then
            If pluginPAR.WizardSaveResult Then
                Exit Sub
            End If
            DataDispose()
            StartGuideDialogTimer_Start()
            Exit Sub
        End If

        '通信ダイアログ表示へ移行
        If NeptuneMsgBox(My.Resources.MSG_N_WIZARD_DOWNLOAD, vbQuestion Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The download dialog's result is not used, so the close prompt always follows.
            If ShowCommunicationDialog(CommunicationDialog.CommunicationDialogType.Download_All) <> Windows.Forms.DialogResult.OK Then
            End If
        End If

        If NeptuneMsgBox(My.Resources.MSG_N_WIZARD_CLOSE, vbQuestion Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            DataDispose()
            StartGuideDialogTimer_Start()

        Else
            ' Staying in the editor leaves wizard mode first, so the title refresh drops the
            ' wizard suffix and re-enables the menus.
            _l5aStatus.OnWizard = False
            RefleshTitleBar()
            AddSubWindow(L5A_MNG.IL5A_Host.TypeSubWindow.ファイル, _subwinFileWindow, False)
        End If
    End Sub

    ''' <summary>
    ''' Every stored DLL with a type other than None is reinitialised for its paraVer before the
    ''' data is disposed and the start guide timer restarts.
    ''' </summary>
    Private Sub L5A_PAR_AbortWizard()
        _cancelStartGuideDialog = False
        For i As Integer = 0 To AllNeptData.Count - 1
            With AllNeptData(i)
                If .dllType <> L5A_MNG.IL5A_Host.DLLType.None Then
                    PAR_SetInitializeDLL(.paraVer, AllNeptData(i).dllType)
                End If
            End With
        Next
        DataDispose()
        StartGuideDialogTimer_Start()
    End Sub


    ''' <summary>
    ''' Reloads parameter data for the current PARA_VER but keeps the previous Modified flag, then
    ''' hands the new object to the parameter plugin.
    ''' </summary>
    Private Sub SynchronizeParameterDLL()
        Dim bModified As Boolean = _L5AWorkData.ParameterData.Modified
        _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER, True, True, False)
        _L5AWorkData.ParameterData.Modified = bModified
        If Not IsNothing(pluginPAR) Then
            pluginPAR.DataParameter = _L5AWorkData.ParameterData
            pluginPAR.PARA_VER = _L5AWorkData.SystemData.PARA_VER
        End If
    End Sub

    Private Sub SynchronizeParameterDLLbyStep()
        If Not IsNothing(pluginSTP) Then
            pluginSTP.PARA_VER = _L5AWorkData.SystemData.PARA_VER
        End If

        'DLL情報変更時に1パターンの場合だけ初期化時に1パターン自動で選択する
        If _L5AWorkData.StepData.PatternNum.Count = 0 Then
            _L5AWorkData.StepData.PatternNum.Add(1)
        End If

        'パラメータ変更
        Dim bModified As Boolean = _L5AWorkData.StepData.Modified
        ' The same list object passed to the reload is put back afterwards, along with the old
        ' Modified flag, so the selected patterns survive the reload.
        Dim backupPatternNum As List(Of Integer) = _L5AWorkData.StepData.PatternNum
        _L5AWorkData.StepData = GetParaDataDLLByStep(False, _L5AWorkData.SystemData.PARA_VER, True, backupPatternNum)
        _L5AWorkData.StepData.Modified = bModified
        _L5AWorkData.StepData.PatternNum = backupPatternNum
        If Not IsNothing(pluginSTP) Then
            pluginSTP.L5A_StepData = _L5AWorkData.StepData
            pluginSTP.PARA_VER = _L5AWorkData.SystemData.PARA_VER
        End If
    End Sub
#End Region

#End Region

#Region "L5A_Host実装"
    Public Sub JoinToolStrip(ByVal targetToolStrip As ToolStrip) Implements L5A_MNG.IL5A_Host.JoinToolStrip
        ' Joining starts at X = 3. For each control in the first usable row, X moves to the
        ' control's right edge when X is at or past its left edge. For example, controls at 3
        ' (width 100) and 103 (width 50) give X = 153.
        Dim joinLocation As New Point(3, 0)

        If ToolStripPanelTop.Controls.Count > 0 Then

            Dim targetControl As Control = Nothing
            For iRows As Integer = 0 To ToolStripPanelTop.Rows.Length - 1

                ' Rows that are null, or whose Controls throw or return null, are skipped. Exit
                ' For below stops after the first usable row.
                If IsNothing(ToolStripPanelTop.Rows(iRows)) Then Continue For
                Try
                    If IsNothing(ToolStripPanelTop.Rows(iRows).Controls) Then Continue For
                Catch ex As Exception
                    Continue For
                End Try

                For iControls As Integer = 0 To ToolStripPanelTop.Rows(iRows).Controls.Length - 1
                    targetControl = CType(ToolStripPanelTop.Rows(iRows).Controls(iControls), Control)
                    If joinLocation.X >= targetControl.Location.X Or targetControl.Location.X + targetControl.Size.Width <= joinLocation.X Then
                        joinLocation.X = targetControl.Location.X + targetControl.Size.Width
                    End If
                Next

                Exit For

            Next
        End If

        ToolStripPanelTop.Join(targetToolStrip, joinLocation.X, 0)
    End Sub

    ''' <summary>
    ''' プロパティを保存する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveProperty() Implements L5A_MNG.IL5A_Host.SaveProperty
        _l5aProperty.Save()
    End Sub
#End Region

#Region "inputMode変更"
    ''' <summary>
    ''' ImeModeの変更（値貼り付け）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeImeMode()
        ' Each form or plugin receives the current _l5aStatus before it changes its IME mode.
        ' Forms are skipped when not created, and plugins are skipped when not executing.
        If Not IsNothing(_fileInfoForm) Then
            _fileInfoForm.L5AStatus = _l5aStatus
            _fileInfoForm.ChangeImeMode()
        End If
        If Not IsNothing(_systemDataForm) Then
            _systemDataForm.L5AStatus = _l5aStatus
            _systemDataForm.ChangeImeMode()
        End If
        If pluginPAR.IsExecute Then
            pluginPAR.L5AStatus = _l5aStatus
            pluginPAR.ChangeImeMode()
        End If
        If pluginSTP.IsExecute Then
            pluginSTP.L5AStatus = _l5aStatus
            pluginSTP.ChangeImeMode()
        End If

        If pluginLAD.IsExecute Then
            pluginLAD.L5AStatus = _l5aStatus
            pluginLAD.ChangeImeMode()
        End If

        If pluginMNT.IsExecute Then
            pluginMNT.L5AStatus = _l5aStatus
            pluginMNT.ChangeImeMode()
        End If

    End Sub
#End Region

#Region "情報設定(特権機能)変更"
    ''' <summary>
    ''' 情報設定の特権機能を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangePrivateFunction()
        ' As with IME mode, status is passed first to each running plugin. The register window's
        ' debug display follows DisplayPrivateFunction.
        If pluginPAR.IsExecute Then
            pluginPAR.L5AStatus = _l5aStatus
            pluginPAR.ChangePrivateFunction()
        End If

        If pluginSTP.IsExecute Then
            pluginSTP.L5AStatus = _l5aStatus
            pluginSTP.ChangePrivateFunction()
        End If

        If pluginLAD.IsExecute Then
            pluginLAD.L5AStatus = _l5aStatus
            pluginLAD.ChangePrivateFunction()
        End If

        If pluginMNT.IsExecute Then
            pluginMNT.L5AStatus = _l5aStatus
            pluginMNT.ChangePrivateFunction()
        End If

        If Not IsNothing(_subwinRegsWindow) Then
            _subwinRegsWindow.DebugRegister = _l5aStatus.DisplayPrivateFunction
        End If
    End Sub
#End Region

#Region "IL5A_STP_Parent実装メソッド"
    ''' <summary>
    ''' パラメータを更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ChangeNotificationParamater(ByVal InitializeStepDataType As L5A_MNG.IL5A_Host.INITIALIZE_PROGDATA_TYPE) Implements L5A_MNG.IL5A_Host.ChangeNotificationParamater
        pluginSTP.RefreshDataGridView(InitializeStepDataType)
    End Sub

    ''' <summary>
    ''' "." → カルチャ依存の小数点文字(CultureInfo.NumberFormat.NumberDecimalSeparator)に変換
    ''' </summary>
    ''' <param name="DataValue">変換元データ</param>
    ''' <returns>変換後データ</returns>
    ''' <remarks></remarks>
    Public Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String Implements L5A_MNG.IL5A_Host.ExPeriodNumberToGlobalNumber
        ' Replaces "." with the current culture's separator and keeps the result only if it is
        ' numeric. Under a comma culture "1.5" becomes "1,5", while "a.b" is returned unchanged.
        Dim ExchangeData As String = DataValue.Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If Not IsNumeric(ExchangeData) Then Return DataValue
        Return ExchangeData
    End Function

    ''' <summary>
    '''  カルチャ依存の小数点文字(CultureInfo.NumberFormat.NumberDecimalSeparator)を"."に変換
    ''' </summary>
    ''' <param name="DataValue">変換元データ</param>
    ''' <returns>変換後データ</returns>
    ''' <remarks></remarks>
    Public Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String Implements L5A_MNG.IL5A_Host.ExGlobalNumberToPeriodNumber
        ' The reverse direction replaces the current separator with "." and does no numeric check.
        Return DataValue.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
    End Function

#End Region

End Class
