' Handles the main window's communication, monitor and window-layout menu commands, and answers
' the host interface's queries about parameter DLL versions, parameter tables and register lists.
' Communication commands first pass a save check and then open a communication dialog of the
' chosen type, while monitor commands go straight to MonitorStart. Register data comes from the
' parameter plug-in through GetALLRegister, which reads each resource list once per DLL type and
' version and caches it in AllNeptData. PAR_GetAllDRegisterMapInfo hands out copies of the cached
' map, CreateRegisterNode filters it and numbers its classes, and GetAllRegisterFromResource joins
' the numbered map with the cached resources. GetRegisterInformation runs these steps in that
' order and stores the tree and register list in separate fields for offline editing and online
' monitoring.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region "DLL import"


#End Region

#Region "Constructor"


#End Region 'Constructor

#Region "Variable"
    '   my work data



#End Region

#Region "Note of formating"
    'インデント/正しいインデントの確認する。     タブ/半角スペース
    'プロパティ内では、自身の変数には、"Me"を使う
    '               引数の変数と名称が同じ場合。
    '               その他、必要な場合。
    'MyClassName.関数名() と自身のクラスでも、Me.関数名()と記述する。

#End Region

#Region "ChangeDisplay"
#Region "Communications"
    ''' <summary>
    ''' Each download or upload handler follows the same two steps: if
    ''' CheckSaveDataBeforeCommunication returns False the command ends without opening anything,
    ''' otherwise the communication dialog opens for the matching transfer type.
    ''' </summary>
    Private Sub DownloadLadderProgramToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadLadderProgramToolStripMenuItem.Click

        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
           CommunicationDialog.CommunicationDialogType.Download_Ladder) Then

            Exit Sub
        End If

        ShowCommunicationDialog( _
            CommunicationDialog.CommunicationDialogType.Download_Ladder)
    End Sub

    ''' <summary>
    ''' The save check here uses the Download_Pattern type, the same one the all-patterns download
    ''' uses, while the dialog that opens is the single-pattern one.
    ''' </summary>
    Private Sub Download_Pattern_One_ToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Download_Pattern_One_ToolStripMenuItem.Click

        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
           CommunicationDialog.CommunicationDialogType.Download_Pattern) Then

            Exit Sub
        End If

        ShowCommunicationDialog( _
            CommunicationDialog.CommunicationDialogType.Download_Pattern_One)
    End Sub
    Private Sub Download_Pattern_All_ToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Download_Pattern_All_ToolStripMenuItem.Click

        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
           CommunicationDialog.CommunicationDialogType.Download_Pattern) Then

            Exit Sub
        End If

        ShowCommunicationDialog( _
            CommunicationDialog.CommunicationDialogType.Download_Pattern)
    End Sub

    ''' <summary>
    ''' The save check runs with the parameter compare type before the user picks what to compare,
    ''' so it is the same check whichever comparison is chosen afterwards.
    ''' </summary>
    Private Sub CommunicationCompareToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommunicationCompareToolStripMenuItem.Click

        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
        CommunicationDialog.CommunicationDialogType.Compare_Parameter) Then

            Exit Sub
        End If

        Dim compare As New CompareDialog

        ' Set target system data.
        compare.L5A_DataSystem = _L5AWorkData.SystemData

        ' The compare dialog receives the current system data and this form as its host before it
        ' is shown modally.
        compare.Host = Me
        ' Only an OK result starts a comparison. Each radio button is tested separately and opens
        ' its own dialog: button 1 compares parameters, 2 patterns, 3 the ladder and 4 ladder
        ' constants.
        If compare.ShowDialog = DialogResult.OK Then

            If compare.RadioButton1.Checked Then
                ShowCommunicationDialog( _
                    CommunicationDialog.CommunicationDialogType.Compare_Parameter)
            End If

            If compare.RadioButton2.Checked Then
                ShowCommunicationDialog( _
                    CommunicationDialog.CommunicationDialogType.Compare_Pattern)
            End If

            If compare.RadioButton3.Checked Then
                ShowCommunicationDialog( _
                    CommunicationDialog.CommunicationDialogType.Compare_Ladder)
            End If

            If compare.RadioButton4.Checked Then
                ShowCommunicationDialog( _
                    CommunicationDialog.CommunicationDialogType.Compare_LadderConst)
            End If
        End If
        ' Reached on every path, Cancel included, because ShowDialog does not dispose a modal form
        ' when it closes.
        compare.Dispose()
    End Sub

    ''' <summary>
    ''' The three monitor commands skip the save check and pass their monitor type straight to
    ''' MonitorStart.
    ''' </summary>
    Private Sub TuningToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TuningToolStripMenuItem.Click

        MonitorStart( _
            CommunicationDialog.CommunicationDialogType.Monitor_Tuning)

    End Sub
    Private Sub RegisterMonitorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterMonitorToolStripMenuItem1.Click
        MonitorStart(CommunicationDialog.CommunicationDialogType.Monitor_Register)
    End Sub
    Private Sub LadderProgramMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LadderProgramMonitorToolStripMenuItem.Click
        MonitorStart _
            (CommunicationDialog.CommunicationDialogType.Monitor_Ladder)

    End Sub
    ''' <summary>
    ''' Uploads use the same guard-then-dialog steps as downloads; the single-pattern upload runs
    ''' its save check with its own Upload_Pattern_One type.
    ''' </summary>
    Private Sub Upload_Pattern_All_ToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Upload_Pattern_All_ToolStripMenuItem.Click

        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
           CommunicationDialog.CommunicationDialogType.Upload_Pattern) Then

            Exit Sub
        End If

        ShowCommunicationDialog( _
            CommunicationDialog.CommunicationDialogType.Upload_Pattern)
    End Sub
    Private Sub Upload_Pattern_One_ToolStripMenuItem_Click( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Upload_Pattern_One_ToolStripMenuItem.Click
        ' Check save data before communication
        If Not CheckSaveDataBeforeCommunication( _
        CommunicationDialog.CommunicationDialogType.Upload_Pattern_One) Then

            Exit Sub
        End If

        ShowCommunicationDialog( _
            CommunicationDialog.CommunicationDialogType.Upload_Pattern_One)

    End Sub
#End Region

#Region "Window"
    ''' <summary>
    ''' Recomputed each time the Window menu opens, so the items match the current children. They
    ''' are disabled when there is no MDI child, and also while the system data form exists but the
    ''' status reports no system data.
    ''' </summary>
    Private Sub WindowsMenu_DropDownOpening( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowsMenu.DropDownOpening

        Dim childEnabled As Boolean = Not (MdiChildren.Length <= 0)
        If Not _systemDataForm Is Nothing Then
            If Not _l5aStatus.HasSystemdata Then
                childEnabled = False

            End If
        End If
        WindowMenuItemEnabled(childEnabled)
    End Sub

    ''' <summary>
    ''' After each cascade or tile layout, a running tuning plug-in is asked to resize its register
    ''' tuning view, because LayoutMdi has just moved and resized the children. Arranging icons does
    ''' not make this call.
    ''' </summary>
    Private Sub CascadeToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
        If pluginMNT.IsExecute Then
            pluginMNT.RegisterTuningResize()
        End If
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
        If pluginMNT.IsExecute Then
            pluginMNT.RegisterTuningResize()
        End If
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
        If pluginMNT.IsExecute Then
            pluginMNT.RegisterTuningResize()
        End If
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        IsAllMDIChiledClosed(False)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(System.Windows.Forms.MdiLayout.ArrangeIcons)
    End Sub
#End Region
    ''' <summary>
    ''' There is no Handles clause, so this runs only where it is attached at run time. Each tick
    ''' refreshes the enabled state of the file, edit and print toolbar items.
    ''' </summary>
    Private Sub IdleTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        FileToolItemEnabled()
        EditToolbar_EnabledSetting()
        FilePrintToolbar_EnabledSetting()

    End Sub
#End Region

#Region "ExportDLLFunction"

    ''' <summary>
    ''' These host interface members forward to the parameter plug-in. The existence check and the
    ''' version list are filtered by the EnabledCustomParameter property. The latest-version lookup
    ''' passes True as its second argument, as every latest-version call in this class does.
    ''' </summary>
    Public Function ExistPARA_VER( _
                                     ByVal DLLVersion As String, Optional ByVal dllType As IL5A_Host.DLLType = -1) As Boolean Implements IL5A_Host.ExistPARA_VER

        Return pluginLLP.ExistPARA_VER(DLLVersion, dllType, Me.L5AProperty.EnabledCustomParameter)

    End Function
    Public Function GetLatestPARA_VER( _
                                     Optional ByVal dllType As IL5A_Host.DLLType = -1) As String Implements IL5A_Host.GetLatestPARA_VER

        Return pluginLLP.GetLatestPARA_VER(dllType, True)


    End Function

    Public Function NPTPAR_LIST(Optional ByVal useDLLType As IL5A_Host.DLLType = -1) As String() Implements IL5A_Host.NPTPAR_LIST
        Return pluginLLP.NPTPAR_LIST(useDLLType, Me.L5AProperty.EnabledCustomParameter)
    End Function

    ''' <summary>
    ''' パラメータDLLに言語IDを設定する
    ''' </summary>
    ''' <param name="dllType">DLLタイプ（-1：既定または一時のタイプ）</param>
    ''' <param name="DLLVersion">DLLバージョン（空：最新）</param>
    ''' <returns>設定できた場合True。プラグインがない場合や設定で例外が出た場合はFalse</returns>
    ''' <remarks>言語IDは設定言語(LCID)の下位8ビット。例えば&amp;H0411は&amp;H11。</remarks>
    Public Function SetPARDLL_LangguageID(ByVal dllType As IL5A_Host.DLLType, ByVal DLLVersion As String) As Boolean
        If IsNothing(pluginLLP) Then
            Return False
        End If
        ' Any exception from the plug-in becomes a False result. Set_TS_PARAMETER_TABLEs ignores
        ' that result and continues either way.
        Try
            Dim langID As Integer = Me._l5aProperty.Language And &HFF
            pluginLLP.PAR_SetLanguageID(langID, DLLVersion, dllType)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


#End Region

#Region "Initialization of the system data"
    ''' <summary>
    ''' Builds the three fixed key tables for system data: 24 rows in mscodeSTD, 19 in mscodeDTL and
    ''' 11 in sys_param. Each array is replaced by ReDim and every element is initialized before
    ''' keys are set, so any flag not set below keeps the value Initialize gave it. The slot index,
    ''' not the order of assignment, fixes each row's position. Set_TS_PARAMETER_TABLEs fills in the
    ''' details later.
    ''' </summary>
    Friend Sub SetSystemData_ParaInfo( _
        ByRef mscodeSTD() As IL5A_Host.TS_PARAMETER_TABLE, _
        ByRef mscodeDTL() As IL5A_Host.TS_PARAMETER_TABLE, _
        ByRef sys_param() As IL5A_Host.TS_PARAMETER_TABLE)
        Dim i As Integer
        '-------------------------------------------
        '  mscodeSTD
        '-------------------------------------------
        ReDim mscodeSTD(24 - 1)
        For i = 0 To mscodeSTD.Length() - 1
            mscodeSTD(i).Initialize()
        Next
        ' 付加仕様記号（STD）名称
        mscodeSTD(0).KeyName = "PNO_SYS_MSTYPE"
        ' Row 0 is still filled in later, but it stays hidden.
        mscodeSTD(0).Visible = False
        ' モデル名称
        mscodeSTD(1).KeyName = "PNO_SYS_MODEL"
        ' その他の名称
        mscodeSTD(2).KeyName = "PNO_SYS_TYPE1"
        mscodeSTD(3).KeyName = "PNO_SYS_TYPE2"
        mscodeSTD(4).KeyName = "PNO_SYS_TYPE3"
        ' ガイド印字
        mscodeSTD(5).KeyName = "PNO_SYS_GUIDE"
        ' 固定付加仕様
        mscodeSTD(6).KeyName = "PNO_SYS_FIXED"
        ' Slots 6 to 8 share one key, so the same parameter appears three times, and only the copy
        ' in slot 6 stays enabled.
        mscodeSTD(7).KeyName = "PNO_SYS_FIXED"
        mscodeSTD(7).Enabled = False
        mscodeSTD(8).KeyName = "PNO_SYS_FIXED"
        mscodeSTD(8).Enabled = False
        ' 電流信号用配線部材
        mscodeSTD(9).KeyName = "PNO_SYS_RSPDI"
        ' 絶縁阻止計測ロー断スケール
        mscodeSTD(10).KeyName = "PNO_SYS_LPS"
        ' 遠隔信号
        mscodeSTD(13).KeyName = "PNO_SYS_PWR"
        ' 塗料
        mscodeSTD(14).KeyName = "PNO_SYS_TREAT"
        ' ヘビーデューティ端子カバー
        mscodeSTD(15).KeyName = "PNO_SYS_HBA"
        ' 特殊プログラム
        mscodeSTD(17).KeyName = "PNO_SYS_PROG"
        ' 特殊仕様
        mscodeSTD(20).KeyName = "PNO_SYS_TOKU"
        ' シール
        mscodeSTD(16).KeyName = "PNO_SYS_CP"
        ' プロセス入力
        mscodeSTD(12).KeyName = "DUMMY_UT35J"
        ' This key is not looked up in the DLL. Set_TS_PARAMETER_TABLEs recognises it and gives
        ' the row one fixed choice, and the row is disabled here.
        mscodeSTD(12).Enabled = False
        ' リトランスミッタ
        mscodeSTD(21).KeyName = "PNO_SYS_RET"
        ' リモートAI
        mscodeSTD(11).KeyName = "PNO_SYS_REMOTE_AI"
        '' 制御演算アルゴリズム数
        mscodeSTD(22).KeyName = "PNO_SYS_AL"
        '' 制御演算機能数
        mscodeSTD(23).KeyName = "PNO_SYS_PT"
        ' 予約部
        mscodeSTD(18).KeyName = "PNO_SYS_MDL"
        mscodeSTD(19).KeyName = "PNO_SYS_RSP"
        '-------------------------------------------
        '  mscodeDTL
        '-------------------------------------------
        ReDim mscodeDTL(19 - 1)
        For i = 0 To mscodeDTL.Length() - 1
            mscodeDTL(i).Initialize()
        Next


        ' 付加仕様記号（STD）名称
        mscodeDTL(0).KeyName = "PNO_SYS_MSTYPE"
        mscodeDTL(0).Visible = False
        ' モデル名称
        mscodeDTL(1).KeyName = "PNO_SYS_MODEL"
        ' その他の名称
        mscodeDTL(2).KeyName = "PNO_SYS_TYPE1"
        ' In this table the three type-name rows are disabled, whereas in mscodeSTD they stay
        ' enabled.
        mscodeDTL(2).Enabled = False
        mscodeDTL(3).KeyName = "PNO_SYS_TYPE2"
        mscodeDTL(3).Enabled = False
        mscodeDTL(4).KeyName = "PNO_SYS_TYPE3"
        mscodeDTL(4).Enabled = False
        ' ガイド印字
        mscodeDTL(5).KeyName = "PNO_SYS_GUIDE"
        ' 固定付加仕様
        mscodeDTL(6).KeyName = "PNO_SYS_FIXED"
        ' 出力信号
        mscodeDTL(7).KeyName = "PNO_SYS_OUTPUT1"
        mscodeDTL(8).KeyName = "PNO_SYS_OUTPUT2"
        ' 遠隔信号 
        mscodeDTL(9).KeyName = "PNO_SYS_PWR"
        ' 塗料
        mscodeDTL(10).KeyName = "PNO_SYS_TREAT"
        ' ヘビーデューティ端子カバー
        mscodeDTL(11).KeyName = "PNO_SYS_HBA"
        ' リトランスミッタ
        mscodeDTL(12).KeyName = "PNO_SYS_RET"
        ' エラー
        mscodeDTL(14).KeyName = "PNO_SYS_E1"
        mscodeDTL(15).KeyName = "PNO_SYS_E2"
        mscodeDTL(16).KeyName = "PNO_SYS_E3"
        mscodeDTL(17).KeyName = "PNO_SYS_E4"

        ' 特殊プログラム
        mscodeDTL(13).KeyName = "PNO_SYS_PROG"
        ' 特殊仕様
        mscodeDTL(18).KeyName = "PNO_SYS_TOKU"
        '-------------------------------------------
        '  sys_param
        '-------------------------------------------
        ReDim sys_param(11 - 1)
        For i = 0 To sys_param.Length() - 1
            sys_param(i).Initialize()
        Next
        ' All 11 slots get a key and keep the Visible and Enabled values set by Initialize.
        sys_param(0).KeyName = "PNO_MCU_VER"
        sys_param(1).KeyName = "PNO_DCU_VER"
        sys_param(2).KeyName = "PNO_ECU_VER_E1"
        sys_param(3).KeyName = "PNO_ECU_VER_E2"
        sys_param(4).KeyName = "PNO_ECU_VER_E3"
        sys_param(5).KeyName = "PNO_ECU_VER_E4"
        sys_param(6).KeyName = "PNO_PARA_VER"
        sys_param(7).KeyName = "PNO_CTLMD"
        sys_param(8).KeyName = "PNO_SMP"
        sys_param(9).KeyName = "PNO_LADDER_SELECT"
        sys_param(10).KeyName = "PNO_SYS_HVER"
    End Sub
#End Region

#Region "Function for Register"

#Region "Set the detailed information concerning the parameter"
    ''' <summary>
    ''' Fills each table row in place from the parameter DLL of the given version: name, mark, unit,
    ''' limits, type, selection items, data text, decimal point type and size. A row whose key has
    ''' no parameter number is skipped and keeps only what its caller set. IsNoLimit is passed only
    ''' to the selection lookup.
    ''' </summary>
    Private Sub Set_TS_PARAMETER_TABLEs( _
        ByRef _Parameter() As IL5A_Host.TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean) _
        Implements IL5A_Host.Set_TS_PARAMETER_TABLEs

        Dim i As Integer

        ' パラメータ情報取得用変数
        Dim _Param_No As String = ""
        Dim _Param_Key As String = ""
        Dim _Param_Name As String = ""
        Dim _Param_Sname As String = ""
        Dim _Param_SNo As String = ""
        Dim _Param_Dim As String = ""
        Dim _Param_Upper As Double = 0.0
        Dim _Param_Lower As Double = 0.0
        Dim _Param_Type As Integer = 0
        Dim _Param_Option1 As Integer = 0
        Dim _Param_Option2 As Integer = 0
        Dim _Param_Option3 As Integer = 0
        Dim _Param_Option4 As Integer = 0
        Dim _Param_Option5 As Integer = 0
        Dim _Param_Option6 As Integer = 0
        Dim _Param_Option7 As Integer = 0
        Dim _Param_Option8 As Integer = 0
        Dim _Param_Size As Integer = 0
        Dim _Parameter_dp As IL5A_Host.TE_PARA_DP = 0

        Dim result As Boolean

        '---------------------------------------------------------
        '  Set language to PAR.DLL
        '---------------------------------------------------------
        SetPARDLL_LangguageID(-1, DLLVersion)

        For i = 0 To _Parameter.Length() - 1

            ' These outputs are reset for each row, so values from the previous row cannot carry
            ' into this one when a lookup leaves an output untouched.
            _Param_Key = String.Empty
            _Param_No = String.Empty
            _Param_Name = String.Empty
            _Param_SNo = String.Empty
            _Param_Dim = String.Empty

            _Param_Upper = 0.0
            _Param_Lower = 0.0
            _Param_Type = 0
            _Parameter_dp = 0

            '---------------------------------------------------------
            '  If keyName is "DUMMY_UT35J", there aren't detail information.
            '---------------------------------------------------------
            If (_Parameter(i).KeyName = "DUMMY_UT35J") Then

                ' The dummy key gets fixed content with no DLL call: data "-1", type 0, and a
                ' single selection shown as N with value -1.
                _Parameter(i).Data = "-1"
                _Parameter(i).ParaType = 0
                _Parameter(i).SelectionItemCount = 1
                Dim SelectionItems(0) As IL5A_Host.SelectionItem
                SelectionItems(0).DispItem = "N"
                SelectionItems(0).Value = -1
                SelectionItems(0).Item = "N"
                _Parameter(i).SelectionItems = SelectionItems
            Else

                '---------------------------------------------------------
                '  Get No by KeyName
                '---------------------------------------------------------
                result = PAR_GetParameterNoByName( _
                            _Parameter(i).KeyName, _
                            _Parameter(i).No, _
                            DLLVersion, _
                            -1)
                ' Every later lookup needs the number, so a failed name lookup leaves the row as
                ' it was.
                If Not result Then
                    Continue For
                End If

                ' Fills the local outputs from the number just found. Only the name, mark, unit,
                ' short number and limits are copied to the row; the short number goes into
                ' DCUName.
                result = PAR_GetParameterDetails( _
                            _Parameter(i).No, _
                            _Param_No, _
                            _Param_Name, _
                            _Param_Key, _
                            _Param_Dim, _
                            _Param_Sname, _
                            _Param_SNo, _
                            _Param_Upper, _
                            _Param_Lower, _
                            _Param_Option1, _
                            _Param_Option2, _
                            _Param_Option3, _
                            _Param_Option4, _
                            _Param_Option5, _
                            _Param_Option6, _
                            _Param_Option7, _
                            _Param_Option8, _
                            _Param_Size, _
                            DLLVersion, _
                            -1)

                ' パラメータ表の対応パラメータ番号を設定
                _Parameter(i).Name = _Param_Name
                _Parameter(i).Mark = _Param_No
                _Parameter(i).Unit = _Param_Dim
                _Parameter(i).DCUName = _Param_SNo
                _Parameter(i).upper = _Param_Upper
                _Parameter(i).lower = _Param_Lower

                ' get parameter type
                result = PAR_GetType( _
                                _Parameter(i).No, _
                                _Param_Type, _
                                DLLVersion, _
                                -1)
                _Parameter(i).ParaType = _Param_Type

                _Parameter(i).SelectionItemCount = 0
                ' Only types 0 and 9 get selection lists. The count is the length of the returned
                ' array, or 0 if the lookup left SelectionItems as Nothing; all other types keep a
                ' count of 0.
                If (_Param_Type = 0 Or _Param_Type = 9) Then
                    'get selection items
                    PAR_GetALLSelectionNamesByName( _
                        _Parameter(i).KeyName, _
                        _Parameter(i).SelectionItems, _
                        DLLVersion, _
                        IsNoLimit, _
                        -1)
                    If Not IsNothing(_Parameter(i).SelectionItems) Then
                        _Parameter(i).SelectionItemCount = _
                            _Parameter(i).SelectionItems.Length

                    Else
                        _Parameter(i).SelectionItemCount = 0
                    End If
                End If

                ' Type 8 keeps its text exactly as returned, spaces included. Every other type is
                ' trimmed, so " 12 " is stored as "12".
                _Parameter(i).Data = _Param_Key
                If (_Param_Type <> 8) Then
                    _Parameter(i).Data = _Param_Key.Trim
                End If
                'get parameter dp
                If (PAR_GetDp(_Parameter(i).No, _Parameter_dp, DLLVersion, -1)) Then

                    _Parameter(i).dpType = _Parameter_dp
                End If

                Dim _Size As Integer = 0
                'get size
                If (PAR_GetSize(_Parameter(i).No, _Size, DLLVersion)) Then
                    _Parameter(i).DataSize = _Size
                End If
            End If ' End If (_Parameter(i).KeyName = "DUMMY_UT35J") Then

        Next

    End Sub
#End Region

#Region "Register list and monitor list"
    ''' <summary>
    ''' Builds the register tree and the flat register list for one DLL type and version. The map
    ''' arrives as a copy, and CreateRegisterNode trims it to visible entries and writes group
    ''' numbers into it through ByRef. GetAllRegisterFromResource then reads those numbers, so the
    ''' two calls must stay in this order. IsMonitor chooses whether the online fields or the
    ''' offline fields receive the results.
    ''' </summary>
    Private Sub GetRegisterInformation( _
                                        ByVal DLLType As IL5A_Host.DLLType, _
                                        Optional ByVal DLLVersion As String = "", _
                                        Optional ByVal IsMonitor As Boolean = False)


        Dim _dRegiMapInfo() As IL5A_Host.DRegisterMapInfo


        _dRegiMapInfo = PAR_GetAllDRegisterMapInfo(DLLType, DLLVersion)


        If IsMonitor Then
            _DRegiTreeNodeOnline = CreateRegisterNode(_dRegiMapInfo)
            _dRegiInfoOnline = GetAllRegisterFromResource(_dRegiMapInfo, DLLVersion)
        Else
            _DRegiTreeNode = CreateRegisterNode(_dRegiMapInfo)
            _dRegiInfo = GetAllRegisterFromResource(_dRegiMapInfo, DLLVersion)
        End If

    End Sub

    ''Create the node of the register and monitor screen
    Private Function CreateRegisterNode( _
                ByRef _dRegiMapInfo() As IL5A_Host.DRegisterMapInfo) _
                As TreeNode
        ' Builds a three-level tree under a root whose title comes from resources. It also
        ' replaces the caller's array with only its visible entries, numbered by
        ' SetDregiClassCount. Entries must arrive grouped by class name, because a new node is
        ' created whenever a name differs from the one on the previous entry.
        Dim nsize As Integer
        Dim index As Integer
        Dim _visibleDRegMap() As IL5A_Host.DRegisterMapInfo
        Dim regiMainNode As TreeNode

        regiMainNode = New TreeNode(My.Resources.NODE_REGISTER)

        nsize = 0
        _visibleDRegMap = Nothing

        '------------------------------------------------------
        '  Remove the invisible node
        '------------------------------------------------------
        For index = 0 To _dRegiMapInfo.Length() - 1

            ' Only IsVisible = 1 counts as visible. Each kept entry is copied field by field into
            ' a growing array and gets its own three-element ClassName array.
            If Not _dRegiMapInfo(index).IsVisible = 1 Then
                Continue For
            End If

            ReDim Preserve _visibleDRegMap(nsize)
            ReDim _visibleDRegMap(nsize).ClassName(2)
            _visibleDRegMap(nsize).DRegStart = _dRegiMapInfo(index).DRegStart
            _visibleDRegMap(nsize).DRegEnd = _dRegiMapInfo(index).DRegEnd
            _visibleDRegMap(nsize).ClassName(0) = _dRegiMapInfo(index).ClassName(0)
            _visibleDRegMap(nsize).ClassName(1) = _dRegiMapInfo(index).ClassName(1)
            _visibleDRegMap(nsize).ClassName(2) = _dRegiMapInfo(index).ClassName(2)
            _visibleDRegMap(nsize).IsVisible = _dRegiMapInfo(index).IsVisible
            _visibleDRegMap(nsize).DataType = _dRegiMapInfo(index).DataType
            _visibleDRegMap(nsize).isDRegister = _dRegiMapInfo(index).isDRegister
            nsize = nsize + 1
        Next
        '------------------------------------------------------
        ' If there exists node
        '------------------------------------------------------
        If Not IsNothing(_visibleDRegMap) Then

            '------------------------------------------------------
            ' Set number for each class
            '------------------------------------------------------
            SetDregiClassCount(_visibleDRegMap)

            '------------------------------------------------------
            '  Create detail tree node
            '------------------------------------------------------
            Dim classArray() As String = New String() {"", "", ""}
            ' node_key rises for every node at any level, so each node gets a unique string key.
            ' For entries (A,X,P), (A,X,Q), (A,Y,P) the keys are A=0, X=1, P=2, Q=3, Y=4, P=5.
            ' indexes holds the position of the current node at each level.
            Dim node_key As Integer = 0
            Dim indexes() = New Integer() {0, 0, 0}
            For index = 0 To _visibleDRegMap.Length() - 1
                ' A change in the first-level name starts a new branch and clears the lower names,
                ' so a second-level name repeated under a new first level still gets its own node.
                If Not classArray(0).Equals(_visibleDRegMap(index).ClassName(0)) Then
                    regiMainNode.Nodes.Add(node_key.ToString, _visibleDRegMap(index).ClassName(0))
                    indexes(0) = regiMainNode.Nodes.Count() - 1
                    node_key = node_key + 1
                    classArray(0) = _visibleDRegMap(index).ClassName(0)
                    classArray(1) = ""
                    classArray(2) = ""
                End If

                If Not classArray(1).Equals(_visibleDRegMap(index).ClassName(1)) Then
                    regiMainNode.Nodes(indexes(0)).Nodes.Add(node_key.ToString, _visibleDRegMap(index).ClassName(1))
                    indexes(1) = regiMainNode.Nodes(indexes(0)).Nodes.Count() - 1
                    node_key = node_key + 1
                    classArray(1) = _visibleDRegMap(index).ClassName(1)
                    classArray(2) = ""
                End If

                If Not classArray(2).Equals(_visibleDRegMap(index).ClassName(2)) Then

                    ' Third-level nodes are leaves. Their Tag stores isDRegister, set through
                    ' LastNode, which is the node just added.
                    regiMainNode.Nodes(indexes(0)).Nodes(indexes(1)) _
                    .Nodes.Add(node_key.ToString, _visibleDRegMap(index).ClassName(2))
                    indexes(2) = regiMainNode.Nodes(indexes(0)).Nodes(indexes(1)).Nodes.Count() - 1
                    node_key = node_key + 1
                    classArray(2) = _visibleDRegMap(index).ClassName(2)

                    'get the last node
                    regiMainNode.Nodes(indexes(0)).Nodes(indexes(1)).LastNode.Tag = _visibleDRegMap(index).isDRegister
                End If

            Next

        End If

        ' The caller always gets an array back, empty when no entry was visible, so later Length
        ' reads never meet Nothing.
        If IsNothing(_visibleDRegMap) Then
            _visibleDRegMap = New IL5A_Host.DRegisterMapInfo() {}
        End If
        _dRegiMapInfo = _visibleDRegMap.Clone()
        '------------------------------------------------------
        '  Return
        '------------------------------------------------------
        Return regiMainNode
    End Function

    ''Set number for each class
    Private Sub SetDregiClassCount(ByRef DMapInfo() As IL5A_Host.DRegisterMapInfo)
        ' Numbers each visible entry by its position in the tree CreateRegisterNode builds.
        ' nGroup1 is the first-level index, nGroup2 the index under that first level, and nGroup3
        ' the index under the second level. Each counter starts at -1 and rises when its name
        ' changes, and a change at a higher level resets the lower counters. For (A,X,P), (A,X,Q),
        ' (A,Y,P) the groups come out as 0,0,0 then 0,0,1 then 0,1,0.
        Dim _currClass() As String
        Dim _currClassCount() As Integer
        Dim index As Integer
        Dim index2 As Integer


        ReDim _currClass(2)
        _currClass(0) = ""
        _currClass(1) = ""
        _currClass(2) = ""
        ReDim _currClassCount(2)
        _currClassCount(0) = -1
        _currClassCount(1) = -1
        _currClassCount(2) = -1

        index2 = 0
        For index = 0 To DMapInfo.Length() - 1

            '------------------------------------------------------
            If DMapInfo(index).IsVisible = 1 Then

                If Not DMapInfo(index).ClassName(0).Equals(_currClass(0)) Then
                    _currClass(0) = DMapInfo(index).ClassName(0)
                    _currClass(1) = String.Empty
                    _currClass(2) = String.Empty
                    _currClassCount(0) += 1
                    _currClassCount(1) = -1
                    _currClassCount(2) = -1
                End If

                If Not DMapInfo(index).ClassName(1).Equals(_currClass(1)) Then
                    _currClass(1) = DMapInfo(index).ClassName(1)
                    _currClass(2) = String.Empty
                    _currClassCount(1) += 1
                    _currClassCount(2) = -1
                End If

                If Not DMapInfo(index).ClassName(2).Equals(_currClass(2)) Then
                    _currClass(2) = DMapInfo(index).ClassName(2)
                    _currClassCount(2) += 1
                End If

                DMapInfo(index).nGroup1 = _currClassCount(0)
                DMapInfo(index).nGroup2 = _currClassCount(1)
                DMapInfo(index).nGroup3 = _currClassCount(2)
            End If

            '------------------------------------------------------
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Returns the resource list for a DLL type and version. The list is read from the plug-in only
    ''' on the first request and served from AllNeptData afterwards. A version the plug-in does not
    ''' list is first replaced by the latest one.
    ''' </summary>
    Public Function GetALLRegister(Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = -1) As IL5A_Host.NeptuneResource Implements IL5A_Host.GetALLRegister

        Dim existIndex As Integer
        Dim AllNeptuneRes As New IL5A_Host.NeptuneResource
        Dim dllTypeLocal As IL5A_Host.DLLType = dllType
        Dim VerLocal As String = DLLVersion

        '存在しないバージョンの場合は、最新バージョンに置き換える
        If pluginLLP.NPTPAR_LIST(dllTypeLocal, Me.L5AProperty.EnabledCustomParameter).Contains(VerLocal) = False Then
            VerLocal = pluginLLP.GetLatestPARA_VER(dllTypeLocal, True)
        End If


        ' indexOfNeptData takes both arguments ByRef and turns -1 and a null or empty version into
        ' concrete values. The entry stored below is therefore keyed by the resolved type and
        ' version, and later lookups that pass -1 still find it.
        existIndex = Me.indexOfNeptData(dllTypeLocal, VerLocal)

        If existIndex = -1 Then
            '指定されたdllTypeLocalとdLLVersionのレジスタ情報がAllNeptDataに存在しない場合
            '情報を取得してAllNeptDataに格納し、値を返す
            Dim localLangID As Integer
            Dim nIndex As Integer
            Dim sStr As String = String.Empty

            ' The language is set before reading, using the low byte of the language setting in
            ' the same way as SetPARDLL_LangguageID.
            localLangID = _l5aProperty.Language And &HFF
            Call pluginLLP.PAR_SetLanguageID(localLangID, VerLocal, dllTypeLocal)
            nIndex = 0

            ' Reads entries at index 0, 1, 2 and onward until the plug-in reports no more. Each
            ' string is passed to Add together with "|" and the DLL type.
            While (PAR_GetResorceInfo(0, nIndex, sStr, VerLocal, dllTypeLocal))
                AllNeptuneRes.Add(sStr, "|", dllTypeLocal)
                nIndex = nIndex + 1
            End While

            Dim addItem As ManageNeptune
            addItem = New ManageNeptune
            addItem.dllType = dllTypeLocal
            addItem.paraVer = VerLocal
            addItem.neptData = AllNeptuneRes
            addItem.DRegiMapInfo = GetDMapInfo(dllTypeLocal, VerLocal)

            AllNeptData.Add(addItem)

            '保存終了後に指定バージョンをセット
            Call PAR_SetInitializeDLL(VerLocal, dllTypeLocal)
        Else
            '既に保持している情報を返す
            AllNeptuneRes = AllNeptData.Item(existIndex).neptData
        End If

        Return AllNeptuneRes
    End Function

    ''' <summary>
    ''' Dレジスタマップ情報の取得
    ''' </summary>
    ''' <param name="dllType">DLLタイプ（-1：既定または一時のタイプ）</param>
    ''' <param name="DLLVersion">DLLバージョン（存在しない場合は最新）</param>
    ''' <returns>GetALLRegisterで保持したマップ情報の複製。取得できなければNothing</returns>
    Private Function PAR_GetAllDRegisterMapInfo(ByVal dllType As IL5A_Host.DLLType, Optional ByVal DLLVersion As String = "") As IL5A_Host.DRegisterMapInfo()
        Dim dllTypeLocal As IL5A_Host.DLLType = dllType
        Dim VerLocal As String = DLLVersion

        ' Same version replacement as GetALLRegister, so the entry it stores is the one found here.
        If pluginLLP.NPTPAR_LIST(dllTypeLocal, Me.L5AProperty.EnabledCustomParameter).Contains(VerLocal) = False Then
            VerLocal = pluginLLP.GetLatestPARA_VER(dllTypeLocal, True)
        End If
        ' This call only makes sure the cache entry exists; the map stored with that entry is what
        ' gets returned.
        GetALLRegister(VerLocal, dllTypeLocal)

        Dim existIndex As Integer = Me.indexOfNeptData(dllTypeLocal, VerLocal)
        If existIndex = -1 OrElse IsNothing(AllNeptData.Item(existIndex).DRegiMapInfo) Then
            Return Nothing
        End If
        ' A new array is returned, so a caller that filters or renumbers it through ByRef does not
        ' replace the cached array.
        Return CType(AllNeptData.Item(existIndex).DRegiMapInfo.Clone(), IL5A_Host.DRegisterMapInfo())
    End Function

    ''' <summary>
    ''' Finds the cache entry for a type and version, or returns -1 when there is none or the
    ''' plug-in is missing. Because both parameters are ByRef, a type of -1 and a null or empty
    ''' version are written back to the caller as the resolved type and the latest version.
    ''' </summary>
    Private Function indexOfNeptData(ByRef dllType As IL5A_Host.DLLType, ByRef paraVer As String) As Integer

        If IsNothing(pluginLLP) Then
            Return -1
        End If

        If dllType = -1 Then
            dllType = pluginLLP.GetDLLType(-1)
        End If

        If String.IsNullOrEmpty(paraVer) Then
            paraVer = pluginLLP.GetLatestPARA_VER(dllType, True)
        End If

        For i = 0 To AllNeptData.Count - 1
            With AllNeptData.Item(i)

                ' And does not short-circuit, so both conditions are evaluated. Versions are
                ' compared with String.Equals, which is ordinal and case-sensitive.
                If .dllType = dllType And AllNeptData.Item(i).paraVer.Equals(paraVer) Then
                    Return i
                End If
            End With
        Next

        Return -1
    End Function


    ''' <summary>
    ''' Expands each visible map entry into one DRegisterInfo per resource item found in its address
    ''' ranges, and tags each with the entry's group numbers. Resources come from GetALLRegister
    ''' with the default DLL type. Returns Nothing if no address matched any item.
    ''' </summary>
    Public Function GetAllRegisterFromResource(ByVal DRegMapInfo() As IL5A_Host.DRegisterMapInfo, _
                                               Optional ByVal DLLVersion As String = "") As IL5A_Host.DRegisterInfo()
        Dim RegArray() As IL5A_Host.DRegisterInfo = Nothing
        Dim i As Integer
        Dim nIndex As Integer = 0
        Dim index As Integer = 0

        Dim AllNeptune As New IL5A_Host.NeptuneResource

        Dim data As String = String.Empty
        Dim regFirst, regLast As Integer

        Dim row As Integer = 0

        AllNeptune = GetALLRegister(DLLVersion)

        For i = 0 To DRegMapInfo.Length() - 1

            If DRegMapInfo(i).IsVisible <> 1 Then
                Continue For
            End If

            ' DRegStart and DRegEnd are parallel lists: row k is the inclusive range from
            ' DRegStart(k) to DRegEnd(k).
            For row = 0 To DRegMapInfo(i).DRegStart.Count - 1
                regFirst = DRegMapInfo(i).DRegStart.Item(row)
                regLast = DRegMapInfo(i).DRegEnd.Item(row)

                ' Map addresses are looked up one lower, so map address 1 asks for resource
                ' address 0. isDRegister = 0 selects D-register addresses, and any other value
                ' selects I-relay addresses.
                For j As Integer = regFirst To regLast
                    If DRegMapInfo(i).isDRegister = 0 Then
                        nIndex = AllNeptune.GetIndexByDRegisterAddress(j - 1)
                    Else
                        nIndex = AllNeptune.GetIndexByIRelayAddress(j - 1)
                    End If

                    ' A negative index means no item sits at that address, and the address is
                    ' skipped. Each match grows the array by one.
                    If nIndex >= 0 Then
                        ReDim Preserve RegArray(index)


                        Dim strtPoint As Integer
                        Dim countLabel As Integer

                        ' The label range covers the item's registers: an item at D-register
                        ' address 100 with RegisterCount 2 gives 100 to 101. An item whose I-relay
                        ' address is 0 or more uses that one address as both start and end, and is
                        ' marked as an I-relay.
                        strtPoint = AllNeptune.Items(nIndex).DRegisterAddress
                        countLabel = strtPoint + (AllNeptune.Items(nIndex).RegisterCount) - 1

                        Dim isiRelay As Boolean = False

                        If AllNeptune.Items(nIndex).IRelayAddress >= 0 Then
                            strtPoint = AllNeptune.Items(nIndex).IRelayAddress
                            countLabel = AllNeptune.Items(nIndex).IRelayAddress
                            isiRelay = True
                        End If

                        ' CanRead and CanWrite are passed as comparisons with 0, so a stored 0
                        ' becomes True. The D-register address is passed again at the end, even
                        ' when the range shows the I-relay address.
                        RegArray(index).setDRegInfo(DRegMapInfo(i).nGroup1, _
                                                             DRegMapInfo(i).nGroup2, _
                                                             DRegMapInfo(i).nGroup3, _
                                                             AllNeptune.Items(nIndex).Index, _
                                                             AllNeptune.Items(nIndex).Name, _
                                                             AllNeptune.Items(nIndex).Mark, _
                                                             strtPoint, _
                                                             countLabel, _
                                                             AllNeptune.Items(nIndex).KeyName, _
                                                             AllNeptune.Items(nIndex).CanRead = 0, _
                                                             AllNeptune.Items(nIndex).CanWrite = 0, _
                                                             AllNeptune.Items(nIndex).IsVisibleTree_Parameter,
                                                             AllNeptune.Items(nIndex).IsVisibleTree_LadderLD, AllNeptune.Items(nIndex).IsVisibleTree_LadderST, AllNeptune.Items(nIndex).IsVisibleTree_Debug, AllNeptune.Items(nIndex).IsVisibleTree_Monitor, AllNeptune.Items(nIndex).IsVisibleTree_Profile,
                                                            isiRelay,
                                                            AllNeptune.Items(nIndex).Attr,
                                                            AllNeptune.Items(nIndex).DRegisterAddress)


                        index += 1
                    End If
                Next
            Next
        Next


        Return RegArray

    End Function

#End Region

End Class
