' Moves L5A data between files, the in-memory copies and the parameter DLL layer for the MDI
' parent form. Opening reads a file into _L5ATempData through dataOpenSub and runs model, locale,
' parameter-version and ladder checks. It then assigns parameter numbers by key name. A plain open
' then commits system, parameter and pattern data to the DLL and clones the result into
' _L5AWorkData, while compare opens stop earlier and leave their result in _L5ATempData. Saving
' writes _L5AWorkData to a path and clears its Modified flags, and DataDispose resets status, data
' and DLL state on close. The commit methods read _L5ATempData, so they must run before it is
' cloned and cleared.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports DLLType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, TypeSubWindow = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TypeSubWindow, TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE, ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports L5A_DataLadder = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host



#Region "ファイル保存・オープン(ブロック)"
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="SystemData">システムデータ(書き換え済みデータ)</param>
    ''' <remarks></remarks>
    Sub WriteSystemDataToDLL(ByVal SystemData As L5A_DataSystem, ByVal IsWriteALL As Boolean) Implements IL5A_Host.WriteSystemDataToDLL

        ' PARA_VER is read once here and passed to every table setup and to the writes of the
        ' system-code tables; the calibration, ladder, control and extra-entry writes read
        ' SystemData.PARA_VER again.
        Dim PARA_VER As String = SystemData.PARA_VER

        Dim PARAMETER_DLL() As TS_PARAMETER_TABLE = Nothing
        Dim PARAMETER_DEBUG() As TS_PARAMETER_TABLE = Nothing
        Dim PARAMETER_ADD() As TS_PARAMETER_TABLE = Nothing

        ' The three tables start as Nothing and are indexed right after this call and the
        ' Set_TS_PARAMETER_TABLEs calls, so these must leave each one as an array whose entries
        ' carry No, KeyName, DataSize, Data and Enabled.
        SetSystemData_ParaInfo(PARAMETER_DLL, PARAMETER_DEBUG, PARAMETER_ADD)

        Set_TS_PARAMETER_TABLEs(PARAMETER_DLL, PARA_VER, False)
        Set_TS_PARAMETER_TABLEs(PARAMETER_DEBUG, PARA_VER, False)
        Set_TS_PARAMETER_TABLEs(PARAMETER_ADD, PARA_VER, False)

        ' SYS_MSTYPE picks the table: 0 fills PARAMETER_DLL from SYSCODE_STD, and any other value
        ' fills PARAMETER_DEBUG from SYSCODE_DTL; the table not picked keeps the values its setup
        ' gave it and is not written to the DLL by this method.
        If SystemData.SYS_MSTYPE = 0 Then

            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_MSTYPE).Data = SystemData.SYS_MSTYPE.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_MODEL).Data = SystemData.SYSCODE_STD.SYS_MODEL.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TYPE1).Data = SystemData.SYSCODE_STD.SYS_TYPE1.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TYPE2).Data = SystemData.SYSCODE_STD.SYS_TYPE2.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TYPE3).Data = SystemData.SYSCODE_STD.SYS_TYPE3.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_SELECT).Data = SystemData.SYSCODE_STD.SYS_GUIDE.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_FIXED1).Data = SystemData.SYSCODE_STD.SYS_FIXED1.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_FIXED2).Data = SystemData.SYSCODE_STD.SYS_FIXED2.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_FIXED3).Data = SystemData.SYSCODE_STD.SYS_FIXED3.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_RSPDI).Data = SystemData.SYSCODE_STD.SYS_RSPDI.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_REMOTE_BD_SPEC).Data = SystemData.SYSCODE_STD.SYS_LPS.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_PWR).Data = SystemData.SYSCODE_STD.SYS_PWR.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TRT).Data = SystemData.SYSCODE_STD.SYS_TREAT.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_HBA).Data = SystemData.SYSCODE_STD.SYS_HBA.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_PROG).Data = SystemData.SYSCODE_STD.SYS_PROG.ToString
            ' Text fields go through ResizeStringdata with the entry's own DataSize, so the stored
            ' string is fitted to that entry; numeric fields are only converted with ToString.
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TOKU).Data = ResizeStringdata(SystemData.SYSCODE_STD.SYS_TOKU, PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_TOKU).DataSize)
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_CP).Data = SystemData.SYSCODE_STD.SYS_CP.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_RET).Data = SystemData.SYSCODE_STD.SYS_RET.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_AL).Data = SystemData.SYSCODE_STD.SYS_AL.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_PT).Data = SystemData.SYSCODE_STD.SYS_PT.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_REMOTE_AI).Data = SystemData.SYSCODE_STD.SYS_REMOTE_AI.ToString
            ' DUMMY_UT35J is filled like the other entries, but the write loop skips it by key
            ' name, so it never reaches PAR_SetParameter.
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.DUMMY_UT35J).Data = SystemData.SYSCODE_STD.DUMMY_UT35J.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_MDL).Data = SystemData.SYSCODE_STD.SYS_MDL.ToString
            PARAMETER_DLL(STD_SYSTEM_DATA_NO.PNO_SYS_RSP).Data = SystemData.SYSCODE_STD.SYS_RSP.ToString
        Else
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_MSTYPE).Data = SystemData.SYS_MSTYPE.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_MODEL).Data = SystemData.SYSCODE_DTL.SYS_MODEL.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TYPE1).Data = SystemData.SYSCODE_DTL.SYS_TYPE1.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TYPE2).Data = SystemData.SYSCODE_DTL.SYS_TYPE2.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TYPE3).Data = SystemData.SYSCODE_DTL.SYS_TYPE3.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_SELECT).Data = SystemData.SYSCODE_DTL.SYS_GUIDE.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_FIXED).Data = SystemData.SYSCODE_DTL.SYS_FIXED.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_OUT).Data = SystemData.SYSCODE_DTL.SYS_OUTPUT1.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_PRINT).Data = SystemData.SYSCODE_DTL.SYS_OUTPUT2.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_PWR).Data = SystemData.SYSCODE_DTL.SYS_PWR.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TRT).Data = SystemData.SYSCODE_DTL.SYS_TREAT.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_HBA).Data = SystemData.SYSCODE_DTL.SYS_HBA.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_RET).Data = SystemData.SYSCODE_DTL.SYS_RET.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_E1).Data = SystemData.SYSCODE_DTL.SYS_E1.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_E2).Data = SystemData.SYSCODE_DTL.SYS_E2.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_E3).Data = SystemData.SYSCODE_DTL.SYS_E3.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_E4).Data = SystemData.SYSCODE_DTL.SYS_E4.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_PROG).Data = SystemData.SYSCODE_DTL.SYS_PROG.ToString
            PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TOKU).Data = ResizeStringdata(SystemData.SYSCODE_DTL.SYS_TOKU, PARAMETER_DEBUG(DET_SYSTEM_DATA_NO.PNO_SYS_TOKU).DataSize)
        End If

        ' The extra table is filled for both system types, and its version strings are fitted to
        ' DataSize like the text fields above.
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_MCU_VER).Data = ResizeStringdata(SystemData.MCU_VER, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_MCU_VER).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_DCU_VER).Data = ResizeStringdata(SystemData.DCU_VER, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_DCU_VER).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E1).Data = ResizeStringdata(SystemData.ECU_VER_E1, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E1).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E2).Data = ResizeStringdata(SystemData.ECU_VER_E2, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E2).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E3).Data = ResizeStringdata(SystemData.ECU_VER_E3, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E3).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E4).Data = ResizeStringdata(SystemData.ECU_VER_E4, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_ECU_VER_E4).DataSize)
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_PARA_VER).Data = SystemData.PARA_VER
        ' Clearing Enabled keeps PARA_VER, CTLMD and SMP out of the final loop over enabled
        ' entries: PARA_VER is never written, and CTLMD and SMP are written only by their own
        ' calls below.
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_PARA_VER).Enabled = False
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_CTLMD).Data = SystemData.CTLMD.ToString
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_CTLMD).Enabled = False
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SMP).Data = SystemData.SMP.ToString
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SMP).Enabled = False
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_LADDER_USE).Data = SystemData.LADDER_USE.ToString
        PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SYS_HVER).Data = ResizeStringdata(SystemData.SYS_HVER, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SYS_HVER).DataSize)

        ' With IsWriteALL False, only the SMP entry reaches the DLL; the system-code table,
        ' calibration flag, ladder flag, control mode and enabled extra entries are written only
        ' when it is True.
        If IsWriteALL Then

            Dim IsWriteFlgForSYS_FIXED As Boolean

            If SystemData.SYS_MSTYPE = 0 Then
                IsWriteFlgForSYS_FIXED = False
                ' In the standard table, only the first entry whose KeyName is "PNO_SYS_FIXED" is
                ' written; any later entry with that key is skipped by the flag, and DUMMY_UT35J
                ' is skipped every time.
                For ii As Integer = 0 To PARAMETER_DLL.Length - 1
                    If PARAMETER_DLL(ii).KeyName.Equals("PNO_SYS_FIXED") Then
                        If IsWriteFlgForSYS_FIXED = True Then
                            Continue For
                        End If
                        IsWriteFlgForSYS_FIXED = True
                    End If
                    If PARAMETER_DLL(ii).KeyName.Equals("DUMMY_UT35J") Then
                        Continue For
                    End If

                    PAR_SetParameter(PARAMETER_DLL(ii).No, PARAMETER_DLL(ii).Data, PARA_VER)
                Next
            Else
                ' The detailed table is written entry by entry in array order, with no skips.
                For ii As Integer = 0 To PARAMETER_DEBUG.Length - 1
                    PAR_SetParameter(PARAMETER_DEBUG(ii).No, PARAMETER_DEBUG(ii).Data, PARA_VER)
                Next
            End If

            Dim paramNo As Integer = 0
            ' The calibration parameter is looked up by name and then set to 0 and then to 1, in
            ' that order, so its value passes from 0 to 1 even when it already held 1.
            PAR_GetParameterNoByName("PNO_CALIB_WRITE", paramNo, SystemData.PARA_VER, CType(-1, DLLType))
            PAR_SetParameter(paramNo, 0.ToString, SystemData.PARA_VER)
            PAR_SetParameter(paramNo, 1.ToString, SystemData.PARA_VER)

            ' LADDER_USE is written as 0 here regardless of SystemData.LADDER_USE; if its entry is
            ' Enabled, the loop at the end writes the table value afterwards, and that later write
            ' is the one left in place.
            PAR_SetParameter(PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_LADDER_USE).No, 0.ToString, SystemData.PARA_VER)

            ' Control mode is written from the table data set above; its entry is disabled, so
            ' this is its only write.
            PAR_SetParameter(PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_CTLMD).No, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_CTLMD).Data, SystemData.PARA_VER)

        End If

        ' SMP is written on every call, outside both IsWriteALL blocks, and after the ladder and
        ' control writes when those happen.
        PAR_SetParameter(PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SMP).No, PARAMETER_ADD(CONFDATA_PARAMETER_NO.PNO_SMP).Data, SystemData.PARA_VER)

        If IsWriteALL Then

            For ii As Integer = 0 To PARAMETER_ADD.Length - 1
                ' Entries disabled above, and any left disabled by the table setup, are skipped.
                If Not PARAMETER_ADD(ii).Enabled Then
                    Continue For
                End If
                PAR_SetParameter(PARAMETER_ADD(ii).No, PARAMETER_ADD(ii).Data, SystemData.PARA_VER)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Pushes the staged _L5ATempData to the DLL: system data first, then parameter data committed
    ''' together with the pattern data, read back, flagged for custom display, and written when
    ''' parameter info exists.
    ''' </summary>
    Sub CommitParameterDataToDLL(ByVal IsWriteALL As Boolean) Implements IL5A_Host.CommitParameterDataToDLL

        WriteSystemDataToDLL(_L5ATempData.SystemData, IsWriteALL)

        Commit_ParameterDP(_L5ATempData.ParameterData, _L5ATempData.SystemData.PARA_VER, _L5ATempData.StepData.PatternDatas)
        ' The result of GetReadParameter replaces ParameterData, so setCustomDispParameterFlag and
        ' WriteParaDataDLL work on that result rather than on the data just committed.
        _L5ATempData.ParameterData = GetReadParameter(_L5ATempData.ParameterData, _L5ATempData.SystemData.PARA_VER)
        setCustomDispParameterFlag(_L5ATempData.ParameterData, _L5ATempData.SystemData.PARA_VER)

        ' When the result has no paramInfo array, the write is skipped and the call ends after the
        ' commit.
        If _L5ATempData.ParameterData.paramInfo IsNot Nothing Then 'Commit処理でデータがあれば
            WriteParaDataDLL(_L5ATempData.SystemData.PARA_VER, _L5ATempData.ParameterData, True)
        End If

    End Sub

    ''' <summary>
    ''' Writes the staged pattern data only when at least one pattern has operation info or at least
    ''' one step has parameter info; with neither, nothing is written.
    ''' </summary>
    Sub CommitPattrnDataToDLL() Implements IL5A_Host.CommitPattrnDataToDLL

        Dim IsParaDataExist As Boolean = False '運転情報・ステップ情報の何れかがあればFLG成立

        ' UBound needs StepData.PatternDatas and each pattern's PROG_SEG to be arrays; a pattern
        ' whose operation info and step infos are all Nothing leaves the flag unchanged.
        For iPtnNo As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas)

            If _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_STAT.paramInfo IsNot Nothing Then
                IsParaDataExist = True
                Exit For
            End If

            For iStepNo As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG)
                If _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG(iStepNo).paramInfo IsNot Nothing Then
                    IsParaDataExist = True
                    ' This Exit For leaves only the step loop, so the pattern loop goes on; the
                    ' extra passes cannot clear the flag once it is set.
                    Exit For
                End If
            Next
        Next

        If IsParaDataExist Then '運転情報・ステップ情報の何れかがあれば
            WritePtnDataDLL(_L5ATempData.SystemData.PARA_VER, _L5ATempData.StepData, True)
        End If


    End Sub

    ''' <summary>
    ''' Saves _L5AWorkData and returns True only when the data was written; False covers a failed
    ''' UpdateData, a cancelled dialog and a failed write.
    ''' </summary>
    Private Function DataSave(ByVal IsSaveAs As Boolean, ByVal ForceSaveData As Boolean, Optional ByVal IsCommunication As Boolean = False) As Boolean

        Dim FilePath As String = _l5aStatus.FilePath
        Dim savePath As String = String.Empty
        Dim isSaveAsFlag As Boolean = IsSaveAs

        ' With no current path, a save always goes through as save-as: for example, FilePath empty
        ' and IsSaveAs False still passes True to UpdateData.
        If String.IsNullOrEmpty(FilePath) Then
            isSaveAsFlag = True
        End If

        Me.Refresh()

        ' When savePath is still empty after UpdateData, the target path is asked for with
        ' SaveFileDialog instead.
        If Not UpdateData(IsCommunication, isSaveAsFlag, savePath, False, False, ForceSaveData) Then
            Return False
        End If

        If String.IsNullOrEmpty(savePath) Then
            ' On cancel, nothing is written, the Modified flags stay set, and _l5aStatus.FilePath
            ' is unchanged.
            If Not SaveFileDialog(IsSaveAs, FilePath) Then
                'キャンセル時にWizard経由ならば、WizardのSaveButtonのEnableを変更する
                If pluginPAR.WizardSave Then pluginPAR.WizardSaveResult = True

                Return False
            End If
        Else
            FilePath = savePath
        End If


        ' The progress bar started here is ended on both the failure path and the success path.
        ProgressBar_Start(60, ProgressMode.FileSave, FilePath, 10)

        ' A failed save shows the error, closes the progress bar and returns before any Modified
        ' flag or the stored path changes, so the data still counts as unsaved.
        If Not _L5AWorkData.Save(FilePath) Then '三分木ファイル保存(ブロック)
            NeptuneMsgBox(My.Resources.MSG_N_SAVEFILEERROR, MsgBoxStyle.Exclamation)
            ProgressBar_End()
            Return False
        End If

        ' All five Modified flags are cleared only after a successful write, and FilePath is
        ' stored before the plugins receive their Clone, so both plugins see the new path.
        _L5AWorkData.SystemData.Modified = False
        _L5AWorkData.L5A_FileInfo.Modified = False
        _L5AWorkData.LadderData.Modified = False
        _L5AWorkData.ParameterData.Modified = False
        _L5AWorkData.StepData.Modified = False
        _l5aStatus.FilePath = FilePath
        If pluginPAR IsNot Nothing Then pluginPAR.L5AStatus = _l5aStatus.Clone
        If pluginLAD IsNot Nothing Then pluginLAD.L5AStatus = _l5aStatus.Clone

        ProgressBar_Reflesh()
        ProgressBar_End()

        RefleshTitleBar()
        Return True

    End Function

    ''' <summary>
    ''' ファイルを読込み一時データにする
    ''' </summary>
    ''' <param name="Path">開くファイル。空ならファイルを開くダイアログで選び、選んだパスを返す</param>
    ''' <param name="compareMode">比較の種類。PTN3/PTN5ファイルを選ぶとPattern_File_Kobetuになる</param>
    ''' <returns>_L5ATempDataにデータを読込めたときTrue</returns>
    ''' <remarks>個別パターンファイルはパターン1として一時データのステップ情報に読込む。</remarks>
    Private Function dataOpenSub(ByRef Path As String, ByRef compareMode As CompareType) As Boolean

        ' パスの指定がなければ開くダイアログ
        If String.IsNullOrEmpty(Path) Then
            If Not OpenFileDialog(Path, String.Empty, compareMode) Then
                Return False
            End If
        End If

        ' This branch builds a fresh L5AData using the PARA_VER of _L5AWorkData, so work data must
        ' already exist; a load failure, or a result without a first pattern, clears _L5ATempData
        ' and returns False.
        If compareMode = CompareType.Pattern_File_Kobetu Then
            '個別パターンファイル
            Dim ErrList As New IL5A_Host.ErrorList()
            _L5ATempData = New L5AData
            _L5ATempData.SystemData.PARA_VER = _L5AWorkData.SystemData.PARA_VER
            _L5ATempData.StepData.PatternNum.Clear()
            _L5ATempData.StepData.PatternDatas = Nothing
            If _L5ATempData.StepData.LoadPattern(New String() {Path}, New Integer() {1}, Me, _L5AWorkData.SystemData.PARA_VER, ErrList) = False _
                OrElse IsNothing(_L5ATempData.StepData.PatternDatas) OrElse IsNothing(_L5ATempData.StepData.PatternDatas(0)) Then
                NeptuneMsgBox(My.Resources.MSG_E_PTN_READ, MsgBoxStyle.Exclamation)
                _L5ATempData = Nothing
                Return False
            End If
            Return True
        End If

        ' ユーザファイル
        Return FileRead(Path)

    End Function

    ''' <summary>
    ''' Opens a file into _L5ATempData and checks it; a plain open (compareMode none) makes it the
    ''' work data, while compare opens return True with the checked data left in _L5ATempData. Every
    ''' failure after dataOpenSub sets _L5ATempData to Nothing before returning False.
    ''' </summary>
    Private Function DataOpen(Optional ByVal Path As String = Nothing, Optional ByRef compareMode As CompareType = CompareType.none) As Boolean

        If Not dataOpenSub(Path, compareMode) Then
            Return False
        End If

        ' A plain open replaces the open data, so that data is closed first as DataNew does (save
        ' question, child windows). Cancel keeps it and opens nothing.
        If compareMode = CompareType.none Then
            ' The opened data is held in a local and put back after DataClose, so it survives
            ' whatever closing does to _L5ATempData; DataDispose in this file, for one, sets it to
            ' Nothing.
            Dim openedData As L5AData = _L5ATempData
            If Not DataClose() Then
                _L5ATempData = Nothing
                Return False
            End If
            _L5ATempData = openedData
        End If

        If Not ModelCheck(_L5ATempData.SystemData.SYSCODE_DTL.SYS_MODEL, _
                      _L5ATempData.SystemData.GetSYS_TYPE1, _
                      _L5ATempData.SystemData.SYSCODE_DTL.SYS_PROG, _
                      _L5ATempData.SystemData.SYSCODE_STD.SYS_RSP, _
                      ModelCheckType.UserfileOpen, LL50AVersion) Then
            _L5ATempData = Nothing
            Return False

        End If

        'LL50A以外のファイルが開かれた場合は、LL50Aタイプチェック用の情報を参照する
        ''比較OPENの場合にLL50Aタイプチェック用の情報がNothingになるため
        If compareMode = CompareType.none _
            Or compareMode = CompareType.Ladder_File _
            Or compareMode = CompareType.Pattern_File Then

            ' Ladder and Pattern_File compares check the file's system LCID, as plain opens do;
            ' Pattern_File_Kobetu checks the locale of its single pattern instead, and other
            ' compare modes skip the locale check.
            If Not LCIDCheck(_L5ATempData.SystemData.LCID, True) Then
                _L5ATempData = Nothing
                Return False
            End If

        ElseIf compareMode = CompareType.Pattern_File_Kobetu Then

            '個別パターン比較の場合
            If Not LCIDCheck(_L5ATempData.StepData.PatternDatas(0).LocaleID, True) Then
                _L5ATempData = Nothing
                Return False
            End If

        End If

        Me.SetDLLTypeByModel(_L5ATempData.SystemData.GetModel, _
                             _L5ATempData.SystemData.GetSYS_TYPE1, _
                             False)

        '---- データファイルMODELからDLLタイプを判定する ----

        'データファイル内のシステムデータが有効な場合は、データ取得
        Dim DLLFolderPara_VersionTmp As String = String.Empty '切り替え前のPARAファイルのバージョン
        ' This captures the opened file's own PARA_VER before CheckParameterVersion runs, so a
        ' compare open can put it back afterwards; it stays empty when no system data was open.
        Dim paramFileVersionTmp As String = String.Empty '切り替え前のPARAファイルのバージョン
        ' Stays at -1 unless HasSystemdata is set; in that case it becomes the series of the
        ' current work data's model and SYS_TYPE1.
        Dim prevDLLType As DLLType = CType(-1, DLLType)

        If _l5aStatus.HasSystemdata Then
            DLLFolderPara_VersionTmp = _L5AWorkData.SystemData.PARA_VER
            paramFileVersionTmp = _L5ATempData.SystemData.PARA_VER
            prevDLLType = ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel, _L5AWorkData.SystemData.GetSYS_TYPE1)
        End If


        ' The check gets the work version (empty when nothing was open), the file version, the
        ' latest version, ForceChange, whether this is a compare, and the old and new series; a
        ' False result ends the open.
        If Not CheckParameterVersion(DLLFolderPara_VersionTmp, _L5ATempData.SystemData.PARA_VER, GetLatestPARA_VER(CType(-1, DLLType)), IL5A_Host.PARA_VER_CheckType.ForceChange,
                              compareMode <> CompareType.none, prevDLLType, ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)) Then
            _L5ATempData = Nothing
            Return False
        End If

        'DLLタイプの設定
        Dim tempDLLType As DLLType = ModelDLLReference.GetSeriesByModel(_L5ATempData.SystemData.GetModel, _L5ATempData.SystemData.GetSYS_TYPE1)

        pluginLAD.Host = Me
        ' The ladder plugin gets this form as host and a Clone of the status before it decides
        ' whether the file's ladder can be used with the new series and version.
        pluginLAD.L5AStatus = _l5aStatus.Clone

        'ラダー変換条件を調査
        If Not pluginLAD.CanUseFileCheckByCustomLadder( _
            _L5ATempData.LadderData, tempDLLType, _
              _L5ATempData.SystemData.PARA_VER, GetLatestPARA_VER(CType(-1, DLLType))) Then

            NeptuneMsgBox(My.Resources.MSG_N_NOTFILEREAD_LADDER, MsgBoxStyle.Exclamation)

            _L5ATempData = Nothing
            Return False
        End If

        'コメントをOPENする
        'テンポラィファイルにはすでにコメントがセットされているため、コメントオープンも行う

        Dim paramNo As Integer = 0

        If compareMode <> CompareType.Pattern_File_Kobetu Then
            ' Parameter numbers are looked up by key name against the file's PARA_VER. Only a True
            ' lookup assigns paramNo, so an entry whose name is not found keeps the number it had.
            ' Pattern_File_Kobetu opens skip this step, because only their pattern was loaded.
            For iParamNo As Integer = 0 To _L5ATempData.ParameterData.paramInfo.Length - 1 'コメントオープン(テンポラリ)
                If PAR_GetParameterNoByName(_L5ATempData.ParameterData.paramInfo(iParamNo).paraKeyName, paramNo, _L5ATempData.SystemData.PARA_VER, CType(-1, DLLType)) Then
                    _L5ATempData.ParameterData.paramInfo(iParamNo).paramNo = paramNo
                End If
            Next iParamNo
        End If


        ' The same key-name lookup runs for every pattern's operation info and every step's info;
        ' paramInfo that is Nothing is skipped, but each PROG_SEG must be an array for UBound.
        For iPtnNo As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas)

            'パターンファイルの運転情報テーブルモデルが古い場合か検査
            If _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_STAT.paramInfo IsNot Nothing Then

                'ステータス行数分チェック
                For iTblPara As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_STAT.paramInfo)
                    'コメントオープン
                    If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_STAT.paramInfo(iTblPara).paraKeyName, paramNo, _L5ATempData.SystemData.PARA_VER, CType(-1, DLLType)) Then
                        _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_STAT.paramInfo(iTblPara).paramNo = paramNo
                    End If
                Next
            End If

            For iStepNo As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG)
                'ステップテーブル検査
                If _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG(iStepNo).paramInfo IsNot Nothing Then
                    'ステップ行数分チェック
                    For iTblPara As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG(iStepNo).paramInfo)
                        'コメントオープン
                        If PAR_GetParameterNoByName(_L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG(iStepNo).paramInfo(iTblPara).paraKeyName, paramNo, _L5ATempData.SystemData.PARA_VER, CType(-1, DLLType)) Then
                            _L5ATempData.StepData.PatternDatas(iPtnNo).PROG_SEG(iStepNo).paramInfo(iTblPara).paramNo = paramNo
                        End If
                    Next
                End If
            Next

        Next

        'LC2パラメータの転送
        If compareMode = CompareType.Parameter Or compareMode = CompareType.Pattern_File Then
            ' Only Parameter and Pattern_File compares commit parameter data here; a plain open
            ' commits later through CommitParameterDataToDLL.
            Commit_ParameterDP(_L5ATempData.ParameterData, _L5ATempData.SystemData.PARA_VER, _L5ATempData.StepData.PatternDatas)
        End If

        '比較でなければ、DLLタイプを更新する。
        If compareMode <> CompareType.none Then

            'バックアップファイル復帰時に復帰する必要が生じた場合。
            If Not String.IsNullOrEmpty(paramFileVersionTmp) Then
                ' The version captured before CheckParameterVersion is put back only when one was
                ' captured, that is, when system data was open.
                _L5ATempData.SystemData.PARA_VER = paramFileVersionTmp
            End If

            'ワークフォルダのデータテーブル格納DLLを削除する(LC2,L4のテーブル削除）
            DeleteDLLType(False)

            ' Compare opens end here: _L5AWorkData and the stored path are left as they were,
            ' SetDLLTypeByType below is not reached, and the result stays in _L5ATempData.
            Return True

        End If

        'PluginLLPのDLLタイプを設定
        SetDLLTypeByType(pluginLLP.TmpDLLType, True)
        '切り替えるDLLタイプのワークフォルダのデータテーブル格納DLLを削除する
        DeleteDLLType(False)

        ' Both commits read _L5ATempData, so they must run before it is cloned into _L5AWorkData
        ' and cleared; passing True writes the full system-data set, not only SMP.
        CommitParameterDataToDLL(True)
        CommitPattrnDataToDLL()

        '接続レベルの初期化(システムデータのPARA_VERを渡すこと)※DOWNLOAD時のチェックを外す設定となっている
        _L5ATempData.LadderData.InitializeConstRegistInfo(Me, _L5ATempData.SystemData.PARA_VER, False, CType(-1, DLLType))

        pluginLAD.Host = Me
        pluginLAD.WriteParameterData(_L5ATempData.LadderData, _L5ATempData.SystemData.PARA_VER)

        ' MaxStepCnt is recomputed by GetMaxStepCount for the file's PARA_VER after the ladder
        ' parameters are written.
        _L5ATempData.LadderData.MaxStepCnt = L5A_DataLadder.GetMaxStepCount(Me, _L5ATempData.SystemData.PARA_VER)

        ' From here on, the opened data is the work data and the staging slot is empty; the stored
        ' path, HasSystemdata and the DLL synchronisation all come after this swap.
        _L5AWorkData = _L5ATempData.Clone
        _L5ATempData = Nothing

        _l5aStatus.FilePath = Path
        _l5aStatus.HasSystemdata = True

        ' Both synchronisations run after the swap, so they see the new _L5AWorkData with
        ' HasSystemdata already set.
        SynchronizeParameterDLL() 'DLLとメモリの同期(メモリ->DLL)(運転条件)
        SynchronizeParameterDLLbyStep() 'DLLとメモリの同期(メモリ->DLL)(ステップ情報)

        RefleshTitleBar()


        GetRegisterInformation(GetDllType(CType(-1, DLLType)), _L5AWorkData.SystemData.PARA_VER, False)

        AddSubWindow(TypeSubWindow.SubFormFile, _subwinFileWindow, False)


        ' The opened file's SYS_MSTYPE is stored in the properties and saved at once; after that,
        ' the ladder plugin receives _l5aStatus itself rather than a Clone as earlier in this
        ' method.
        _l5aProperty.PreviousMSTYPE = _L5AWorkData.SystemData.SYS_MSTYPE
        _l5aProperty.Save()

        'ラダー側に最新のL5A_Statusを通知する。
        pluginLAD.L5AStatus = _l5aStatus

        Return True

    End Function

    ''' <summary>
    ''' ファイルClose処理を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataDispose()

        ' All open-file state is reset here, so a later open has to rebuild _L5AWorkData, the
        ' register information and the DLL types from the file.
        RemoveWindow(TypeSubWindow.SubFormFile)

        _l5aStatus.Initialize()
        _L5AWorkData = Nothing
        _L5ATempData = Nothing
        _dRegiInfo = Nothing
        _DRegiTreeNode = Nothing

        ' pluginLAD is checked for Nothing here, so closing also runs when no ladder plugin is
        ' loaded.
        If Not IsNothing(pluginLAD) Then
            pluginLAD.InitLadderSetting() 'ラダーの設定を過去状態に戻す
        End If

        ' Both DLL-type variants, False and True, are deleted and both debug PARA_VER settings are
        ' reset, whereas an open deletes only the False variant.
        DeleteDLLType(False)
        DeleteDLLType(True)

        initDebugParaVer(True) 'デバッグ用Paraファイルバージョンを過去状態に戻す
        initDebugParaVer(False) 'デバッグ用Paraファイルバージョンを過去状態に戻す
        RefleshTitleBar()

    End Sub
#End Region


End Class
