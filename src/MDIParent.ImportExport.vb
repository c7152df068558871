' Handles the main form's work with its plug-ins: it compares the edited data with a temporary
' copy, imports and exports user and custom ladders, opens the help PDF, writes and lists zip
' archives, loads custom parameter DLLs and builds the D register map from resource records.
' _L5AWorkData holds the data being edited and _L5ATempData a scratch copy. The compare functions
' read both copies. User ladder import clones the work data into the scratch copy, lets the ladder
' plug-in change the copy, copies it back only on success and then clears it. The register map
' comes from GetDMapInfo, which reads resource records, merges them by class name through
' existGroup, cleans fields with GetStringData and orders the result with sortDRegisterMapInfo.
Imports System.Threading.Thread
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host

#Region "変数"

    'Compare doesn't run inside the class, but outside of the class. for LAD

#End Region


#Region "Modariz Integration Test"
    ''' <summary>
    ''' Compares the work ladder data with the temporary ladder data through the ladder plug-in. It
    ''' returns True when they match. dataType is written only on a mismatch, so on success the
    ''' caller's value stays as it was. errList is filled by the plug-in.
    ''' </summary>
    Private Function datacompare_LadderData(ByRef errList As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrorList, ByRef dataType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType, targetCompareType As CompareType) As Boolean

        Dim ret As Boolean = True
        Dim ladderdatacomparetype As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType.Ladder_File
        ' The default compare is the file comparison. The communication case also replaces the
        ' temporary copy's system data with the system data the form holds before comparing.
        If targetCompareType = CompareType.Ladder_Communication Then
            ladderdatacomparetype = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType.Ladder_Communication
            _L5ATempData.SystemData = _neptune_l5adatasystem
        End If

        ' The form sets itself as the plug-in's host before each compare, so the plug-in has a
        ' host to call back while it compares.
        Me.pluginLAD.Host = Me
        If pluginLAD.Compare(ladderdatacomparetype, _L5AWorkData.LadderData, _L5ATempData.LadderData, _L5AWorkData.SystemData, _L5ATempData.SystemData, errList) = False Then
            ret = False
            dataType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType.Ladder
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Works like datacompare_LadderData but compares the constants through the same plug-in call.
    ''' Any targetCompareType other than LadderConst_Communication gives the file comparison. The
    ''' system data is not replaced here.
    ''' </summary>
    Private Function datacompare_LadderConst(ByRef errList As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrorList, ByRef dataType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType, targetCompareType As CompareType) As Boolean

        Dim ret As Boolean = True
        Dim ladderdatacomparetype As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType.Consts_File
        If targetCompareType = CompareType.LadderConst_Communication Then
            ladderdatacomparetype = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.L5A_DataLadder.CompareType.Consts_Communication
        End If

        Me.pluginLAD.Host = Me
        If pluginLAD.Compare(ladderdatacomparetype, _L5AWorkData.LadderData, _L5ATempData.LadderData, _L5AWorkData.SystemData, _L5ATempData.SystemData, errList) = False Then
            ret = False
            dataType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType.LadderConst
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Compares the program patterns of the work data and the temporary data through the step DLL.
    ''' First it builds the common parameters and the per-pattern tool data for both sides. For a
    ''' non-communication compare it then clears patterns whose first segment marks them unused, and
    ''' counts the ON segments of the others. isNewPattern, patternnum and toolNum tell the DLL
    ''' whether a single pattern is being compared.
    ''' </summary>
    Private Function datacompare_Pattern(ByRef errList As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrorList, ByRef dataType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType, targetCompareType As CompareType) As Boolean
        Dim _plugin As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep
        Dim isNewPattern As Boolean
        Dim pselect As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType
        Dim ret As Boolean = True
        Dim workPattern_commonPara As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.BaseParameter = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.BaseParameter
        Dim tempPattern_commonPara As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.BaseParameter = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.BaseParameter
        ' Each tool data array has one slot per pattern number, from getPtnMax of that side's
        ' pattern 0 base parameter. A pattern's slot is its PTN_No minus one.
        Dim workPattern_toolDatas As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSelectData() = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSelectData(getPtnMax(_L5AWorkData.StepData.PatternDatas(0).BaseParameter) - 1) {}
        Dim tempPattern_toolDatas As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSelectData() = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSelectData(getPtnMax(_L5ATempData.StepData.PatternDatas(0).BaseParameter) - 1) {}
        Dim patternnum() As Integer
        Dim toolNum() As Integer
        '変更時は共通処理必要

        workPattern_commonPara = pluginSTP.GetPTNBaseParameter(_L5AWorkData.SystemData.PARA_VER, jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType.None)

        'ワークパターンのパラメータ情報取得
        GetToolSetData(workPattern_toolDatas, _L5AWorkData.SystemData)

        '仮データの共通パラメータをワーク用に変換　キャストエラー防止
        tempPattern_commonPara = _L5ATempData.StepData.PatternDatas(0).BaseParameter
        '精度が全て１になっているのでそれを手動で修正
        tempPattern_commonPara.Parameter("PNO_PV_RH_L1").ParaDecimalPoint = CInt(_L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_PV_DP_L1").ParaData)
        tempPattern_commonPara.Parameter("PNO_PV_RL_L1").ParaDecimalPoint = CInt(_L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_PV_DP_L1").ParaData)
        tempPattern_commonPara.Parameter("PNO_PV_RH_L2").ParaDecimalPoint = CInt(_L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_PV_DP_L1").ParaData)
        tempPattern_commonPara.Parameter("PNO_PV_RL_L2").ParaDecimalPoint = CInt(_L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_PV_DP_L1").ParaData)

        'パターン通信の場合は通信パターンのパターン
        isNewPattern = True
        ' These arrays always hold one entry. They are filled only for a communication compare, in
        ' which the selected pattern number is paired with the received pattern's own number.
        patternnum = New Integer(0) {}
        toolNum = New Integer(0) {}
        If targetCompareType = CompareType.Pattern_Communication Then
            isNewPattern = False
            patternnum(0) = Me._compareToolSelectPtnNo
            toolNum(0) = _L5ATempData.StepData.PatternDatas(0).PTN_No
        Else

            Dim intIdxListStartTime As Integer
            Dim intI As Integer

            Dim intIdxListStartTimeRate As Integer
            Dim intK As Integer

            'logファイルを読み込んだとき、EndValue=1で、セグ時間が65535の場合にPatternDatas(x).PROG_SEG[0]の初期化が必要
            'セグメント時間を取得
            If CInt(_L5ATempData.StepData.PatternDatas(0).BaseParameter.Parameter("PNO_PROG_SEGT").ParaData) = 0 Then
                ' If no PNO_SEG_TIME entry is found, index 0 is used. The key is looked up only in
                ' pattern 0's first segment, and every pattern is assumed to share that layout.
                intIdxListStartTime = 0
                For intI = 0 To UBound(_L5ATempData.StepData.PatternDatas(0).PROG_SEG(0).paramInfo)
                    If _L5ATempData.StepData.PatternDatas(0).PROG_SEG(0).paramInfo(intI).paraKeyName.Equals("PNO_SEG_TIME") = True Then
                        intIdxListStartTime = intI
                        Exit For
                    End If
                Next intI

                ' Time format (PNO_PROG_SEGT = 0): a pattern whose first segment time reads 65535
                ' is treated as unused.
                For intI = 0 To UBound(_L5ATempData.StepData.PatternDatas)
                    If CInt(_L5ATempData.StepData.PatternDatas(intI).PROG_SEG(0).paramInfo(intIdxListStartTime).ParaData) = 65535 Then
                        _L5ATempData.StepData.PatternDatas(intI).PROG_SEG(0) = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.DataSEG
                        _L5ATempData.StepData.PatternDatas(intI).PROG_STAT = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.DataSTAT
                        ' An unused pattern gets a fresh first segment and status, and its number
                        ' is dropped from PatternNum. The compare then no longer treats it as a
                        ' used pattern.
                        _L5ATempData.StepData.PatternNum.Remove(_L5ATempData.StepData.PatternDatas(intI).PTN_No)
                    End If
                Next intI
            Else

                'logファイルを読み込んだとき、EndValue=1で、セグ時間が65535の場合にPatternDatas(x).PROG_SEG[0]の初期化が必要
                intIdxListStartTimeRate = 0
                ' Rate format: the first segment's PNO_SEG_TMRT entry is located the same way,
                ' with index 0 as the fallback.
                For intK = 0 To UBound(_L5ATempData.StepData.PatternDatas(0).PROG_SEG(0).paramInfo)
                    If _L5ATempData.StepData.PatternDatas(0).PROG_SEG(0).paramInfo(intK).paraKeyName.Equals("PNO_SEG_TMRT") = True Then
                        intIdxListStartTimeRate = intK
                        Exit For
                    End If
                Next intK

                ' Here a pattern counts as unused when its first segment rate is below zero.
                For intK = 0 To UBound(_L5ATempData.StepData.PatternDatas)
                    'セグ時間は精度３で、65535＝０になる。
                    If CSng(_L5ATempData.StepData.PatternDatas(intK).PROG_SEG(0).paramInfo(intIdxListStartTimeRate).ParaData) < 0 Then
                        _L5ATempData.StepData.PatternDatas(intK).PROG_SEG(0) = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.DataSEG
                        _L5ATempData.StepData.PatternDatas(intK).PROG_STAT = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.DataSTAT
                        _L5ATempData.StepData.PatternNum.Remove(_L5ATempData.StepData.PatternDatas(intK).PTN_No)
                    End If
                Next intK
            End If

            '--- パターンがONかを調べる処理を追加[begin]
            For intI = 0 To _L5ATempData.StepData.PatternDatas.Length() - 1
                ' Only patterns whose last segment carries parameter info get a tool-data entry.
                ' The other slots keep their default values.
                If IsNothing(_L5ATempData.StepData.PatternDatas(intI).PROG_SEG(_L5ATempData.StepData.PatternDatas(intI).PROG_SEG.Length - 1).paramInfo) = False Then
                    tempPattern_toolDatas(_L5ATempData.StepData.PatternDatas(intI).PTN_No - 1).PatternName = _L5ATempData.StepData.PatternDatas(intI).PTN_PNAME
                    ' SegNum starts as the full segment count and loses one below if the last
                    ' segment is off.
                    tempPattern_toolDatas(_L5ATempData.StepData.PatternDatas(intI).PTN_No - 1).SegNum = _L5ATempData.StepData.PatternDatas(intI).PROG_SEG.Length
                    Dim IsPattern As Boolean
                    Dim strSegTimeName As String
                    Dim intSegTimeVal As Integer
                    ' ParaData is compared as text with "0". The time format checks the last
                    ' segment against 65535 and any other format checks it against 0.
                    Select Case tempPattern_commonPara.Parameter("PNO_PROG_SEGT").ParaData
                        Case (0).ToString
                            '時-分-秒-分の場合
                            strSegTimeName = "PNO_SEG_TIME"
                            intSegTimeVal = 65535
                        Case Else
                            strSegTimeName = "PNO_SEG_TMRT"
                            intSegTimeVal = 0
                    End Select
                    ' IsPatternON is called on the work data's step object but is given the
                    ' temporary pattern's last segment.
                    IsPattern = _L5AWorkData.StepData.IsPatternON(_L5ATempData.StepData.PatternDatas(intI).PROG_SEG(_L5ATempData.StepData.PatternDatas(intI).PROG_SEG.Length - 1).paramInfo, strSegTimeName, intSegTimeVal)
                    If IsPattern = False Then
                        ' Example: pattern 3 with 10 segments whose last segment is off gives
                        ' tempPattern_toolDatas(2).SegNum = 9.
                        tempPattern_toolDatas(_L5ATempData.StepData.PatternDatas(intI).PTN_No - 1).SegNum -= 1
                    End If
                End If
            Next intI

            '--- パターンがONかを調べる処理を追加[end]

        End If


        ' The selection type follows the compare target. Any target other than Pattern_File or
        ' Pattern_Communication gives PatternAllSelect.
        If targetCompareType = CompareType.Pattern_File Then
            pselect = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PatternAllSelect_File
        ElseIf targetCompareType = CompareType.Pattern_Communication Then
            pselect = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PatternAllSelect_Communication
        Else
            pselect = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PatternAllSelect
        End If

        ' The step DLL is obtained while the compare level is 3. The configured parameter level is
        ' put back before Compare runs.
        pluginSTP.Compare_LevelPara = 3
        _plugin = Me.GetParaDataDLLByStep(False, _L5AWorkData.SystemData.PARA_VER, False, _L5AWorkData.StepData.PatternNum)
        pluginSTP.Compare_LevelPara = Me.L5AProperty.LEVL_PARAMETER
        ' The DLL gets both common parameter sets, both tool data arrays and the single-pattern
        ' arrays. It reports differences into errList. dataType is set to Pattern only when
        ' Compare returns False.
        If _plugin.Compare(_L5ATempData.StepData, workPattern_commonPara, tempPattern_commonPara, workPattern_toolDatas, tempPattern_toolDatas, errList, Me, _L5AWorkData.SystemData.PARA_VER, isNewPattern, patternnum, toolNum, _L5ATempData.SystemData, pselect) = False Then
            ret = False
            dataType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType.Pattern
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Marks each parameter shown on any of the three custom display tool screens by setting its
    ''' IsCustomDispParameter. Flags are only ever set to True here and never cleared.
    ''' </summary>
    Private Sub setCustomDispParameterFlag(ByRef ParameterInfo As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.L5A_DataParameter, DLLVersion As String)
        Dim aryCustomDispToolID() As String = New String() {"PNO_MENU_CUSTOM_DISPLAY1_TOOL", "PNO_MENU_CUSTOM_DISPLAY2_TOOL", "PNO_MENU_CUSTOM_DISPLAY3_TOOL"}
        Dim parameterlist As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To aryCustomDispToolID.Length - 1
            ' The screen list is read at the ADVANCED level, so every parameter such a screen can
            ' show is included.
            parameterlist = Me.GetAllParaInfoByScreen(aryCustomDispToolID(i), jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.LEVL_PARAMETER.ADVANCED, DLLVersion, True)
            ' A screen with no parameter list is skipped.
            If IsNothing(parameterlist) = True Then Continue For
            For j = 0 To parameterlist.Length - 1
                For k = 0 To ParameterInfo.paramInfo.Length - 1
                    ' Keys are matched by exact text. The inner search stops at the first match,
                    ' so only the first duplicate key in ParameterInfo is flagged.
                    If ParameterInfo.paramInfo(k).paraKeyName = parameterlist(j).paraKeyName Then
                        ParameterInfo.paramInfo(k).IsCustomDispParameter = True
                        Exit For
                    End If
                Next
            Next

        Next

    End Sub
#End Region


#Region "未対応#If DEBUG Then"
    ''' <summary>
    ''' Passes the check straight to the ladder plug-in. This is the host interface entry for
    ''' CheckCPCommand.
    ''' </summary>
    Public Function CheckCPCommand(LadderCanvasData() As L5A_MNG.IL5A_LAD.LadderClass, CanUseCPCommand As Boolean) As Boolean Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CheckCPCommand
        Return Me.pluginLAD.CheckCPCommand(LadderCanvasData, CanUseCPCommand)
    End Function

    Private Sub checkCommandLineArgument(CommandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByRef Path As String, ByRef EnabledUT35J As Boolean)

        Dim arg As String

        'Pathを初期化
        Path = String.Empty

        'コマンドライン引数を全て判定
        For Each arg In CommandLineArgs

            ' Other arguments starting with "/" are passed over. Among existing file paths the last one
            ' wins (checked first: an absolute path under Mono starts with "/"), and Path stays empty
            ' when none exists.
            If My.Computer.FileSystem.FileExists(arg) = True Then
                'ファイルが存在する場合

                Path = arg
            ElseIf arg.StartsWith("/") = True Then
                'オプション指定の場合
            End If

        Next

    End Sub
#End Region


#Region "レジスタウィンドウのコントロールを担うMDIParentに移管"
    ''' <summary>
    ''' Decides whether the register window may read and write. It returns False while the system
    ''' data form is active. It also returns False while the file info, constants or program pattern
    ''' form is active, or while the ladder form is active with its monitor running. Otherwise it
    ''' returns True.
    ''' </summary>
    Private Function UseRegisterWindow() As Boolean

        Dim GetReadAndWrite As Boolean = True

        If Me.IsActiveForm(FormType.SystemData) = False Then
            If Me.IsActiveForm(FormType.FileInfo) = True Then
                GetReadAndWrite = False
            ElseIf Me.IsActiveForm(FormType.ConstValue) = True Then
                GetReadAndWrite = False
            ElseIf Me.IsActiveForm(FormType.ProgramPattern) = True Then
                GetReadAndWrite = False
            ElseIf Me.IsActiveForm(FormType.Ladder) = True And Me.pluginLAD.IsMonitorExecute = True Then
                GetReadAndWrite = False
            Else
                GetReadAndWrite = True
            End If
        Else
            GetReadAndWrite = False
        End If
        Return GetReadAndWrite
    End Function

    ''' <summary>
    ''' Does nothing while no register window is open.
    ''' </summary>
    Public Sub ExpandRegisterTree(ExpandNodeNames As List(Of String)) Implements L5A_MNG.IL5A_Host.ExpandRegisterTree
        If IsNothing(_subwinRegsWindow) = False Then
            _subwinRegsWindow.ExpandRegisterTree(ExpandNodeNames)
        End If
    End Sub
#End Region

#Region "Help system"
    ''' <summary>
    ''' Keeps at most one help window. A second call jumps the open window to OpenPage instead of
    ''' opening another.
    ''' </summary>
    Public Sub ShowHelpWindow(OpenPage As Integer) Implements L5A_MNG.IL5A_Host.ShowHelpWindow
        If IsNothing(_HelpWindow) = True Then

            Dim folder As New L5A_MNG.IL5A_Host.FolderInfo
            ' The PDF is looked up in the table folder under the file name from resources. If the
            ' file is missing, the call does nothing.
            Dim Pdf_name As String = Path.Combine(folder.TableFolder, My.Resources.IM_HELP_PDF_FILENAME)

            If File.Exists(Pdf_name) = True Then
                _HelpWindow = New HelpWindow

                ' The FormClosed handler clears _HelpWindow, so the next call creates a new
                ' window.
                AddHandler _HelpWindow.FormClosed, AddressOf HelpWindow_FormClosed

                _HelpWindow.Show(Pdf_name, OpenPage)
                ' _HelpWindow is checked again because the FormClosed handler may have already
                ' cleared it.
                If IsNothing(_HelpWindow) = False Then
                    _HelpWindow.Activate()
                End If
            End If
        Else
            _HelpWindow.setCurrentPage(OpenPage)
            _HelpWindow.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Applies the state only while a help window is open.
    ''' </summary>
    Public Sub HelpWindowState(windowstate As System.Windows.Forms.FormWindowState) Implements L5A_MNG.IL5A_Host.HelpWindowState
        If IsNothing(_HelpWindow) = False Then
            _HelpWindow.WindowState = windowstate
        End If
    End Sub


    Private Sub HelpWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        _HelpWindow = Nothing
    End Sub

    Private Sub ToolStripButtonHelpPDF_Click(sender As Object, e As EventArgs) Handles ToolStripButtonHelpPDF.Click, ToolStripMenuItemHelpPDF.Click
        ' The default page comes from a resource string converted with CInt.
        Dim OpenPage As Integer = CInt(My.Resources.IM_HELP_PDF_DEFAULTPAGE)
        ShowHelpWindow(OpenPage)
    End Sub
#End Region

    '''<summary>
    ''' [Menu] LadderToolStripMenuItem - UserLadderImportToolStripMenuItem　処理
    ''' </summary>
    Private Sub ToolStripMenuItemUserLadderImport_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemUserLadderImport.Click

        ' The import is skipped when there is no ladder plug-in, no system data or no work data.
        If IsNothing(Me.pluginLAD) = True Then Return
        If _l5aStatus.HasSystemdata = False Then Return
        If IsNothing(_L5AWorkData) = True Then Return


        ' The plug-in works on a clone, so a failed or cancelled import leaves _L5AWorkData
        ' untouched.
        _L5ATempData = DirectCast(_L5AWorkData.Clone, L5AData)
        ' The register list is fetched once for the work data's parameter version and then reused.
        If IsNothing(_nept) = True Then
            _nept = Me.GetALLRegister(_L5AWorkData.SystemData.PARA_VER, L5A_MNG.IL5A_Host.DLLType.None)
        End If
        Me.pluginLAD.Nept = _nept
        Me.pluginLAD.L5A_DataSystem = _L5AWorkData.SystemData

        ' Only on success is the imported copy cloned back as the new work data. It is marked
        ' modified and handed to the plug-in, which reloads it.
        If Me.pluginLAD.UserLadderImport(_l5aProperty.FolderInfo.UserFileFolder, _L5ATempData.LadderData) = True Then
            'ユーザ登録梯子インポートの場合は、そのままL5AWorkData置き換え
            _L5AWorkData = DirectCast(_L5ATempData.Clone, L5AData)
            _L5AWorkData.LadderData.Modified = True
            Me.pluginLAD.LadderData = _L5AWorkData.LadderData
            Me.pluginLAD.ReloadData()
        End If
        ' The scratch copy is cleared on every path through the handler, so later compares do not
        ' see stale data.
        _L5ATempData = Nothing

    End Sub


    ''' <summary>
    ''' [Menu] LadderToolStripMenuItem - UserLadderExportToolStripMenuItem　処理
    ''' </summary>
    ''' <param name="sender">無し</param>
    ''' <param name="e">無し</param>
    Private Sub ToolStripMenuItemUserLadderExport_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemUserLadderExport.Click

        If IsNothing(Me.pluginLAD) = True Then Return
        If _l5aStatus.HasSystemdata = False Then Return
        If IsNothing(_L5AWorkData) = True Then Return


        ' While the ladder editor is running, its pending edits are forced into the data first.
        ' The export is abandoned if that update fails.
        If Me.pluginLAD.IsExecute = True Then
            Me.SetProgramCheckAction(L5A_MNG.IL5A_Host.ProgramCheckForAction.ForceUpdate)
            If Me.pluginLAD.UpdateData(False, False) = False Then
                Return
            End If
        End If

        ' Only LadderCampasData(2) is exported, into the user file folder.
        Me.pluginLAD.UserLadderExport(_l5aProperty.FolderInfo.UserFileFolder, _L5AWorkData.LadderData.LadderCampasData(2))

    End Sub

    ''' <summary>
    ''' [Menu] ToolStripMenuItemCuttomLadderImport - ToolStripMenuItemImportCustomLadderFile　処理
    ''' </summary>
    Private Sub ToolStripMenuItemImportCustomLadderFile_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemImportCustomLadderFile.Click
        If IsNothing(Me.pluginLAD) = True Then Return

        ' The dialog starts in the custom ladder export folder. Cancelling does nothing.
        Dim [of] As New OpenFileDialog
        [of].Filter = My.Resources.FILEDIALOG_FILTER_ALL
        [of].InitialDirectory = _l5aProperty.FolderInfo.CustomLadderExportPath
        If [of].ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

        Me.pluginLAD.ImportCustomLadderFile([of].FileName)
    End Sub

    ''' <summary>
    ''' [Menu] ToolStripMenuItemCuttomLadderImport - ToolStripMenuItemImportCustomLadderDirectory　処理
    ''' </summary>
    Private Sub ToolStripMenuItemImportCustomLadderDirectory_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemImportCustomLadderDirectory.Click
        If IsNothing(Me.pluginLAD) = True Then Return

        Dim FolderBrowser As New FolderBrowserDialog
        FolderBrowser.SelectedPath = _l5aProperty.FolderInfo.CustomLadderExportPath
        If FolderBrowser.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

        ' フォルダ内のカスタムラダーファイルをすべてインポート (それ以外のファイルはプラグインが読み飛ばす)
        For Each filePath As String In Directory.GetFiles(FolderBrowser.SelectedPath)
            ' Only the files directly in the chosen folder are imported. Subfolders are not
            ' searched.
            Me.pluginLAD.ImportCustomLadderFile(filePath)
        Next
    End Sub

    ''' <summary>
    ''' [Menu] ToolStripMenuItemCustomLadderExport - ToolStripMenuItemExportCustomLadderCommand　処理
    ''' </summary>
    Private Sub ToolStripMenuItemExportCustomLadderCommand_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemExportCustomLadderCommand.Click
        If IsNothing(Me.pluginLAD) = True Then Return

        ' The chosen file must exist here. An empty result means the dialog was cancelled.
        Dim commandPath As String = selectCustomLadderCommand(True)
        If String.IsNullOrEmpty(commandPath) Then Return

        ' The chosen command is exported into the custom ladder export folder.
        Me.pluginLAD.ExportCustomLadderFile(commandPath, _l5aProperty.FolderInfo.CustomLadderExportPath)
    End Sub

    ''' <summary>
    ''' [Menu] ToolStripMenuItemCustomLadderExport - ToolStripMenuItemExportCustomLadderAll　処理
    ''' </summary>
    Private Sub ToolStripMenuItemExportCustomLadderAll_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemExportCustomLadderAll.Click
        If IsNothing(Me.pluginLAD) = True Then Return

        ' Exports every custom ladder file the plug-in lists, each into the export folder.
        For Each commandPath As String In Me.pluginLAD.GetListpathCustomLadderFiles(True)
            Me.pluginLAD.ExportCustomLadderFile(commandPath, _l5aProperty.FolderInfo.CustomLadderExportPath)
        Next
    End Sub

    ''' <summary>
    ''' [Menu] ToolsMenu - ToolStripMenuItemEditCustomLadderCommand　処理
    ''' A command with a password is opened only after the password is confirmed; a new command or
    ''' one without a password gets one set first (it may be left empty).
    ''' </summary>
    Private Sub ToolStripMenuItemEditCustomLadderCommand_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEditCustomLadderCommand.Click
        If IsNothing(Me.pluginLAD) = True Then Return

        Dim commandPath As String = selectCustomLadderCommand(False)
        If String.IsNullOrEmpty(commandPath) Then Return

        ' An empty password means the command is new or has no password yet. In that case the
        ' dialog sets one.
        Dim password As String = Me.pluginLAD.GetCustomLadderPassword(commandPath)
        Using dialog As New PasswordDialog
            dialog.Host = Me
            If String.IsNullOrEmpty(password) Then
                If dialog.ShowDialog(PasswordDialog.PasswordWindowType.SettingCustomLadderCommand) <> DialogResult.OK Then Return
                password = dialog.Password
            Else
                ' The dialog receives the MD5 hash of the stored password to check the entered one
                ' against. The password passed on below stays the stored one.
                dialog.Password = L5A_MNG.IL5A_Host.MD5.getMd5Hash(password)
                If dialog.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmCustomLadderCommand) <> DialogResult.OK Then Return
            End If
        End Using

        ' The form opens with either the newly set password or the stored one.
        Me.pluginLAD.ShowCustomLadderCommandForm(commandPath, password)
    End Sub

    ''' <summary>
    ''' カスタムラダーコマンドの選択. The dialog opens in the folder of the plug-in's custom ladder
    ''' files (else the export folder); a new file name is allowed unless mustExist.
    ''' </summary>
    Private Function selectCustomLadderCommand(ByVal mustExist As Boolean) As String
        Dim [of] As New OpenFileDialog
        [of].Filter = My.Resources.FILEDIALOG_FILTER_ALL
        [of].CheckFileExists = mustExist
        ' The first listed file's folder is used as the start folder.
        Dim commandFiles As List(Of String) = Me.pluginLAD.GetListpathCustomLadderFiles(True)
        If commandFiles.Count > 0 Then
            [of].InitialDirectory = Path.GetDirectoryName(commandFiles(0))
        Else
            [of].InitialDirectory = _l5aProperty.FolderInfo.CustomLadderExportPath
        End If
        ' Returns String.Empty on cancel, and the callers treat that as "do nothing".
        If [of].ShowDialog() <> Windows.Forms.DialogResult.OK Then Return String.Empty
        Return [of].FileName
    End Function


#Region "Zip制御"

    ''' <summary>
    ''' Adds each listed file that exists to the archive at Path and then deletes the source file.
    ''' It returns False if any step throws. Files handled before the failure stay added and
    ''' deleted.
    ''' </summary>
    Public Function ZipFile(Path As String, ArchiveList As List(Of String)) As Boolean Implements L5A_MNG.IL5A_Host.ZipFile
        Dim ret As Boolean = False
        Dim _archive As ZipFile = Nothing

        Try

            ' The archive is opened, or created if absent, and closed again for each file. An
            ' empty list returns True without creating an archive.
            For Each FileName As String In ArchiveList
                ' The archive is created even when the listed file does not exist.
                If File.Exists(Path) = True Then
                    _archive = New ZipFile(Path)
                Else
                    _archive = New ZipFile(Path, IO.FileMode.CreateNew)
                End If

                If File.Exists(FileName) = True Then
                    ' An entry with the same name is removed first, so re-adding a file replaces
                    ' it instead of duplicating it.
                    Dim archiveIndex As Integer = _archive.CheckFileExists(FileName, False)
                    If archiveIndex >= 0 Then
                        _archive.Remove(archiveIndex)
                    End If
                    _archive.Add(FileName)

                    ' The source file is deleted as soon as it is added.
                    File.Delete(FileName)
                End If
                _archive.Close()

            Next

            ret = True

        Catch ex As Exception
            ret = False

        Finally
            If Not _archive Is Nothing Then _archive.Close()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Lists the entries of the archive at Path as the names GetExtractFilename returns for the
    ''' temp folder. The result is True only if every entry was read.
    ''' </summary>
    Public Function UnZipFile(Path As String, ByRef ArchiveList As List(Of String)) As Boolean Implements L5A_MNG.IL5A_Host.UnZipFile

        Dim ret As Boolean = False
        Dim fopinfo As New L5A_MNG.IL5A_Host.FolderInfo
        ret = False
        Dim tempfolder As String = fopinfo.TempFolder
        ' An archive that cannot be opened returns False, as any other failure does.
        Dim _archive As ZipFile = Nothing

        ' ArchiveList is always replaced by a new list, so on failure the caller gets an empty or
        ' partial list rather than its old contents.
        ArchiveList = New List(Of String)

        Try
            _archive = New ZipFile(Path)
            Dim i As Integer
            For i = 0 To _archive.FileCount - 1
                ArchiveList.Add(_archive.GetExtractFilename(i, tempfolder))
            Next

            ret = True
        Catch ex As Exception
            ret = False
        Finally
            If Not _archive Is Nothing Then _archive.Close()
        End Try

        Return ret
    End Function

#End Region
#Region "Modariz Integration Test"
    ''' <summary>
    ''' Hands every *.dll directly in the table folder to the parameter plug-in. The plug-in sorts
    ''' import problems into two error lists. Each non-empty list becomes one warning, but only
    ''' while custom parameters are enabled.
    ''' </summary>
    Private Sub ImportCustomParameterDLL()

        'DLLファイル取得
        Dim _dlfList As List(Of String) = New List(Of String)(IO.Directory.GetFiles(Me._l5aProperty.FolderInfo.TableFolder, "*.dll"))

        Dim _err1List As List(Of L5A_MNG.IL5A_LLP.ErrorImportDLL) = New List(Of L5A_MNG.IL5A_LLP.ErrorImportDLL)
        Dim _err2List As List(Of L5A_MNG.IL5A_LLP.ErrorImportDLL) = New List(Of L5A_MNG.IL5A_LLP.ErrorImportDLL)

        ' The plug-in fills _err1List and _err2List. The first is reported as duplicate imports.
        ' The second uses the DLLIMPORT_ERROR_5 text, formatted with the fixed value 10.
        Me.pluginLLP.ImportCustomParameterDLL(_dlfList, _err1List, _err2List)


        ' The message lists each failing file by name with its converted error text, one per line.
        If _err1List.Count > 0 And Me._l5aProperty.EnabledCustomParameter = True Then
            '警告メッセージを表示
            Dim msg As String = My.Resources.MSG_E_DUPLICATE_DLLIMPORT & vbCrLf & vbCrLf
            For Each item As L5A_MNG.IL5A_LLP.ErrorImportDLL In _err1List

                msg += String.Format("{0} : {1}", _
                                     Path.GetFileName(item.Path), _
                                     convertErrorImportDLLMsg(item.ErrorType)) & vbCrLf
            Next

            NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
        End If


        If _err2List.Count > 0 And Me._l5aProperty.EnabledCustomParameter = True Then
            'メッセージ作成
            Dim msg As String = String.Format(My.Resources.DLLIMPORT_ERROR_5, _
                                              10) & vbCrLf & vbCrLf

            For Each item As L5A_MNG.IL5A_LLP.ErrorImportDLL In _err2List

                msg += String.Format("{0} : {1}", _
                                     Path.GetFileName(item.Path), _
                                     convertErrorImportDLLMsg(item.ErrorType)) & vbCrLf
            Next

            '警告メッセージを表示
            NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Maps an import error code to its resource text followed by a line with the resource key
    ''' name. OVER_DLLCOUNT gives only the key name, and an unlisted code gives an empty string.
    ''' </summary>
    Private Function convertErrorImportDLLMsg(errcode As L5A_MNG.IL5A_LLP.DLLImportErrType) As String
        Dim ret As String = String.Empty

        Select Case errcode
            Case L5A_MNG.IL5A_LLP.DLLImportErrType.IDENTIFICATIONERROR
                ret = My.Resources.DLLIMPORT_ERROR_1 & vbCrLf & "DLLIMPORT_ERROR_1"
            Case L5A_MNG.IL5A_LLP.DLLImportErrType.VERSIONCONFLICT
                ret = My.Resources.DLLIMPORT_ERROR_2 & vbCrLf & "DLLIMPORT_ERROR_2"
            Case L5A_MNG.IL5A_LLP.DLLImportErrType.IMPORTREFUSAL
                ret = My.Resources.DLLIMPORT_ERROR_3 & vbCrLf & "DLLIMPORT_ERROR_3"
            Case L5A_MNG.IL5A_LLP.DLLImportErrType.DUPLICATIONGROUPNO
                ret = My.Resources.DLLIMPORT_ERROR_4 & vbCrLf & "DLLIMPORT_ERROR_4"
            Case L5A_MNG.IL5A_LLP.DLLImportErrType.OVER_DLLCOUNT
                ret = "DLLIMPORT_ERROR_5"

        End Select

        Return ret
    End Function

    'Dregisterの情報を取得
    Private Function GetDMapInfo(DLLType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, DLLVersion As String) As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo()
        ' Builds the D register map for one DLL type and version from pipe-separated resource
        ' records. Records whose three class names match an existing entry only add their start
        ' and end to that entry's lists. The entry keeps the visibility, data type and flag of its
        ' first record.
        Dim i As Integer = 0
        Dim dinfo As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo() = New  _
                                       jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo(i) {}
        ' The array starts with one entry whose class names are all Nothing. existGroup never
        ' matches it, so the first record takes slot 0 through the ReDim below.
        dinfo(i).ClassName = New String(2) {}
        Dim data As String = String.Empty
        Dim GroupNo As Integer = 0
        Dim j As Integer = 0

        ' Records are read by index j until PAR_GetResorceInfo returns False. If there are none,
        ' the single preallocated entry comes back with no names and no range lists.
        Do While PAR_GetResorceInfo(1, j, data, DLLVersion, DLLType) = True
            Dim resourcedata As String() = Split(data, "|")
            ' Fields 3 to 5 are the three class names, so field 5 must exist in every record.
            ' Example: "100|199|…|A|B|C|…" followed by "300|399|…|A|B|C|…" gives one entry with
            ' DRegStart {100, 300} and DRegEnd {199, 399}.
            GroupNo = existGroup(resourcedata(3), resourcedata(4), resourcedata(5), dinfo)

            If GroupNo >= 0 Then
                dinfo(GroupNo).DRegStart.Add(CInt(resourcedata(0)))
                dinfo(GroupNo).DRegEnd.Add(CInt(resourcedata(1)))
                j += 1
                Continue Do
            Else
                ' ReDim Preserve grows the array to i + 1 entries. The new entry's lists and names
                ' are created here before use.
                ReDim Preserve dinfo(i)
                dinfo(i).ClassName = New String(2) {}
                dinfo(i).DRegStart = New List(Of Integer)
                dinfo(i).DRegEnd = New List(Of Integer)
            End If


            ' For a Tool DLL, a record with nine fields has field 8 ANDed into the visibility from
            ' field 2.
            If resourcedata.Count = 9 And DLLType = L5A_MNG.IL5A_Host.DLLType.Tool Then
                dinfo(i).IsVisible = CInt(resourcedata(2)) And CInt(resourcedata(8))
            Else
                dinfo(i).IsVisible = CInt(resourcedata(2))
            End If

            dinfo(i).DRegStart.Add(CInt(resourcedata(0)))
            dinfo(i).DRegEnd.Add(CInt(resourcedata(1)))
            dinfo(i).ClassName(0) = resourcedata(3)
            dinfo(i).ClassName(1) = resourcedata(4)
            dinfo(i).ClassName(2) = resourcedata(5)
            dinfo(i).DataType = CInt(resourcedata(6))
            ' The flag field goes through GetStringData so that a blank or padded field still
            ' converts with CInt.
            dinfo(i).isDRegister = CInt(GetStringData(resourcedata(7)))
            i += 1
            j += 1
        Loop

        ' The entries are reordered so that equal class names sit together before the class count
        ' is set.
        sortDRegisterMapInfo(dinfo)
        SetDregiClassCount(dinfo)

        Return dinfo
    End Function

    ''' <summary>
    ''' 分類名(3階層)が同じグループの位置
    ''' </summary>
    ''' <returns>グループの位置。なければ-1</returns>
    Private Function existGroup(ByVal className1 As String, ByVal className2 As String, ByVal className3 As String, ByVal dinfo() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo) As Integer
        ' Returns the index of the entry with the same three class names, or -1 when there is none
        ' or dinfo is Nothing.
        If IsNothing(dinfo) Then
            Return -1
        End If
        For i As Integer = 0 To dinfo.Length - 1
            ' An entry without a full three-name array is skipped instead of being indexed.
            If IsNothing(dinfo(i).ClassName) OrElse dinfo(i).ClassName.Length < 3 Then Continue For
            ' String.Equals is used so that the unset names of the preallocated entry never match.
            If String.Equals(dinfo(i).ClassName(0), className1) AndAlso _
               String.Equals(dinfo(i).ClassName(1), className2) AndAlso _
               String.Equals(dinfo(i).ClassName(2), className3) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' リソース項目の文字列から値の部分を取り出す
    ''' </summary>
    ''' <param name="data">項目の文字列</param>
    ''' <returns>前後の空白・改行・NULを除いた文字列。空なら"0"</returns>
    Private Function GetStringData(ByVal data As String) As String
        ' Nothing, or text that is empty after trimming, becomes "0" so the caller's CInt gets a
        ' number. Example: " 1\r\n" becomes "1".
        If IsNothing(data) Then
            Return "0"
        End If
        ' Trimming removes spaces, tabs, CR, LF and NUL from both ends only. Inner characters
        ' stay.
        Dim result As String = data.Trim(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf, ControlChars.NullChar})
        If String.IsNullOrEmpty(result) Then
            Return "0"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Dレジスタマップ情報を分類名の順に並べる
    ''' </summary>
    ''' <param name="dinfo">マップ情報</param>
    ''' <remarks>
    ''' 同じ分類名の項目が隣り合うように、第1・第2階層の分類名が最初に現れた順で並べる
    ''' (同じ分類の中ではリソースの順のまま)。ツリーは分類名が変わったところで節を作るため。
    ''' </remarks>
    Private Sub sortDRegisterMapInfo(ByRef dinfo() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DRegisterMapInfo)
        ' Nothing to do for zero or one entry.
        If IsNothing(dinfo) OrElse dinfo.Length <= 1 Then
            Exit Sub
        End If

        ' Each first-level name, and each first|second pair, is ranked by where it first appears.
        ' A missing ClassName counts as the empty name.
        Dim order1 As New List(Of String)
        Dim order2 As New List(Of String)
        For i As Integer = 0 To dinfo.Length - 1
            Dim name1 As String = String.Empty
            Dim name2 As String = String.Empty
            If Not IsNothing(dinfo(i).ClassName) Then
                name1 = dinfo(i).ClassName(0) & ""
                name2 = name1 & "|" & dinfo(i).ClassName(1)
            End If
            If Not order1.Contains(name1) Then order1.Add(name1)
            If Not order2.Contains(name2) Then order2.Add(name2)
        Next

        ' Each key packs the first-level rank, the second-level rank and the original index in
        ' base n, where n is the entry count. The keys are unique, so original order is kept
        ' within a class. Example with n = 3 and names (A,X), (B,Y), (A,Z): the keys are 0, 13 and
        ' 8, which gives (A,X), (A,Z), (B,Y).
        Dim keys(dinfo.Length - 1) As Long
        For i As Integer = 0 To dinfo.Length - 1
            Dim name1 As String = String.Empty
            Dim name2 As String = String.Empty
            If Not IsNothing(dinfo(i).ClassName) Then
                name1 = dinfo(i).ClassName(0) & ""
                name2 = name1 & "|" & dinfo(i).ClassName(1)
            End If
            ' First-level order, then second-level order, then the original position.
            keys(i) = (CLng(order1.IndexOf(name1)) * dinfo.Length + order2.IndexOf(name2)) * dinfo.Length + i
        Next
        ' Array.Sort reorders dinfo to match the sorted keys.
        Array.Sort(keys, dinfo)
    End Sub
#End Region
End Class
