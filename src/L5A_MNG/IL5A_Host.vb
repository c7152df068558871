Namespace L5A_MNG

    ''' <summary>
    ''' Host contract. MDIParent implements it; the plug-ins, the dialogs and the forms reach the
    ''' host through it. The enums, structures and small classes nested here are shared by the
    ''' host and the plug-ins. (L5A_DataSystem is one of them.)
    ''' </summary>
    Public Interface IL5A_Host

#Region "Enum"
        ''' <summary>
        ''' DLLの種類（シリーズ）. -1 (None) means "no type / the current type". Values 0 to 9 are
        ''' the series of the system data series list, in its order; L5AProperty.SelectedDLLSeries
        ''' holds such a value as an Integer. Several names denote the same series (e.g. UP, UPA
        ''' and UT3x0 are the UP50A series: pattern files PTN5, patterns up to 99).
        ''' </summary>
        Enum DLLType
            'なし（現在のDLL）
            None = -1
            ''' <summary>
            ''' These four names share -1 with None, so a test against any of them is the same test;
            ''' when several members share a value, Enum.ToString and Enum.GetName do not guarantee
            ''' which of the names comes back, so compare values rather than names.
            ''' </summary>
            L5A_TYPE_UNKNOWN = -1
            UNKNOWN = -1
            Null = -1
            NOTEXISTS = -1

            'シリーズ一覧の順
            UT50A = 0
            ''' <summary>
            ''' Each value from 0 to 9 also keys a row of ModelDLLReference.SeriesTable.
            ''' IndexOfSeries finds rows by value, not by position, so these values must stay unique
            ''' among the ten series.
            ''' </summary>
            UT30A = 1
            UM30A = 2
            UP50A = 3
            UP35A = 4
            UT30L = 5
            UT70A = 6
            UT30J = 7
            UT30DDISCRETE = 8
            UT30DACQU = 9

            '同じシリーズの別名
            UT5x0 = UT50A
            ''' <summary>
            ''' Aliases are the same number as their series, not separate members. For example,
            ''' DLLType.UT35L = DLLType.UT30L is True, because both are 5. This is why IsUT35L can
            ''' compare GetSeriesByModel's result with the alias.
            ''' </summary>
            UT35A = UT30A
            UT3xA = UT30A
            UP = UP50A
            UPA = UP50A
            UT3x0 = UP50A
            UFP = UP35A
            UT35L = UT30L
            UT35J = UT30J
            UT75A = UT70A

            'コンフィグレーション
            CFG = 10
            ''' <summary>
            ''' From 10 up, these values are not in SeriesTable. A series such as UT32E (12), which
            ''' GetSeriesByModel returns for some model codes, therefore has no file extension or
            ''' filter.
            ''' </summary>
            UT55A = 11
            UT32E = 12
            UTAdjust = 13
            UT35 = 14
            UT3A = 15
            UM33 = 16
            UM32 = 17
            BC10 = 18
            GM10 = 19
            GF20 = 20
            LL30A = 21
            LL50A = 22
            LL151 = 23
            LL151M = 24
            F3LR31 = 25
            FX3U = 26
            FX5U = 27
            F3UP11_N = 28
            F3FU40_N = 29
            ' The program (pattern) series: PrintSelectionDialog offers their patterns.
            L5A_D3_SERIES = UP50A
            L5A_F3_SERIES = UP35A
            ' The series whose files hold patterns (SubformFile's Step node) and custom displays.
            L5A_11_dll = UP50A
            L5A_60_dll = UP35A
            L5A_61_dll = UT70A
            ''' <summary>
            ''' The numbering skips 30 to 34. A CType of one of those numbers to DLLType gives a
            ''' value with no name, and its ToString is just the digits.
            ''' </summary>
            NEPTUNEDLL_STD = 35
            NEPTUNEDLL_RPT = 36
            NEPTUNEDLL_P2RI = 37
            R1 = 38
            R2 = 39
            R3 = 40
            R4 = 41
            R5 = 42
            R6 = 43
            R7 = 44
            R8 = 45
            X1 = 46
            SPDC50 = 47
            SPDC20R3 = 48
            DTL_3751 = 49
            DTL_3753 = 50
            DTL_3756_001 = 51
            DTL_3756_002 = 52
            DTL_3756_003 = 53
            DTL_3756_004 = 54
            FLW_3754 = 55
            FLW_3755 = 56
            U4M = 57
            U1M = 58
            U1S = 59
            F4M = 60
            IO_V6 = 61
            V6 = 62
            AIO_V6 = 63
            V3PCI = 64
            APCI_LL50A = 65
            V3 = 66
            L5PL = 67
            AXL50A = 68
            L5C = 69
            Tool = 70
            ULTIMAX_F3 = 71
            OTHER = 72
            ULTIMAX_F4_UP = 73
            PMSP_LLJ = 74
            ILS_LLH = 75
            LLM_H = 76
            LRZ = 77
            UT30 = 78
            UT30R = 79
            UT30D = 80
            Gadget = 81
            ProgramaE1 = 82
            ProgramaCL2 = 83
            ProgramaCW3 = 84
            ProgramaMT4 = 85
            RS485P4 = 86
            EthernetCP6 = 87
            ' The program (pattern) series: the cycle reads their pattern status.
            R3388 = UP50A
            R3386 = UP35A
        End Enum

        ''' <summary>
        ''' 通信の種類. The value is the slot of the communication dialog's script array
        ''' (_CommExecType(0 To 4)) and comes back as uCommReceive.SourceId_Kbn: 0 cycle,
        ''' 1 dialog open, 2 connect, 3 execute (every job), 4 after the model is known.
        ''' </summary>
        Enum CommunicationTypes
            '定周期
            CommCycle = 0
            'ダイアログオープン
            DialogOpen = 1
            'DLL種類設定後（接続）
            AfterSetDLLType = 2
            '実行
            Execute = 3
            ''' <summary>
            ''' Every name from Execute to UploadPattern is 3, so all of them select the same script
            ''' slot. A received SourceId_Kbn of 3 cannot tell a download from an address write by
            ''' this value alone.
            ''' </summary>
            Address = 3
            DR_SINGLEWRITE = 3
            Download = 3
            MemoryWrite = 3
            MemoryInformToL5A = 3
            UploadPattern = 3
            'モデル取得後
            AfterGetModel = 4
            ''' <summary>
            ''' EPROM is 4, the same slot as AfterGetModel.
            ''' </summary>
            EPROM = 4
        End Enum

        ''' <summary>
        ''' 通信機能コード. The names the code treats alike share the wire function code of the
        ''' request they build: random read &amp;H66, random write &amp;H67, block read &amp;H64,
        ''' block write &amp;H65, FUNC70 &amp;H46. The single-shot commands (sent as &amp;H41 with a
        ''' key) use their key &amp;H1111 to &amp;HFFFF as code.
        ''' </summary>
        Enum CommFuncCode
            'ランダム読込み
            SGET_RANDOM = &H66
            ''' <summary>
            ''' Each group of names maps to one wire code, so switching on the enum needs one Case
            ''' per value, not per name. VB rejects two Case labels with the same constant only when
            ''' they are in separate Case clauses of the same value.
            ''' </summary>
            uCMN_DREAD32 = &H66
            _10_READ_MULTI = &H66
            CODE_P_READ = &H66
            ReadData = &H66
            define = &H66
            cfc66h = &H66
            F66HD_SetData = &H66
            ot = &H66

            'ランダム書込み
            SSET_RANDOM = &H67
            uCMN_DWRITE32 = &H67
            CODE_P_WRITE = &H67
            WriteData = &H67
            errorset = &H67
            cfc67h = &H67
            Write_Holding_Register = &H67
            F67MO_SetMonitorAdrs = &H67

            '連続読込み
            SGET_FUNC64 = &H64
            uCMN_DREADSERIAL = &H64
            CODE_DR_WRITE = &H64
            IoPort = &H64
            F64SD_SetData = &H64

            '連続書込み
            SSET_FUNC65 = &H65
            uCMN_DWRITESERIAL = &H65
            CODE_DR_READ = &H65
            F65HD_DownloadData = &H65

            '連続書込み（FUNC70）
            SSET_FUNC70 = &H46
            ''' <summary>
            ''' FUNC70's wire code is &amp;H46 (70 decimal), not &amp;H70, so the hex group differs
            ''' from the name.
            ''' </summary>
            uCMN_PWPROGRAM = &H46
            Write_通信機能拡張 = &H46
            F46WD_SetSkpCngData = &H46
            WriteConfirmation = &H46
            SystemDataSet = &H46

            'MODBUS 65
            SSET_MODBUS65 = &H41

            '単発コマンド（キー）
            uCMN_CMD_1111 = &H1111
            ''' <summary>
            ''' Hex literals up to &amp;HFFFF fit in Integer as positive values, so &amp;H8888 is
            ''' 34952 and &amp;HFFFF is 65535, not a negative number.
            ''' </summary>
            uCMN_CMD_2222 = &H2222
            uCMN_CMD_3333 = &H3333
            uCMN_CMD_4444 = &H4444
            uCMN_CMD_5555 = &H5555
            uCMN_CMD_6666 = &H6666
            uCMN_CMD_7777 = &H7777
            uCMN_CMD_8888 = &H8888
            uCMN_CMD_FFFF = &HFFFF
            MANUAL_MODE_ON = &H1111
            MANUAL_MODE_OFF = &H2222
            IMPULSE_ON = &H3333
            IMPULSE_OFF = &H4444
            FAST_MODE_ON = &H5555
            FAST_MODE_OFF = &H6666
            CLEAR_DATA_ON = &H7777
            CLEAR_DATA_OFF = &H8888
            CLEAR_ALL_DATA = &HFFFF
            'テーブル読込み
            _TB_READ = &H1111
            'システム変数(ROM:MINK01)
            _4_READ_ROM_MINK01 = &H4444
            'MPUパラメータ
            _FF_MPUPARA = &HFFFF

            '切断
            DISCONNECT = &H10000
            'ライン情報
            linePINF = &H10001
            '要求時の現在値表示
            disp_current_by_request = &H10002
        End Enum

        ''' <summary>
        ''' MODBUS 65 のキー（単発コマンドのコードと同じ値）
        ''' </summary>
        Enum MODBUS65_KEY
            ''' <summary>
            ''' Each key is the same number as the CommFuncCode member of the same name, so CType
            ''' between MODBUS65_KEY and CommFuncCode keeps its meaning in both directions.
            ''' </summary>
            MANUAL_MODE_ON = &H1111
            MANUAL_MODE_OFF = &H2222
            IMPULSE_ON = &H3333
            IMPULSE_OFF = &H4444
            FAST_MODE_ON = &H5555
            FAST_MODE_OFF = &H6666
            CLEAR_DATA_ON = &H7777
            CLEAR_DATA_OFF = &H8888
            CLEAR_ALL_DATA = &HFFFF
        End Enum

        ''' <summary>
        ''' 通信要求元 (uCommRequest.SourceId)
        ''' </summary>
        Enum CommSourceIDType
            ''' <summary>
            ''' Stored in uCommRequest.SourceId and uCommReceive.SourceId as a plain Integer, so a
            ''' received value is compared after a cast to this enum.
            ''' </summary>
            CommDialog = 0
            CommMNT = 1
            CommLAD = 2
        End Enum

        ''' <summary>
        ''' 通信結果 (uCommReceive.Errcd). 0 is success.
        ''' </summary>
        Enum RSSEQ_ERR
            ''' <summary>
            ''' Only 0 is success. Any nonzero Errcd, including values outside 1 to 6, is some form
            ''' of failure.
            ''' </summary>
            COMM_SUCCESS = 0
            COMM_ERR = 1
            COMM_EXIT = 2
            COMM_TIMEOUT = 3
            COMM_OPENERROR = 4
            UNDIFINED_ERROR = 5
            RS_EGVOL = 6
        End Enum

        ''' <summary>
        ''' パターン通信の実行スロット（実行スロット 3）
        ''' </summary>
        Enum EXECUTED_TYPE
            ''' <summary>
            ''' Both members are 3 (CommunicationTypes.Execute), so an upload and a download of
            ''' pattern data use one slot and cannot be told apart by this enum.
            ''' </summary>
            UPLOAD_PATTERNDATA = CommunicationTypes.Execute
            DOWNLOAD_PATTERNDATA = CommunicationTypes.Execute
        End Enum

        ''' <summary>
        ''' エラーリストの種類
        ''' </summary>
        Enum ErrListDataType
            ''' <summary>
            ''' The values are consecutive from 0 to 11. A new list type appended at 12 keeps every
            ''' existing value.
            ''' </summary>
            ParameterError = 0
            JC = 1
            DataCompare = 2
            ECERRLIST = 3
            SERRLIST = 4
            ADDRLIST = 5
            ADDRLIST_WORK = 6
            DEVICE = 7
            ERRLIST_PLCVAR = 8
            Ladder = 9
            LadderConst = 10
            Pattern = 11
        End Enum

        ''' <summary>
        ''' プログラムデータ初期化の種類
        ''' </summary>
        Enum INITIALIZE_PROGDATA_TYPE
            ''' <summary>
            ''' Values 0 to 5. ALL and ON_END_FILEOPEN are plain names, 2 to 4 use Japanese
            ''' identifiers, which VB accepts as ordinary names.
            ''' </summary>
            ALL = 0
            ON_END_FILEOPEN = 1
            システムデータすべて = 2
            パターンすべて = 3
            重要な設定項目 = 4
            ''' <summary>
            ''' DELETEPATTERN (5) is passed to ChangeNotificationParamater like the other kinds.
            ''' </summary>
            DELETEPATTERN = 5
        End Enum

        ''' <summary>
        ''' 数値入力の種類 (NumKeyPressCheck)
        ''' </summary>
        Enum InputType
            ''' <summary>
            ''' Types 4 and 5 are the fixed-width forms of UnsignedReal and UnsignedInteger.
            ''' OextOnly (6) is a kind of its own, not a flag that can be combined with the others.
            ''' </summary>
            SignedReal = 0
            UnsignedReal = 1
            SignedInteger = 2
            UnsignedInteger = 3
            UnsignedRealFixed = 4
            UnsignedIntegerFixed = 5
            OextOnly = 6
        End Enum

        ''' <summary>
        ''' パラメータ表示レベル (L5AProperty.LEVL_PARAMETER 0 to 3)
        ''' </summary>
        Enum LEVL_PARAMETER
            ''' <summary>
            ''' Only the two ends of the range 0 to 3 are named. Levels 1 and 2 are used as CType(1,
            ''' LEVL_PARAMETER) and have no name.
            ''' </summary>
            LEV0 = 0
            ADVANCED = 3
        End Enum

        ''' <summary>
        ''' 小数点位置の種類. Types 0 to 5 are fixed decimal points equal to the type; other
        ''' types come from the DP table of the parameter DLL.
        ''' </summary>
        Enum TE_PARA_DP
            ''' <summary>
            ''' Because types 0 to 5 equal their decimal point, a type in this range can be used
            ''' directly as a digit count. For example, DP2 displays a stored 1234 as 12.34 when the
            ''' value is scaled by 10^2.
            ''' </summary>
            DP0 = 0
            DP1 = 1
            DP2 = 2
            DP3 = 3
            DP4 = 4
            DP5 = 5
        End Enum

        ''' <summary>
        ''' パラメータの型 (PAR_GetType). 0 is the selection type (read unsigned), 8 the string
        ''' type (text packed two characters per register).
        ''' </summary>
        Enum TE_PARA_TYPE
            ''' <summary>
            ''' Un_Def (-1) marks a type that has not been read. PAR_GetType fills an Integer that
            ''' is compared with these members after a cast.
            ''' </summary>
            Un_Def = -1
            TE_PARA_DEC0 = 0
            ''' <summary>
            ''' PARA_DATA_UNSIGNED shares 0 with TE_PARA_DEC0, so the selection type and the plain
            ''' integer type are one value here.
            ''' </summary>
            PARA_DATA_UNSIGNED = 0
            TE_PARA_HEX = 1
            PARA_DATA_DECIMAL = 2
            TE_PARA_DEC5 = 3
            PARAM_FORMAT_F32 = 4
            PARAM_FORMAT_BCD = 5
            PARAM_FORMAT_INFO = 6
            PARAM_FORMAT_ALM = 7
            TE_PARA_STR = 8
            ''' <summary>
            ''' Five names share 8. A Select Case on 8 covers checksum, string, string-character and
            ''' ASCII parameters alike.
            ''' </summary>
            PARA_DATA_CHK_SUM = 8
            [String] = 8
            TPT_STRING_CHARACTER = 8
            PARAM_FORMAT_ASCII = 8
        End Enum

        ''' <summary>
        ''' パラメータの領域. Anything else is the parameter area.
        ''' </summary>
        Enum TE_PARA_AREA
            ''' <summary>
            ''' Only 1 and 2 are named. Zero and any other value fall into the parameter area, so a
            ''' new area needs a new value.
            ''' </summary>
            PTN_AREA_ADR = 1
            PTN_AREA_DATA = 2
        End Enum

        ''' <summary>
        ''' レジスタのアクセス型 (0: ワード)
        ''' </summary>
        Enum TE_ACC_TYPE
            ''' <summary>
            ''' Only ACC_FLOAT is named. NeptuneResource.AccessType defaults to 0, the word access,
            ''' when the resource line has no field 10.
            ''' </summary>
            ACC_FLOAT = 1
        End Enum

        ''' <summary>
        ''' TS_PARAMETER_TABLE.ParaType の型
        ''' </summary>
        Enum TS_PARAMETER_TYPE
            ''' <summary>
            ''' The same 0 as TS_PARAMETER_TABLE.DataTypes.CBO_IN_SEL and
            ''' TE_PARA_TYPE.PARA_DATA_UNSIGNED, so a selection parameter reads as 0 under all three
            ''' enums.
            ''' </summary>
            [SELECT] = 0
        End Enum

        ''' <summary>
        ''' サブウィンドウ. The value is the pane of SubWindowPanel: 0 the file window (top left,
        ''' registered once), 1 the register window (top right, counted per user), 2 the lower
        ''' pane; the communication window is not hosted by the panel.
        ''' </summary>
        Enum TypeSubWindow
            ''' <summary>
            ''' Six names share 0 and three share 1. VisibleWindow(TypeSubWindow.Project) and
            ''' VisibleWindow(TypeSubWindow.DRegister) ask about the same pane.
            ''' </summary>
            DRegister = 0
            SystemdataWindow = 0
            SubWindowFile = 0
            SubFormFile = 0
            ファイル = 0
            Project = 0
            FBD = 1
            RegisterWindow = 1
            Register = 1
            SequenceTable = 2
            ''' <summary>
            ''' CommWindow is 3, above the three panel panes 0 to 2.
            ''' </summary>
            CommWindow = 3
        End Enum

        ''' <summary>
        ''' モニタの種類 (MDIParent._monitorStatus に加算する値)
        ''' </summary>
        Enum monitorStatus
            ''' <summary>
            ''' The values are distinct bits (1 and 4), so after both are added _monitorStatus is 5,
            ''' and each can be tested with And. Adding the same kind twice would carry into another
            ''' bit.
            ''' </summary>
            register = 1
            ladder = 4
        End Enum

        ''' <summary>
        ''' パラメータバージョンチェックの契機
        ''' </summary>
        Enum PARA_VER_CheckType
            ''' <summary>
            ''' The values are consecutive from 0 to 22. ForceChange, at the end, reuses 0 instead
            ''' of taking 23.
            ''' </summary>
            UserfileOpen = 0
            Upload = 1
            CustomUploadProject = 2
            UploadProject = 3
            AdditionalModule = 4
            ServiceLoader = 5
            CommunicationCompare = 6
            Monitor = 7
            FileCompare = 8
            Download = 9
            CustomAdditionalModule = 10
            CustomServiceLoader = 11
            UserFileWrite = 12
            UploadSystemdata = 13
            UploadAll = 14
            UploadParameter = 15
            UploadLadder = 16
            UploadCompileData = 17
            UploadPattern = 18
            DownloadAll = 19
            DownloadParameter = 20
            DownloadLadder = 21
            DownloadPattern = 22
            ' DataOpen's check: a user file opened with no file loaded passes (same value as UserfileOpen).
            ForceChange = 0
        End Enum

        ''' <summary>
        ''' プログラムチェックの契機
        ''' </summary>
        Enum ProgramCheckForAction
            ''' <summary>
            ''' The last three actions (4 to 6) combine two choices, whether a message is shown and
            ''' whether a list is made. Each combination is its own value, not bit flags.
            ''' </summary>
            None = 0
            Compare = 1
            Print = 2
            ForceUpdate = 3
            WithoutMessageCheckAndList = 4
            WithoutMessageCheckWithList = 5
            WithMessageCheckAndList = 6
        End Enum
#End Region

#Region "Property"
        ''' <summary>本体バージョン</summary>
        ReadOnly Property LL50AVersion() As String
        ''' <summary>デバッグモード</summary>
        ReadOnly Property DebugMode() As Boolean
        ''' <summary>デバッグ用レジスタ表示</summary>
        ReadOnly Property DebugRegister() As Boolean
        ''' <summary>サブウィンドウの表示状態</summary>
        Property VisibleWindow(ByVal WindowType As TypeSubWindow) As Boolean
#End Region

#Region "Window / dialog"
        ''' <summary>
        ''' IsMonitor defaults to False. Because of the shared TypeSubWindow values, SubFormFile or
        ''' Project addresses the same pane as DRegister.
        ''' </summary>
        Sub AddSubWindow(ByVal WindowType As TypeSubWindow, ByVal AddForm As Form, Optional ByVal IsMonitor As Boolean = False)
        Function RemoveWindow(ByVal WindowType As TypeSubWindow) As Boolean
        ''' <summary>
        ''' ToolPtn is ByRef, so the dialog can hand back a changed list of flags. TempPtn may be
        ''' omitted (Nothing), and NokoriSeg defaults to -1.
        ''' </summary>
        Function ShowPatternSelectDialog(ByVal ToolBaseParameter As IL5A_STP.BaseParameter, ByVal tempBaseParameter As IL5A_STP.BaseParameter, ByVal ToolSegData() As IL5A_STP.PatternSelectData, ByVal HXSSegData() As IL5A_STP.PatternSelectData, ByVal PatternSelectOpenType As IL5A_STP.L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), Optional ByRef TempPtn As List(Of Boolean) = Nothing, Optional ByVal NokoriSeg As Integer = -1) As System.Windows.Forms.DialogResult
        Function ShowErrorListDialog(ByVal DataType As ErrListDataType, ByVal ErrorLists As ErrorList) As System.Windows.Forms.DialogResult
        ''' <summary>
        ''' Takes and returns the same types as Microsoft.VisualBasic.MsgBox, so a MsgBox call can
        ''' be switched to the host's box without changing its result handling.
        ''' </summary>
        Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle) As Microsoft.VisualBasic.MsgBoxResult
        Sub RefleshTitleBar()
        Sub JoinToolStrip(ByVal targetToolStrip As ToolStrip)
        Sub SaveProperty()
        Function GetRegisterMenuChecked() As Boolean
        Sub SetRegisterMenuChecked(ByVal checked As Boolean)
        Sub ExpandRegisterTree(ExpandNodeNames As List(Of String))
        Sub ShowHelpWindow(OpenPage As Integer)
        Sub HelpWindowState(windowstate As System.Windows.Forms.FormWindowState)
#End Region

#Region "Text / format"
        Function ReplaceCRLF(ByVal resourceMsg As String) As String
        Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String
        Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String
        Function IsTimeFormat(specialValue As Integer) As Boolean
        ''' <summary>
        ''' Has three ByRef outputs, the display text, the data to write and an error flag. The
        ''' caller reads all three after the call, and no Boolean is returned.
        ''' </summary>
        Sub TimeFormatChange(ByVal progTmu As Integer, ByRef dispValue As String, ByRef writeData As String, ByRef errorFlg As Boolean)
        Function FormatTE_PARA_ATB_STYLE_TimeFormat(ByVal InputValue As String, ByVal ParaAttr As Integer) As String
        ''' <summary>
        ''' The selection start and length are Long, while the digit counts are Integer.
        ''' specialValue defaults to 0, the same optional value as IsTimeFormat's argument.
        ''' </summary>
        Function NumKeyPressCheck(ByVal KeyAscii As Integer, ByVal nInputType As InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean
        Function GetCTLMDString(ByVal systemData As L5A_DataSystem) As String
        Function GetMSCodeString(ByVal systemData As L5A_DataSystem) As String
        ''' <summary>
        ''' The dllType default is the bare number -1, which is DLLType.None. AddSlash and isNone
        ''' default to False.
        ''' </summary>
        Function GetSelectionNameByKeyName(ByVal KeyName As String, ByVal Value As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal AddSlash As Boolean = False, Optional isNone As Boolean = False, Optional dllType As DLLType = -1) As String
#End Region

#Region "DLL type / version"
        ''' <summary>
        ''' The -1 default, as in GetLatestPARA_VER and NPTPAR_LIST, is DLLType.None.
        ''' </summary>
        Function ExistPARA_VER(ByVal DLLVersion As String, Optional ByVal dllType As DLLType = -1) As Boolean
        Function GetLatestPARA_VER(Optional ByVal dllType As DLLType = -1) As String
        Function NPTPAR_LIST(Optional ByVal useDLLType As DLLType = -1) As String()
        ''' <summary>
        ''' isDefaultDLL defaults to True, so a call with only the type asks for the default form.
        ''' </summary>
        Sub SetDLLTypeByType(ByVal setDLLType As DLLType, Optional ByVal isDefaultDLL As Boolean = True)
        Sub DeleteDLLType(ByVal isDefaultDLLType As Boolean)
        Function IsModelCorresponding(ByVal model As String, ByVal dllType As DLLType) As Boolean
        Function GetDllType(ByVal x_dllType As DLLType) As DLLType
        Function IsUPModel(ByVal SYS_MODEL As Integer) As Boolean
        ''' <summary>
        ''' destinationPARA_VER is ByRef, so the check can replace the destination's version string
        ''' as well as answer True or False. Both DLL types are passed explicitly, with no default.
        ''' </summary>
        Function CheckParameterVersion(sourcePARA_VER As String, ByRef destinationPARA_VER As String, LL50ALatestPARA_VER As String, CheckType As PARA_VER_CheckType, IsCompare As Boolean, sourceDLLType As DLLType, destinationDLLType As DLLType) As Boolean
        Function LCIDCheck(LCID As Integer, IsFileOpen As Boolean) As Boolean
        ''' <summary>メモリ読込みデータ（通信）からパラメータバージョンを確定する</summary>
        Function CommitNeptunePARAVER(ByVal byteData() As Byte) As String
#End Region

#Region "Data commit / check"
        Sub WriteSystemDataToDLL(ByVal SystemData As L5A_DataSystem, ByVal IsWriteALL As Boolean)
        Sub CommitParameterDataToDLL(ByVal IsWriteALL As Boolean)
        Sub CommitPattrnDataToDLL()
        Sub ChangeNotificationParamater(ByVal InitializeStepDataType As INITIALIZE_PROGDATA_TYPE)
        ''' <summary>
        ''' There are two overloads, told apart by the second argument. An Integer pattern number
        ''' selects the first overload, and an L5AData instance selects the second. Both fill the
        ''' ErrorList passed ByRef.
        ''' </summary>
        Sub CheckJCParameterError(ByRef Errlist As ErrorList, ByVal pPtnNo As Integer)
        Sub CheckJCParameterError(ByRef JCErrList As ErrorList, CheckLL50AData As L5AData)
        ''' <summary>
        ''' Only type and setSegNum are required. The pattern number defaults to 1, and the insert
        ''' count and maximum pattern default to 0.
        ''' </summary>
        Function CheckOnePatternSegNum(ByVal type As IL5A_STP.SegCheckType, ByVal setSegNum As Integer, Optional ByVal iPtnNo As Integer = 1, Optional ByVal iInsertSegNum As Integer = 0, Optional ByVal tempMaxPtn As Integer = 0) As Boolean
        Function CheckCPCommand(LadderCanvasData() As IL5A_LAD.LadderClass, CanUseCPCommand As Boolean) As Boolean
        Function ZipFile(Path As String, ArchiveList As List(Of String)) As Boolean
        Function UnZipFile(Path As String, ByRef ArchiveList As List(Of String)) As Boolean
        ''' <summary>
        ''' パラメータDLLの内容からパラメータデータを作成する. Call patterns: (True, True, False)
        ''' to synchronize the work data, (True, False/True, False) after an upload (the second
        ''' flag True only for a full upload with a ladder), (False, True, True/False) for the
        ''' download lists.
        ''' </summary>
        Function GetParaDataDLL(ByVal DLLVersion As String, ByVal IsParameter As Boolean, ByVal IsLadder As Boolean, ByVal IsCommunicationSetting As Boolean) As IL5A_PAR.L5A_DataParameter
#End Region

#Region "Pattern"
        ''' <summary>
        ''' maxPattern and patternCount are optional ByRef outputs. Omitting them passes
        ''' temporaries, so the caller gets only the returned Boolean array.
        ''' </summary>
        Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef maxPattern As Integer = 0, Optional ByRef patternCount As Integer = 0) As Boolean()
        Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer
        Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal DllType As DLLType = -1) As Integer
        Function DeletePattern(ByVal PtnNo As Integer, ByVal IsShowMSG As Boolean, ByVal FlgUpdate As Boolean) As Boolean
        Sub GetToolBaseParameter(ByRef _toolbaseparam As IL5A_STP.BaseParameter, ByVal Use_Para_Ver As String)
        Sub GetToolSetData(ByRef ToolSegData As IL5A_STP.PatternSelectData(), ByVal SysData As L5A_DataSystem)
        Function GetAllParaInfoByScreenByPTN(ByVal menuName As String, ByVal DisplayLevel As LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation()
        Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean
        ''' <summary>
        ''' The same long output list as PAR_GetParameterDetails, plus a_ptnno and a_segno (default
        ''' 1) to select the pattern and segment. CType(-1, DLLType) here is the same default as
        ''' DLLType.None in the PAR_ functions.
        ''' </summary>
        Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items() As SelectionItem, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = CType(-1, DLLType), Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
#End Region

#Region "Parameter (PAR_)"
        Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean
        ''' <summary>
        ''' This overload and the next differ only in the first argument. An Integer calls the
        ''' number overload and a String the key-name overload, so pass a parameter number as
        ''' Integer to avoid conversion to the String form.
        ''' </summary>
        Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetParameter(ByVal pKeyName As String, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Boolean, ByRef canRead As Boolean, ByRef canWrite As Boolean, ByRef isFloat As Boolean, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef CanRead As Integer, ByRef CanWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items As SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal Attribute As Integer, ByVal DisplayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_IsValidityMSCode(ByVal MSCode As TS_PARA_MSCODE, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As DLLType = DLLType.None) As Boolean
        Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        ''' <summary>
        ''' A Sub with no success flag. The caller can judge the result only from pInitValue and
        ''' pLength.
        ''' </summary>
        Sub PAR_GetInitValue(ByVal pno As Integer, ByRef pInitValue As String, ByRef pLength As Integer, Optional ByVal DLLVersion As String = "")
        Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        ''' <summary>
        ''' Returns the source parameters of a DP table entry in src. PAR_GetDpRealWithSource takes
        ''' such a type and source array back to produce the number of decimals.
        ''' </summary>
        Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As TE_PARA_DP, ByRef src As Integer(), Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetDpRealWithSource(ByVal dpType As TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetDispSelection(ByVal pno As Integer, ByVal Index As Integer, ByVal Low As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
        Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
        ''' <summary>
        ''' The array is ByRef, so the implementation may allocate or replace it rather than only
        ''' fill existing slots.
        ''' </summary>
        Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter() As TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean)
        ''' <summary>
        ''' Returns a NeptuneResource table, whose Items hold one entry per resource line. GetItem
        ''' and the GetIndexBy functions search that table.
        ''' </summary>
        Function GetALLRegister(Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = -1) As NeptuneResource
#End Region

#Region "Communication"
        ''' <summary>
        ''' CommList is a structure, so the array is ByRef for the implementation to write decoded
        ''' values into its elements (Data, nData, fData) or to replace the array.
        ''' </summary>
        Sub ExchangeRecvData(ByRef CommList() As CommList, ByVal byteData() As Byte)
        ''' <summary>
        ''' CommExecType is a structure, so ByRef is what lets the built script reach the caller.
        ''' The dllType default L5A_TYPE_UNKNOWN is -1, the same as None.
        ''' </summary>
        Sub SetCommunicationAddress(ByRef CommExecType As CommExecType, Optional ByVal IsCommunicationDialog As Boolean = False, Optional ByVal paraVer As String = "", Optional ByVal dllType As DLLType = DLLType.L5A_TYPE_UNKNOWN, Optional ByVal PtnNo() As Integer = Nothing)
        Function GetCommunicationRequestCommand(ByVal CommExecType As CommExecType, ByVal SourceID As CommSourceIDType) As uCommRequest
        ''' <summary>
        ''' Fills the DPList array, passed ByRef, and also returns a Hashtable, so the caller gets
        ''' both a list and a lookup of the same entries.
        ''' </summary>
        Function GetDPList_HashTable(ByRef DPList() As DPList, ByVal DLLVersion As String) As Hashtable
#End Region

#Region "Structure"
        ''' <summary>
        ''' 選択肢
        ''' </summary>
        Structure SelectionItem
            '表示用選択肢
            Public DispItem As String
            '値
            Public Value As Integer
            '選択肢
            Public Item As String
        End Structure

        ''' <summary>
        ''' 通信アドレスリストの1項目（パラメータ1ワード）
        ''' </summary>
        Structure CommList
            'キー名
            Public KeyName As String
            'パラメータ№ (-1: なし)
            Public PNo As Integer
            'Dレジスタ番号
            Public DRegNum As Integer
            'データ（文字列）
            Public Data As String
            'データ（整数）
            Public nData As Integer
            'データ（実数）
            Public fData As Single
            '実数か
            Public IsFloat As Boolean
            'データ型
            Public DataType As TE_PARA_TYPE
            '小数点位置
            Public DP As Integer
            '小数点位置の種類
            Public TE_PARA_DP As TE_PARA_DP
            '下限値
            Public Lower As Double
        End Structure

        ''' <summary>
        ''' 通信の1ステップ
        ''' </summary>
        Structure CommType
            '機能コード
            Public CommFuncCode As CommFuncCode
            'アドレスリスト
            Public AdrList() As CommList
            '表示テキスト
            Public Text As String
            'メモリ読込みデータ
            Public MMData() As Byte
            'Dレジスタデータ（連続読書き）
            Public DRData() As Byte
            '連続読書きの開始アドレス
            Public DRStartAdr As Integer
            '連続読書きのレジスタ数
            Public DRSize As Integer
            'リトライ回数
            Public RetryMax As Integer
            'タイムアウト (0: 通信条件の値)
            Public TimeoutMilliSecond As Integer
        End Structure

        ''' <summary>
        ''' 通信スクリプト（ステップの並びと現在位置）
        ''' </summary>
        Structure CommExecType
            '通信の種類
            Public Type As CommunicationTypes
            '現在のステップ
            Public Index As Integer
            'ステップ
            Public _CommMode() As CommType
        End Structure

        ''' <summary>
        ''' ランダム読込み要求
        ''' </summary>
        Structure DRReadRequest
            ''' <summary>
            ''' Nothing here ties lDataCnt to lDRNo's length. Whoever fills the request sets both.
            ''' </summary>
            Public lDataCnt As Integer
            Public RetryMax As Integer
            Public lDRNo() As Integer
        End Structure

        ''' <summary>
        ''' ランダム書込み要求
        ''' </summary>
        Structure DRWriteRequest
            ''' <summary>
            ''' Carries a start address as well as a list of register numbers. byteDRData holds the
            ''' bytes to write, which, unlike DRWriteSerialRequest, go with the separate register
            ''' list.
            ''' </summary>
            Public lDataCnt As Integer
            Public RetryMax As Integer
            Public lStartAddress As Integer
            Public lDRNo() As Integer
            Public byteDRData() As Byte
        End Structure

        ''' <summary>
        ''' 連続読込み要求 (lDataCnt: bytes)
        ''' </summary>
        Structure DRReadSerialRequest
            ''' <summary>
            ''' Only a start address and a count. Nothing else describes which registers are read,
            ''' so the range is the lDataCnt bytes from lStartAddress.
            ''' </summary>
            Public lStartAddress As Integer
            Public lDataCnt As Integer
            Public RetryMax As Integer
        End Structure

        ''' <summary>
        ''' 連続書込み要求 (lDataCnt: bytes)
        ''' </summary>
        Structure DRWriteSerialRequest
            ''' <summary>
            ''' byteDRData holds the bytes that follow lStartAddress. lDataCnt gives their number in
            ''' bytes, not registers.
            ''' </summary>
            Public lStartAddress As Integer
            Public lDataCnt As Integer
            Public RetryMax As Integer
            Public byteDRData() As Byte
        End Structure

        ''' <summary>
        ''' 通信要求
        ''' </summary>
        Structure uCommRequest
            '要求元 (CommSourceIDType)
            Public SourceId As Integer
            '要求元の区分（通信ダイアログのスロット, -1: 停止のみ）
            Public SourceId_Kbn As Integer
            'アドレス
            Public Address As String
            '優先度
            Public priority As Integer
            '取消し要求
            Public removeRequest As Boolean
            '機能コード
            Public FuncCode As CommFuncCode
            'タイムアウト
            Public TimeOutVal As Integer
            ''' <summary>
            ''' Every request carries all four bodies as embedded structures. The ones a request
            ''' does not use stay at their defaults, zeros and Nothing arrays.
            ''' </summary>
            Public uDRRead As DRReadRequest
            Public uDRWrite As DRWriteRequest
            Public uDRReadSerial As DRReadSerialRequest
            Public uDRWriteSerial As DRWriteSerialRequest
        End Structure

        ''' <summary>
        ''' 通信結果
        ''' </summary>
        Structure uCommReceive
            '要求元 (CommSourceIDType)
            Public SourceId As Integer
            '要求元の区分
            Public SourceId_Kbn As Integer
            '機能コード
            Public FuncCode As CommFuncCode
            'エラーコード (RSSEQ_ERR, 0: 正常)
            Public Errcd As Integer
            'エラーメッセージ
            Public sErrMsg As String
            '受信時刻
            Public ReceivedTime As Date
            '受信データ数
            Public lDataCnt As Integer
            '受信データ（レジスタ値）
            Public DRRecvData() As Integer
            '受信データ（バイト）
            Public byteRecvData() As Byte
            'メモリ読込みデータ
            Public MMRecvData() As Byte
        End Structure

        ''' <summary>
        ''' 小数点位置テーブルの1項目
        ''' </summary>
        Structure DPList
            'パラメータ№
            Public PNo As Integer
            'Dレジスタ番号
            Public DRegNo As Integer
            '小数点位置の種類
            Public DPType As TE_PARA_DP
            '参照元パラメータ№ (&amp;HFFFF 以上: 終端)
            Public src() As Integer
            '参照元の値
            Public srcDP() As Integer
            '小数点位置
            Public DPNum As Integer
        End Structure

        ''' <summary>
        ''' レジスタマップ（レジスタツリーの1分類）
        ''' </summary>
        Structure DRegisterMapInfo
            '表示するか (1: 表示)
            Public IsVisible As Integer
            '分類名
            Public ClassName() As String
            '範囲の先頭
            Public DRegStart As List(Of Integer)
            '範囲の末尾
            Public DRegEnd As List(Of Integer)
            'データ型
            Public DataType As Integer
            '0: Dレジスタ, 以外: Iリレー
            Public isDRegister As Integer
            'ツリーの階層位置
            Public nGroup1 As Integer
            ''' <summary>
            ''' nGroup2 and nGroup3 are the lower levels under nGroup1, forming three tree levels
            ''' per map.
            ''' </summary>
            Public nGroup2 As Integer
            Public nGroup3 As Integer
        End Structure

        ''' <summary>
        ''' レジスタツリーの1項目 (the register window's entries; dragged to the editors)
        ''' </summary>
        Structure DRegisterInfo
            'ツリーの階層位置 (nGroup1 &lt; 0: ツリーに出さない)
            Public nGroup1 As Integer
            ''' <summary>
            ''' Lower tree levels, filled from group2 and group3 by setDRegInfo.
            ''' </summary>
            Public nGroup2 As Integer
            Public nGroup3 As Integer
            'リソースのインデックス
            Public Index As Integer
            '名称
            Public sDRegName As String
            '記号
            Public sDRegMark As String
            'キー名
            Public sKeyName As String
            '先頭番号（配列表示用）
            Public DRegStartNum As Integer
            '末尾番号
            Public DRegEndNum As Integer
            '表示番号（ゼロベース）
            Public DispDRegNum As Integer
            '読込み可・書込み可
            Public CanRead As Boolean
            ''' <summary>
            ''' Like CanRead, a Boolean here, while NeptuneResource keeps both as Integers with 0
            ''' meaning allowed. Convert when copying between them.
            ''' </summary>
            Public CanWrite As Boolean
            'Iリレーか
            Public IsIRelay As Boolean
            '属性
            Public Attr As Integer
            '表示先のビット (1: プロファイル 2: パラメータ 4: デバッグ 8: ラダーLD 16: ラダーST 32: モニタ)
            Public RegisterEnabledBit As Integer
            'ツリーの番号表示から作成されたか
            Public fromDRegTree As Boolean

            ''' <summary>
            ''' Fills the entry. The IsVisibleTree_* flags (nonzero: shown) become the bits of
            ''' RegisterEnabledBit. For an I relay start and end are the relay address.
            ''' </summary>
            Public Sub setDRegInfo(ByVal group1 As Integer, ByVal group2 As Integer, ByVal group3 As Integer, _
                                   ByVal resIndex As Integer, ByVal name As String, ByVal mark As String, _
                                   ByVal strtPoint As Integer, ByVal countLabel As Integer, ByVal keyName As String, _
                                   ByVal isRead As Boolean, ByVal isWrite As Boolean, _
                                   ByVal visibleParameter As Integer, ByVal visibleLadderLD As Integer, ByVal visibleLadderST As Integer, _
                                   ByVal visibleDebug As Integer, ByVal visibleMonitor As Integer, ByVal visibleProfile As Integer, _
                                   ByVal isiRelay As Boolean, ByVal attribute As Integer, ByVal dRegAddress As Integer)
                ' Every field is assigned on each call, so a reused structure keeps nothing from
                ' an earlier fill except through the bits reset below.
                nGroup1 = group1
                nGroup2 = group2
                nGroup3 = group3
                Index = resIndex
                sDRegName = name
                sDRegMark = mark
                sKeyName = keyName
                DRegStartNum = strtPoint
                ' The end number comes from the countLabel argument, and the display number starts
                ' equal to the start number. fromDRegTree is always reset to False, so an entry
                ' made from a tree number must set it afterwards.
                DRegEndNum = countLabel
                DispDRegNum = strtPoint
                CanRead = isRead
                CanWrite = isWrite
                IsIRelay = isiRelay
                Attr = attribute
                fromDRegTree = False

                ' The bits are built with Or, so RegisterEnabledBit must start from 0; otherwise
                ' bits from an earlier call on the same structure would remain set.
                RegisterEnabledBit = 0
                ' The bit order follows the profile, parameter, debug, LD, ST, monitor list, not
                ' the order of the arguments. For example, visibleParameter = 1 and visibleMonitor
                ' = 1 with the rest 0 give 2 Or 32 = 34.
                If visibleProfile <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 1
                If visibleParameter <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 2
                If visibleDebug <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 4
                If visibleLadderLD <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 8
                If visibleLadderST <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 16
                If visibleMonitor <> 0 Then RegisterEnabledBit = RegisterEnabledBit Or 32
            End Sub
        End Structure

        ''' <summary>
        ''' 付加仕様コード（MSコードの妥当性チェック用）
        ''' </summary>
        Structure TS_PARA_MSCODE
            ''' <summary>
            ''' This structure gathers members of both model codes in one flat form, for example
            ''' sys_output1 from the detail code and sys_rspdi from the standard code, plus members
            ''' neither code has, such as sys_mdl.
            ''' </summary>
            Public sys_mstype As Integer
            Public sys_msmodel As Integer
            Public sys_type1 As Integer
            Public sys_type2 As Integer
            Public sys_type3 As Integer
            Public sys_guide As Integer
            Public sys_fixed As Integer
            Public sys_output1 As Integer
            Public sys_output2 As Integer
            Public sys_ret As Integer
            Public sys_rspdi As Integer
            Public sys_lps As Integer
            Public sys_hba As Integer
            Public sys_e1 As Integer
            Public sys_e2 As Integer
            Public sys_e3 As Integer
            Public sys_e4 As Integer
            Public sys_pwr As Integer
            Public sys_prog As Integer
            Public sys_treat As Integer
            Public sys_cp As Integer
            Public sys_remote_ai As Integer
            Public sys_al As Integer
            Public sys_pt As Integer
            Public sys_rsp As Integer
            Public sys_mdl As Integer
            ''' <summary>
            ''' sys_toku is an Integer array, while SYSCODE_STD_T and SYSCODE_DTL_T hold SYS_TOKU as
            ''' a String, so filling this structure needs a conversion.
            ''' </summary>
            Public sys_toku() As Integer
        End Structure

        ''' <summary>
        ''' パラメータ表の1項目（システムデータ画面）
        ''' </summary>
        Structure TS_PARAMETER_TABLE

            ''' <summary>
            ''' ParaType の値
            ''' </summary>
            Enum DataTypes
                '選択肢（コンボボックス）
                CBO_IN_SEL = 0
            End Enum

            'キー名
            Public KeyName As String
            'パラメータ№
            Public No As Integer
            'データ
            Public Data As String
            '型 (PAR_GetType)
            Public ParaType As Integer
            'サイズ
            Public DataSize As Integer
            '小数点位置の種類
            Public dpType As TE_PARA_DP
            '名称・記号・単位・DCU名称
            Public Name As String
            ''' <summary>
            ''' Mark, Unit and DCUName start as String.Empty after Initialize, so display code can
            ''' concatenate them without a Nothing check.
            ''' </summary>
            Public Mark As String
            Public Unit As String
            Public DCUName As String
            '上限値・下限値
            Public upper As Double
            Public lower As Double
            '表示・入力可否
            Public Visible As Boolean
            Public Enabled As Boolean
            '選択肢
            Public SelectionItemCount As Integer
            ''' <summary>
            ''' SelectionItemCount is kept apart from the array. Initialize sets 0 and Nothing
            ''' together, and code that fills the array must update the count as well.
            ''' </summary>
            Public SelectionItems() As SelectionItem

            ''' <summary>
            ''' 既定値に戻す（表示・入力可, 選択肢なし）
            ''' </summary>
            Public Sub Initialize()
                ' Initialize resets every field, so a table entry reused for another parameter
                ' carries nothing from the earlier one.
                KeyName = String.Empty
                ' No is -1, not 0, so a reset entry cannot be mistaken for parameter 0.
                No = -1
                Data = String.Empty
                ParaType = 0
                DataSize = 0
                dpType = 0
                Name = String.Empty
                Mark = String.Empty
                Unit = String.Empty
                DCUName = String.Empty
                upper = 0
                lower = 0
                Visible = True
                Enabled = True
                SelectionItemCount = 0
                SelectionItems = Nothing
            End Sub

            ''' <summary>
            ''' 選択肢の文字列から値を返す（見つからない場合 -1）
            ''' </summary>
            Public Function GetSelectionValue(ByVal item As String) As Integer
                ' With no selection list, the loop is skipped and -1 is returned. With duplicate
                ' Item strings, the first one's Value wins.
                If Not IsNothing(SelectionItems) Then
                    For i As Integer = 0 To SelectionItems.Length - 1
                        If SelectionItems(i).Item = item Then
                            Return SelectionItems(i).Value
                        End If
                    Next
                End If
                Return -1
            End Function

            ''' <summary>
            ''' 値の選択肢の位置を返す（見つからない場合 -1）
            ''' </summary>
            Public Function GetSelectionIndex(ByVal value As Integer) As Integer
                ' Searches by value and returns the position in SelectionItems, which may differ
                ' from the value. For example, items with values 0, 2 and 5 give index 2 for value
                ' 5.
                If Not IsNothing(SelectionItems) Then
                    For i As Integer = 0 To SelectionItems.Length - 1
                        If SelectionItems(i).Value = value Then
                            Return i
                        End If
                    Next
                End If
                Return -1
            End Function

            ''' <summary>
            ''' 選択肢の文字列の位置を返す（見つからない場合 -1）
            ''' </summary>
            Public Function GetSelectionIndex(ByVal item As String) As Integer
                ' Same search as GetSelectionValue but returns the position. Duplicate strings
                ' give the first position.
                If Not IsNothing(SelectionItems) Then
                    For i As Integer = 0 To SelectionItems.Length - 1
                        If SelectionItems(i).Item = item Then
                            Return i
                        End If
                    Next
                End If
                Return -1
            End Function
        End Structure
#End Region

#Region "Class"
        ''' <summary>
        ''' アプリケーションの状態. Initialize clears the state of the open file; the debug and
        ''' input mode switches of the menus are kept.
        ''' </summary>
        Class L5AStatus : Implements ICloneable

            ''' <summary>
            ''' New calls Initialize, so FilePath starts as String.Empty rather than Nothing, and
            ''' FileName then returns an empty string instead of Nothing.
            ''' </summary>
            Sub New()
                Initialize()
            End Sub

            'システムデータがあるか
            Public Property HasSystemdata() As Boolean
            'ファイル名（FilePathの名前部分）
            Public ReadOnly Property FileName() As String
                Get
                    ' Derived from FilePath on each read, so it changes whenever FilePath is set
                    ' and has no storage of its own.
                    Return System.IO.Path.GetFileName(FilePath)
                End Get
            End Property
            'ファイルパス
            Public Property FilePath() As String
            'ウィザード中か
            Public Property OnWizard() As Boolean
            'ラダー画面の終了状態
            Public Property LadderState() As IL5A_LAD.LadderStatus
            'IMEを無効にするか
            Public Property DisableImeMode() As Boolean
            '非公開機能を表示するか
            Public Property DisplayPrivateFunction() As Boolean
            'パスワードチェックを省略するか
            Public Property CancelPasswordCheck() As Boolean

            ''' <summary>
            ''' Resets only the state of the open file. IME, private-function and password settings
            ''' remain, so a file close does not undo menu choices.
            ''' </summary>
            Public Sub Initialize()
                HasSystemdata = False
                FilePath = String.Empty
                OnWizard = False
                LadderState = Nothing
            End Sub

            Public Function Clone() As Object Implements System.ICloneable.Clone
                ' MemberwiseClone copies every property, including the three menu switches.
                Dim status As L5AStatus = DirectCast(Me.MemberwiseClone(), L5AStatus)
                ' LadderState is replaced in the copy by its own Clone, so changing the copy's
                ' ladder state does not change this instance's.
                If Not IsNothing(LadderState) Then
                    status.LadderState = DirectCast(LadderState.Clone(), IL5A_LAD.LadderStatus)
                End If
                Return status
            End Function
        End Class

        ''' <summary>
        ''' エラーリストの1行（リストビューの列）
        ''' </summary>
        Class ErrListSubItems
            ''' <summary>
            ''' One string per list-view column, in column order.
            ''' </summary>
            Public SubItems() As String
        End Class

        ''' <summary>
        ''' エラーリスト. Items is Nothing until the first Add.
        ''' </summary>
        Class ErrorList
            ''' <summary>
            ''' Stays Nothing until the first Add, so a reader must check IsNothing before using
            ''' Items.Length.
            ''' </summary>
            Public Items() As ErrListSubItems

            ''' <summary>
            ''' 1行追加する（配列はコピーして保持）
            ''' </summary>
            Public Sub Add(ByVal subItems() As String)
                ' The array is cloned, so a caller that reuses its subItems array for the next row
                ' does not change rows already added. A Nothing argument makes Clone throw.
                Dim row As New ErrListSubItems()
                row.SubItems = DirectCast(subItems.Clone(), String())
                ' Grows by one slot per row. For an empty list, ReDim Items(0) gives length 1. For
                ' a list of 1, ReDim Preserve Items(1) gives length 2 and the new row goes to
                ' index 1.
                If IsNothing(Items) Then
                    ReDim Items(0)
                Else
                    ReDim Preserve Items(Items.Length)
                End If
                Items(Items.Length - 1) = row
            End Sub
        End Class

        ''' <summary>
        ''' レジスタリソース (the D registers and I relays of a parameter DLL). One class for both
        ''' the table (Items) and its entries. Add parses one resource line of the DLL; its fields,
        ''' separated by the given separator, are:
        ''' Index, KeyName, Name, Mark, DRegisterAddress, RegisterCount, IRelayAddress, Attr,
        ''' CanRead, CanWrite, AccessType, LowSelection, IsVisibleTree_Parameter, _LadderLD,
        ''' _LadderST, _Debug, _Monitor, _Profile.
        ''' Missing trailing fields take the defaults (addresses -1, RegisterCount 1, others 0).
        ''' </summary>
        Class NeptuneResource

            Sub New()
                ' Items starts as an empty array, not Nothing, so Add can read Items.Length and
                ' the Get functions can loop without a check. Every entry made by Add gets its own
                ' empty Items as well.
                Items = New NeptuneResource() {}
                KeyName = String.Empty
                Name = String.Empty
                Mark = String.Empty
                DRegisterAddress = -1
                IRelayAddress = -1
                ' A count of 1 makes a default entry cover one register in GetItem.
                RegisterCount = 1
            End Sub

            'リソース一覧
            Public Items() As NeptuneResource

            'インデックス
            Public Index As Integer
            'キー名
            Public KeyName As String
            '名称
            Public Name As String
            '記号
            Public Mark As String
            'Dレジスタアドレス (-1: なし)
            Public DRegisterAddress As Integer
            'レジスタ数
            Public RegisterCount As Integer
            'Iリレーアドレス (-1: なし)
            Public IRelayAddress As Integer
            '属性
            Public Attr As Integer
            '読込み・書込み (0: 可)
            Public CanRead As Integer
            Public CanWrite As Integer
            'アクセス型
            Public AccessType As TE_ACC_TYPE
            '選択肢の下限（制限なし時）
            Public LowSelection As Integer
            'ツリー表示 (0: 表示しない)
            Public IsVisibleTree_Parameter As Integer
            Public IsVisibleTree_LadderLD As Integer
            Public IsVisibleTree_LadderST As Integer
            Public IsVisibleTree_Debug As Integer
            Public IsVisibleTree_Monitor As Integer
            Public IsVisibleTree_Profile As Integer

            ''' <summary>
            ''' リソース1行を解析して追加する（全シリーズ同じ書式）
            ''' </summary>
            Public Sub Add(ByVal line As String, ByVal separator As String, ByVal dllType As DLLType)
                ' StringSplitOptions.None keeps empty fields, so field positions stay aligned. For
                ' example, "a,,b" gives three fields and the empty one takes the field's default.
                Dim fields() As String = line.Split(New String() {separator}, StringSplitOptions.None)
                Dim item As New NeptuneResource()
                ' A missing or non-numeric index defaults to Items.Length, the position the new
                ' entry is about to get.
                item.Index = FieldValue(fields, 0, Items.Length)
                item.KeyName = FieldText(fields, 1)
                item.Name = FieldText(fields, 2)
                item.Mark = FieldText(fields, 3)
                ' For example, the line "5,KEY,Name,M,100,2" gives Index 5, DRegisterAddress 100
                ' and RegisterCount 2. Fields 6 onward are absent, so IRelayAddress is -1 and the
                ' flags are 0.
                item.DRegisterAddress = FieldValue(fields, 4, -1)
                item.RegisterCount = FieldValue(fields, 5, 1)
                item.IRelayAddress = FieldValue(fields, 6, -1)
                item.Attr = FieldValue(fields, 7, 0)
                item.CanRead = FieldValue(fields, 8, 0)
                item.CanWrite = FieldValue(fields, 9, 0)
                item.AccessType = CType(FieldValue(fields, 10, 0), TE_ACC_TYPE)
                item.LowSelection = FieldValue(fields, 11, 0)
                item.IsVisibleTree_Parameter = FieldValue(fields, 12, 0)
                item.IsVisibleTree_LadderLD = FieldValue(fields, 13, 0)
                item.IsVisibleTree_LadderST = FieldValue(fields, 14, 0)
                item.IsVisibleTree_Debug = FieldValue(fields, 15, 0)
                item.IsVisibleTree_Monitor = FieldValue(fields, 16, 0)
                item.IsVisibleTree_Profile = FieldValue(fields, 17, 0)

                ' Items.Length is n before the ReDim, and ReDim Preserve Items(n) makes n + 1
                ' slots. The new entry fills the last one, keeping file order.
                ReDim Preserve Items(Items.Length)
                Items(Items.Length - 1) = item
            End Sub

            ''' <summary>
            ''' アドレスを含むDレジスタ項目を返す（なければ Nothing）. A float covers two
            ''' registers, so its second word finds the same item.
            ''' </summary>
            Public Function GetItem(ByVal Address As Integer) As NeptuneResource
                ' Scans in table order and returns the first hit, so overlapping ranges resolve to
                ' the earlier line. Entries with DRegisterAddress -1 are skipped.
                For Each item As NeptuneResource In Items
                    If item.DRegisterAddress >= 0 AndAlso _
                       Address >= item.DRegisterAddress AndAlso _
                       Address < item.DRegisterAddress + Math.Max(item.RegisterCount, 1) Then
                        Return item
                    End If
                Next
                Return Nothing
            End Function

            ''' <summary>
            ''' 先頭アドレスが一致するDレジスタ項目の位置（なければ -1）
            ''' </summary>
            Public Function GetIndexByDRegisterAddress(ByVal Address As Integer) As Integer
                For i As Integer = 0 To Items.Length - 1
                    If Items(i).IRelayAddress < 0 AndAlso Items(i).DRegisterAddress = Address Then
                        Return i
                    End If
                Next
                Return -1
            End Function

            ''' <summary>
            ''' アドレスが一致するIリレー項目の位置（なければ -1）
            ''' </summary>
            Public Function GetIndexByIRelayAddress(ByVal Address As Integer) As Integer
                For i As Integer = 0 To Items.Length - 1
                    If Items(i).IRelayAddress >= 0 AndAlso Items(i).IRelayAddress = Address Then
                        Return i
                    End If
                Next
                Return -1
            End Function

            ''' <summary>
            ''' Trims the field. A position past the end of the line gives String.Empty, so short
            ''' lines fill the text fields with empty strings.
            ''' </summary>
            Private Shared Function FieldText(ByVal fields() As String, ByVal index As Integer) As String
                If index < fields.Length Then
                    Return fields(index).Trim()
                End If
                Return String.Empty
            End Function

            Private Shared Function FieldValue(ByVal fields() As String, ByVal index As Integer, ByVal defaultValue As Integer) As Integer
                Dim value As Integer
                ' Integer.TryParse accepts the trimmed text only as a whole integer. "12" gives
                ' 12, while "", "1.5" or an overflowing number gives the default.
                If index < fields.Length AndAlso Integer.TryParse(fields(index).Trim(), value) Then
                    Return value
                End If
                Return defaultValue
            End Function
        End Class

        ''' <summary>
        ''' 機種とDLLシリーズの対応. The Shared functions map the model code of the system data
        ''' (SYS_MODEL, SYS_TYPE1) to its series and to the user file extension and file dialog
        ''' filter of that series. An instance holds the DLL name of each series; it is saved by
        ''' XmlSerializer inside L5AProperty and handed to the LLP plug-in.
        ''' </summary>
        Class ModelDLLReference

            ''' <summary>
            ''' DLL名とシリーズ (Series: DLLType value)
            ''' </summary>
            Class DLLNameSeriesItem
                ''' <summary>
                ''' DLLName is the name of the parameter DLL, as in the fourth column of
                ''' SeriesTable.
                ''' </summary>
                Public Property DLLName() As String
                ''' <summary>
                ''' An Integer rather than DLLType, so XmlSerializer writes the number, not an enum
                ''' name. Compare it with CInt of a DLLType.
                ''' </summary>
                Public Property Series() As Integer
            End Class

            'シリーズ, ファイル拡張子, 表示名, パラメータDLL名（シリーズ一覧の順）
            Private Shared ReadOnly SeriesTable(,) As Object = { _
                {DLLType.UT50A, ".UT50A", "UT50A", "NPTPAR_UT50A"}, _
                {DLLType.UT30A, ".UT30A", "UT30A", "NPTPAR_UT30A"}, _
                {DLLType.UM30A, ".UM30A", "UM30A", "NPTPAR_UM30A"}, _
                {DLLType.UP50A, ".UP50A", "UP50A", "NPTPAR_UP50A"}, _
                {DLLType.UP35A, ".UP30A", "UP30A", "NPTPAR_UP30A"}, _
                {DLLType.UT30L, ".UT30L", "UT30L", "NPTPAR_UT30L"}, _
                {DLLType.UT70A, ".UT70A", "UT70A", "NPTPAR_UT70A"}, _
                {DLLType.UT30J, ".UT30J", "UT30J", "NPTPAR_UT30J"}, _
                {DLLType.UT30DDISCRETE, ".UT30D", "UT30D", "NPTPAR_UT30D"}, _
                {DLLType.UT30DACQU, ".UT30DE", "UT30D Entry", "NPTPAR_UT30DE"}}

            Sub New()
                ' New leaves the list empty. Only Initialize fills it with the defaults.
                DLLNameSeries = New List(Of DLLNameSeriesItem)
            End Sub

            'DLL名とシリーズの一覧
            Public Property DLLNameSeries() As List(Of DLLNameSeriesItem)

            ''' <summary>
            ''' 既定の対応に戻す (the parameter DLL of each series and the configuration DLL)
            ''' </summary>
            Public Sub Initialize()
                ' Replaces the list rather than clearing it, so a list handed out earlier keeps
                ' its old items. The result is the ten SeriesTable rows in table order followed by
                ' the configuration entry, eleven items.
                DLLNameSeries = New List(Of DLLNameSeriesItem)
                For i As Integer = 0 To SeriesTable.GetLength(0) - 1
                    Dim item As New DLLNameSeriesItem()
                    item.DLLName = CStr(SeriesTable(i, 3))
                    item.Series = CInt(SeriesTable(i, 0))
                    DLLNameSeries.Add(item)
                Next
                Dim cfg As New DLLNameSeriesItem()
                cfg.DLLName = "NPTPAR_CFG"
                cfg.Series = DLLType.CFG
                DLLNameSeries.Add(cfg)
            End Sub

            ''' <summary>
            ''' 機種コードからシリーズを返す（不明な機種は None）.
            ''' 0, 1: UT50A; 2, 3: UT30A (SYS_TYPE1 6: UT30J, 3: UT30L, 5: UT32E); 5: UM30A;
            ''' 6, 7: UP50A; 8, 9: UP35A; 10, 11: UT70A.
            ''' </summary>
            Public Shared Function GetSeriesByModel(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As DLLType
                ' Only SYS_MODEL 2 and 3 consult SYS_TYPE1. For example, model 3 with type 1 equal
                ' to 5 gives UT32E (12), and model 3 with type 1 equal to 0 gives UT30A. Model 4
                ' and any code above 11 give None.
                Select Case SYS_MODEL
                    Case 0, 1
                        Return DLLType.UT50A
                    Case 2, 3
                        Select Case SYS_TYPE1
                            Case 6
                                Return DLLType.UT30J
                            Case 3
                                Return DLLType.UT30L
                            Case 5
                                Return DLLType.UT32E
                            Case Else
                                Return DLLType.UT30A
                        End Select
                    Case 5
                        Return DLLType.UM30A
                    Case 6, 7
                        Return DLLType.UP50A
                    Case 8, 9
                        Return DLLType.UP35A
                    Case 10, 11
                        Return DLLType.UT70A
                    Case Else
                        Return DLLType.None
                End Select
            End Function

            ''' <summary>
            ''' 機種のファイル拡張子（先頭の "." を含む. 不明な機種は空文字）
            ''' </summary>
            Public Shared Function GetExtentionByModel(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As String
                ' UT32E and None are not in SeriesTable, so IndexOfSeries returns -1 and the
                ' result is String.Empty. For example, model 2 with type 1 equal to 5 has no
                ' extension.
                Dim row As Integer = IndexOfSeries(GetSeriesByModel(SYS_MODEL, SYS_TYPE1))
                If row < 0 Then
                    Return String.Empty
                End If
                ' Column 1 holds the extension with its leading dot, as the file name would end,
                ' for example ".UT50A".
                Return CStr(SeriesTable(row, 1))
            End Function

            ''' <summary>
            ''' 機種のファイルダイアログフィルタ（不明な機種は空文字）
            ''' </summary>
            Public Shared Function GetFilterByModel(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As String
                ' Same lookup as GetExtentionByModel, with the same empty result for series
                ' outside the table.
                Dim row As Integer = IndexOfSeries(GetSeriesByModel(SYS_MODEL, SYS_TYPE1))
                If row < 0 Then
                    Return String.Empty
                End If
                Return FilterOf(row)
            End Function

            ''' <summary>
            ''' 全シリーズのフィルタ（UT30J は有効な場合だけ）
            ''' </summary>
            Public Shared Function GetAllFilter(ByVal enabledUT35J As Boolean) As List(Of String)
                Dim result As New List(Of String)
                For i As Integer = 0 To SeriesTable.GetLength(0) - 1
                    ' With enabledUT35J False, the UT30J row is left out and nine of the ten
                    ' filters remain, in table order.
                    If enabledUT35J OrElse DirectCast(SeriesTable(i, 0), DLLType) <> DLLType.UT30J Then
                        result.Add(FilterOf(i))
                    End If
                Next
                Return result
            End Function

            ''' <summary>
            ''' 全シリーズの拡張子（UT30J は有効な場合だけ）
            ''' </summary>
            Public Shared Function GetAllExtension(ByVal enabledUT35J As Boolean) As List(Of String)
                Dim result As New List(Of String)
                For i As Integer = 0 To SeriesTable.GetLength(0) - 1
                    ' Same rule as GetAllFilter, so the extension and filter lists line up item
                    ' for item.
                    If enabledUT35J OrElse DirectCast(SeriesTable(i, 0), DLLType) <> DLLType.UT30J Then
                        result.Add(CStr(SeriesTable(i, 1)))
                    End If
                Next
                Return result
            End Function

            ''' <summary>
            ''' Searches by value, so the row order of SeriesTable affects only the order of the
            ''' GetAll lists.
            ''' </summary>
            Private Shared Function IndexOfSeries(ByVal series As DLLType) As Integer
                For i As Integer = 0 To SeriesTable.GetLength(0) - 1
                    If DirectCast(SeriesTable(i, 0), DLLType) = series Then
                        Return i
                    End If
                Next
                Return -1
            End Function

            Private Shared Function FilterOf(ByVal row As Integer) As String
                Dim ext As String = CStr(SeriesTable(row, 1))
                ' Builds a display|pattern pair in the OpenFileDialog filter form. For example,
                ' the UT50A row gives "UT50A (*.UT50A)|*.UT50A". The GetAllFilter items can be
                ' joined with "|" into one filter.
                Return CStr(SeriesTable(row, 2)) & " (*" & ext & ")|*" & ext
            End Function
        End Class

        ''' <summary>
        ''' フォルダ情報. A new instance carries the default folders: the settings, log and user
        ''' folders under the user's application data folder, the temp folder under the system
        ''' temp folder, and the Table folder beside the program. Each folder is created when it
        ''' is read. Saved by XmlSerializer inside L5AProperty (the user may change UserFileFolder,
        ''' PatternFolder and CustomLadderExportPath).
        ''' </summary>
        Class FolderInfo

            ''' <summary>
            ''' The subfolder name used under both the application data folder and the temp folder.
            ''' </summary>
            Private Const APPLICATION_FOLDER As String = "LL50A"

            Private _settingsFolder As String
            Private _userFileFolder As String
            Private _patternFolder As String
            Private _tableFolder As String
            Private _logFolder As String
            Private _tempFolder As String
            Private _customLadderExportPath As String

            ''' <summary>
            ''' New sets the defaults through Initialize without creating any folder. Folders are
            ''' made only when a property is read.
            ''' </summary>
            Sub New()
                Initialize()
            End Sub

            '設定ファイル
            Public Property SettingsFolder() As String
                Get
                    ' Each read calls Prepare, so reading a folder property may create that folder
                    ' on disk. Setting it does not.
                    Return Prepare(_settingsFolder)
                End Get
                Set(ByVal value As String)
                    _settingsFolder = value
                End Set
            End Property

            'ユーザファイル
            Public Property UserFileFolder() As String
                Get
                    Return Prepare(_userFileFolder)
                End Get
                Set(ByVal value As String)
                    _userFileFolder = value
                End Set
            End Property

            'パターンファイル
            Public Property PatternFolder() As String
                Get
                    Return Prepare(_patternFolder)
                End Get
                Set(ByVal value As String)
                    _patternFolder = value
                End Set
            End Property

            'テーブル（言語一覧, パラメータDLL, ヘルプ）
            Public Property TableFolder() As String
                Get
                    Return Prepare(_tableFolder)
                End Get
                Set(ByVal value As String)
                    _tableFolder = value
                End Set
            End Property

            'ログ
            Public Property LOGFolder() As String
                Get
                    Return Prepare(_logFolder)
                End Get
                Set(ByVal value As String)
                    _logFolder = value
                End Set
            End Property

            '一時ファイル
            Public Property TempFolder() As String
                Get
                    Return Prepare(_tempFolder)
                End Get
                Set(ByVal value As String)
                    _tempFolder = value
                End Set
            End Property

            'カスタムラダーの出力先
            Public Property CustomLadderExportPath() As String
                Get
                    Return Prepare(_customLadderExportPath)
                End Get
                Set(ByVal value As String)
                    _customLadderExportPath = value
                End Set
            End Property

            ''' <summary>
            ''' 既定のフォルダに戻す
            ''' </summary>
            Public Sub Initialize()
                ' SpecialFolder.ApplicationData is the user's roaming application data folder, so
                ' the settings, logs, user files, patterns and ladder exports follow the user.
                Dim appData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), APPLICATION_FOLDER)
                ' Location of the assembly that holds this code, so Table sits beside that file
                ' and not necessarily beside the process's working folder.
                Dim programFolder As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

                _settingsFolder = Path.Combine(appData, "Settings")
                _logFolder = Path.Combine(appData, "Log")
                _userFileFolder = Path.Combine(appData, "UserFile")
                _patternFolder = Path.Combine(appData, "Pattern")
                _customLadderExportPath = Path.Combine(appData, "CustomLadder")
                ' Path.GetTempPath gives the user's temp folder, and the subfolder keeps this
                ' program's temporary files together.
                _tempFolder = Path.Combine(Path.GetTempPath(), APPLICATION_FOLDER)
                _tableFolder = Path.Combine(programFolder, "Table")
            End Sub

            ''' <summary>
            ''' Creates the folder if it does not exist; a folder that cannot be created is
            ''' returned as it is.
            ''' </summary>
            Private Shared Function Prepare(ByVal folder As String) As String
                ' Null or empty paths are returned unchanged without touching the disk.
                ' CreateDirectory does nothing for a folder that exists and creates any missing
                ' parents.
                If Not String.IsNullOrEmpty(folder) Then
                    Try
                        ' Any failure, such as no access, an invalid path or a read-only medium,
                        ' is swallowed, so the caller still gets the path and meets the error on
                        ' its own first use.
                        Directory.CreateDirectory(folder)
                    Catch ex As Exception
                    End Try
                End If
                Return folder
            End Function
        End Class

        ''' <summary>
        ''' MD5 ハッシュ（小文字16進文字列）
        ''' </summary>
        Class MD5

            Public Shared Function getMd5Hash(ByVal input As String) As String
                ' The Using block disposes the hash object after each call. A fresh one per call
                ' means concurrent calls share no hasher.
                Using hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                    ' The input is hashed as UTF-8 bytes, so the same text gives the same hash
                    ' whatever the culture or code page.
                    Dim data() As Byte = hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(input))
                    Dim sb As New System.Text.StringBuilder()
                    For i As Integer = 0 To data.Length - 1
                        ' Format "x2" writes each of the 16 bytes as two lowercase hex digits,
                        ' giving a 32-character string.
                        sb.Append(data(i).ToString("x2"))
                    Next
                    Return sb.ToString()
                End Using
            End Function

            Public Shared Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
                ' Hashes input and compares ordinally without case, so a stored hash in uppercase
                ' hex still matches the lowercase result.
                Return StringComparer.OrdinalIgnoreCase.Compare(getMd5Hash(input), hash) = 0
            End Function
        End Class

        ''' <summary>
        ''' ロケール情報（現在のユーザロケール）
        ''' </summary>
        Class LocaleCheck

            'ロケールID
            Public ReadOnly Property GetLCID() As Integer
                Get
                    ' CurrentCulture is the culture of the calling thread, which normally reflects
                    ' the user's regional settings.
                    Return System.Globalization.CultureInfo.CurrentCulture.LCID
                End Get
            End Property

            '2バイト文字環境（ANSIコードページが 932, 936, 949, 950）か
            Public ReadOnly Property DbcsEnabled() As Boolean
                Get
                    ' ANSICodePage comes from the current culture, not from the system's active
                    ' code page, so the answer follows the user's culture setting.
                    Select Case System.Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage
                        Case 932, 936, 949, 950
                            Return True
                        Case Else
                            Return False
                    End Select
                End Get
            End Property
        End Class
#End Region


        ''' <summary>
        ''' The system data part of the user file: the model code (standard or detail form), the
        ''' parameter version, the control mode, the versions read from the controller and a few
        ''' settings. Stored as one XML file named by GetFileName.
        ''' </summary>
        Class L5A_DataSystem : Implements ICloneable

#Region "Enum"
            ''' <summary>
            ''' モデルコードの形式. SYS_MSTYPE holds the value as an Integer; -1 means not set yet.
            ''' </summary>
            Public Enum SYS_MSTYPES
                '標準
                STANDARD = 0
                ''' <summary>
                ''' STD, Light and MS1 are further names for 0. All of them select the standard code
                ''' in GetModel, GetSYS_TYPE1 and GetSYS_PROG.
                ''' </summary>
                STD = 0
                Light = 0
                MS1 = 0
                '詳細
                DETAIL = 1
                ''' <summary>
                ''' DTL is 1 like DETAIL. Only this value makes the code read SYSCODE_DTL.
                ''' </summary>
                DTL = 1
            End Enum

            ''' <summary>
            ''' SystemdataCheckの種類（実行する操作）
            ''' </summary>
            Public Enum SystemdataCheckType
                ''' <summary>
                ''' SystemdataCheck handles kinds 0 to 13 and 15 to 17. AllCheckPNO_SYS_CHK_SLOW
                ''' (14) and the pattern-file kinds 18 to 23 reach its Case Else and pass.
                ''' </summary>
                Upload_Parameter = 0
                Compare_Parameter = 1
                Upload_Ladder = 2
                Compare_Ladder = 3
                Upload_Pattern = 4
                Compare_Pattern = 5
                Download_All = 6
                Download_Parameter = 7
                Download_Ladder = 8
                Download_Pattern_One = 9
                Download_Pattern = 10
                Delete_Pattern = 11
                Delete_Pattern_One = 12
                Monitor_Ladder = 13
                AllCheckPNO_SYS_CHK_SLOW = 14
                'ファイル比較
                パラーメータチェック = 15
                パターンチェック = 16
                ラダーチェック = 17
                'パターンファイル
                PatternFileRead = 18
                SourcePatternRead = 19
                ClientPatternUpload = 20
                SourcePatternUpload = 21
                ClientPatternDownload = 22
                SourcePatternDownload = 23
            End Enum

            ''' <summary>
            ''' 対応している機種コード (SYS_MODEL). Two codes per series, in the order of
            ''' ModelDLLReference.GetSeriesByModel; a code that is not defined here is not
            ''' supported by this program.
            ''' </summary>
            Public Enum SYS_MODELS
                ''' <summary>
                ''' Code 4 is missing. GetSeriesByModel maps every member listed here to a series,
                ''' and the pairs 0/1, 2/3, 6/7, 8/9 and 10/11 share one series each.
                ''' </summary>
                UT55A = 0
                UT55A_E = 1
                UT35 = 2
                UT35_E = 3
                UM33 = 5
                UP55A = 6
                UP55A_E = 7
                UP35 = 8
                UP35_E = 9
                UT75A = 10
                UT75A_E = 11
            End Enum

            ''' <summary>
            ''' 機種コードの区別 (compared with GetModel). The program controller models (codes 6
            ''' to 9) have step data; AL56RX has constant registers set up before its ladder is
            ''' read.
            ''' </summary>
            Public Enum ModelNo
                ''' <summary>
                ''' AL56RX (4) is the one code outside SYS_MODELS, and GetSeriesByModel gives None
                ''' for it. Values 6 to 9 coincide with UP55A to UP35_E, the UP50A and UP35A series.
                ''' </summary>
                AL56RX = 4
                AL56LS = 6
                AL56XHn50 = 7
                AL56XHn60 = 8
                AL56XRX = 9
            End Enum
#End Region

#Region "Structure"
            ''' <summary>
            ''' モデルコード（標準）
            ''' </summary>
            Public Structure SYSCODE_STD_T
                ''' <summary>
                ''' Integers of a new structure start at 0. ClearCodes relies on this and then sets
                ''' only SYS_TOKU.
                ''' </summary>
                Public SYS_MODEL As Integer
                Public SYS_TYPE1 As Integer
                Public SYS_TYPE2 As Integer
                Public SYS_TYPE3 As Integer
                Public SYS_GUIDE As Integer
                Public SYS_FIXED1 As Integer
                Public SYS_FIXED2 As Integer
                Public SYS_FIXED3 As Integer
                Public SYS_RSPDI As Integer
                Public SYS_LPS As Integer
                Public SYS_PWR As Integer
                Public SYS_TREAT As Integer
                Public SYS_HBA As Integer
                Public SYS_PROG As Integer
                Public SYS_CP As Integer
                ''' <summary>
                ''' The only reference member. ClearCodes sets it to String.Empty, and Equals
                ''' compares it as a string, so Nothing and an empty string would make two codes
                ''' unequal.
                ''' </summary>
                Public SYS_TOKU As String
                ''' <summary>
                ''' Saved and loaded like the rest, but IsEqualsMSCode overwrites it before
                ''' comparing, so it never decides equality.
                ''' </summary>
                Public DUMMY_UT35J As Integer
                Public SYS_RET As Integer
                Public SYS_REMOTE_AI As Integer
                Public SYS_AL As Integer
                Public SYS_PT As Integer
                Public SYS_MDL As Integer
                Public SYS_RSP As Integer
            End Structure

            ''' <summary>
            ''' モデルコード（詳細）
            ''' </summary>
            Public Structure SYSCODE_DTL_T
                ''' <summary>
                ''' The members carry the keys of DET_SYSTEM_DATA_NO except SYS_MSTYPE, but SYS_PROG
                ''' comes after SYS_E4 here, while its index there (13) is before PNO_SYS_E1, so
                ''' copy by name and not by position.
                ''' </summary>
                Public SYS_MODEL As Integer
                Public SYS_TYPE1 As Integer
                Public SYS_TYPE2 As Integer
                Public SYS_TYPE3 As Integer
                Public SYS_GUIDE As Integer
                Public SYS_FIXED As Integer
                Public SYS_OUTPUT1 As Integer
                Public SYS_OUTPUT2 As Integer
                Public SYS_PWR As Integer
                Public SYS_TREAT As Integer
                Public SYS_HBA As Integer
                Public SYS_RET As Integer
                Public SYS_E1 As Integer
                Public SYS_E2 As Integer
                Public SYS_E3 As Integer
                Public SYS_E4 As Integer
                Public SYS_PROG As Integer
                ''' <summary>
                ''' As in the standard code, the only reference member, set to String.Empty by
                ''' ClearCodes.
                ''' </summary>
                Public SYS_TOKU As String
            End Structure
#End Region

#Region "Field"
            ''' <summary>
            ''' モデルコード（標準）. A field, so callers can set its members in place.
            ''' </summary>
            Public SYSCODE_STD As SYSCODE_STD_T
            ''' <summary>
            ''' モデルコード（詳細）
            ''' </summary>
            Public SYSCODE_DTL As SYSCODE_DTL_T
#End Region

#Region "Property"
            'モデルコードの形式 (SYS_MSTYPES, -1: 未設定)
            Public Property SYS_MSTYPE() As Integer
            'パラメータバージョン
            Public Property PARA_VER() As String
            '制御モード
            Public Property CTLMD() As Integer
            'サンプリング周期
            Public Property SMP() As Integer
            'ラダー使用 (1: 使用)
            Public Property LADDER_USE() As Integer
            'データを作成したロケールID
            Public Property LCID() As Integer
            'パスワード (MD5)
            Public Property Password() As String
            'MCUバージョン
            Public Property MCU_VER() As String
            'DCUバージョン
            Public Property DCU_VER() As String
            'ECUバージョン E1～E4
            Public Property ECU_VER_E1() As String
            ''' <summary>
            ''' ECU_VER_E2 to E4 follow ECU_VER_E1. All four are cleared by ClearVersions and saved
            ''' and loaded under their own element names.
            ''' </summary>
            Public Property ECU_VER_E2() As String
            Public Property ECU_VER_E3() As String
            Public Property ECU_VER_E4() As String
            'ハードウェアバージョン
            Public Property SYS_HVER() As String

            ''' <summary>
            ''' Not written to or read from the file.
            ''' </summary>
            Public Property Modified() As Boolean
#End Region

            ''' <summary>
            ''' No model code type yet (-1); the locale is the current culture's, so a saved file
            ''' records where its numbers were written.
            ''' </summary>
            Sub New()
                ' -1 is not DETAIL, so until a type is set GetModel, GetSYS_TYPE1 and GetSYS_PROG
                ' read the standard code.
                SYS_MSTYPE = -1
                PARA_VER = String.Empty
                CTLMD = 0
                SMP = 0
                LADDER_USE = 0
                LCID = System.Globalization.CultureInfo.CurrentCulture.LCID
                Password = String.Empty
                ' Clears the codes and versions through the same helpers as Initialize, so both
                ' paths leave identical empty strings.
                ClearCodes()
                ClearVersions()
                ' Set last, so the assignments above do not leave a new instance marked as
                ' changed.
                Modified = False
            End Sub

#Region "Method"
            ''' <summary>
            ''' Resets both model codes and the versions, then sets the model code and type 1 of
            ''' the first model of the given series (SYS_MODELS in order, type 1 from 0 to 9). An
            ''' unknown series leaves them 0. The other members are kept.
            ''' </summary>
            Public Sub Initialize(ByVal dllType As DLLType)
                ' Both codes are cleared before the search, so a series with no match leaves them
                ' all 0 with empty SYS_TOKU, not the previous model.
                ClearCodes()
                ClearVersions()
                ' Enum.GetValues returns the members sorted by value, so the first match is the
                ' lowest model. For example, UP35A is first found at model 8 with type 1 equal to
                ' 0, and UT30L at model 2 with type 1 equal to 3.
                For Each model As Integer In [Enum].GetValues(GetType(SYS_MODELS))
                    For type1 As Integer = 0 To 9
                        ' Series that GetSeriesByModel never returns for these codes, such as
                        ' UT30DDISCRETE or CFG, find no match, and the codes stay 0.
                        If ModelDLLReference.GetSeriesByModel(model, type1) = dllType Then
                            SYSCODE_STD.SYS_MODEL = model
                            SYSCODE_STD.SYS_TYPE1 = type1
                            SYSCODE_DTL.SYS_MODEL = model
                            SYSCODE_DTL.SYS_TYPE1 = type1
                            ' Ends at the first match, so only one model is written and SYS_MSTYPE
                            ' is untouched.
                            Exit Sub
                        End If
                    Next
                Next
            End Sub

            Private Sub ClearCodes()
                ' New structures reset every member at once, so a member added to a structure
                ' later is cleared without a change here.
                SYSCODE_STD = New SYSCODE_STD_T()
                SYSCODE_STD.SYS_TOKU = String.Empty
                SYSCODE_DTL = New SYSCODE_DTL_T()
                SYSCODE_DTL.SYS_TOKU = String.Empty
            End Sub

            Private Sub ClearVersions()
                MCU_VER = String.Empty
                DCU_VER = String.Empty
                ECU_VER_E1 = String.Empty
                ECU_VER_E2 = String.Empty
                ECU_VER_E3 = String.Empty
                ECU_VER_E4 = String.Empty
                SYS_HVER = String.Empty
            End Sub

            ''' <summary>
            ''' 機種コード: from the detail code when SYS_MSTYPE is 1, else from the standard code.
            ''' </summary>
            Public Function GetModel() As Integer
                ' Only a value of 1 picks the detail code. A value of 0, -1 or any other number
                ' reads the standard code.
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_MODEL
                End If
                Return SYSCODE_STD.SYS_MODEL
            End Function

            ''' <summary>
            ''' タイプ1: from the same code as GetModel.
            ''' </summary>
            Public Function GetSYS_TYPE1() As Integer
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_TYPE1
                End If
                Return SYSCODE_STD.SYS_TYPE1
            End Function

            ''' <summary>
            ''' True when the given model and type 1 belong to the same DLL series as this data.
            ''' </summary>
            Public Function IsEqualsDLLType(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                ' Compares series, not model codes. Model 0 and model 1 both give UT50A and match.
                ' Two unknown models, such as 4 and 12, both give None and also match.
                Return ModelDLLReference.GetSeriesByModel(GetModel(), GetSYS_TYPE1()) = _
                       ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1)
            End Function

            ''' <summary>UT35J (series UT30J)</summary>
            Public Shared Function IsUT35J(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                ' UT35J equals UT30J (7), so this is True for model 2 or 3 with type 1 equal to 6.
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT35J
            End Function

            ''' <summary>UT35L (series UT30L)</summary>
            Public Shared Function IsUT35L(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT35L
            End Function

            ''' <summary>UT35E (series UT32E)</summary>
            Public Shared Function IsUT35E(ByVal SYS_MODEL As Integer, ByVal SYS_TYPE1 As Integer) As Boolean
                ' UT32E is 12, outside the series list, so unlike IsUT35J no alias is involved.
                Return ModelDLLReference.GetSeriesByModel(SYS_MODEL, SYS_TYPE1) = DLLType.UT32E
            End Function

            ''' <summary>
            ''' True when both hold the same model code: the same code type and every member of
            ''' that code equal, except DUMMY_UT35J, which the controller never sends.
            ''' </summary>
            Private Function IsEqualsMSCode(ByVal other As L5A_DataSystem) As Boolean
                ' A standard code and a detail code never match, even with the same model number.
                If SYS_MSTYPE <> other.SYS_MSTYPE Then
                    Return False
                End If
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    ' ValueType.Equals compares every member, including SYS_TOKU by string value,
                    ' so any single difference makes the codes unequal.
                    Return SYSCODE_DTL.Equals(other.SYSCODE_DTL)
                End If
                ' The structure is copied into a local, so overwriting DUMMY_UT35J there leaves
                ' this instance unchanged while making that one member equal to other's.
                Dim code As SYSCODE_STD_T = SYSCODE_STD
                code.DUMMY_UT35J = other.SYSCODE_STD.DUMMY_UT35J
                Return code.Equals(other.SYSCODE_STD)
            End Function

            ''' <summary>
            ''' Checks this data against other (the controller's or another file's) before the
            ''' operation checkType. Compares: the series only; the whole model code; the model
            ''' code and the control mode; for the ladder monitor, other's series is not one
            ''' without it (UT75A, UT35L, UT35J, UT32E); the model code with the ladder in use on both; the
            ''' control mode only; or the pattern items (PatternDataCompare) and the model code.
            ''' Kinds that need no check give True.
            ''' </summary>
            Public Function SystemdataCheck(ByVal other As L5A_DataSystem, ByVal checkType As SystemdataCheckType) As Boolean
                Select Case checkType
                    Case SystemdataCheckType.Compare_Parameter, SystemdataCheckType.Compare_Pattern
                        ' Only the series is compared. For example, a UT55A file against a UT55A_E
                        ' controller passes, since both codes map to UT50A.
                        Return IsEqualsDLLType(other.GetModel(), other.GetSYS_TYPE1())
                    Case SystemdataCheckType.Download_All, SystemdataCheckType.Download_Parameter, _
                         SystemdataCheckType.パラーメータチェック
                        Return IsEqualsMSCode(other)
                    Case SystemdataCheckType.Upload_Parameter, SystemdataCheckType.Upload_Ladder
                        ' The whole model code must match and, in addition, the control mode.
                        Return IsEqualsMSCode(other) AndAlso CTLMD = other.CTLMD
                    Case SystemdataCheckType.Monitor_Ladder
                        ' Only other's series is consulted. This instance's own model does not
                        ' affect the answer.
                        Select Case ModelDLLReference.GetSeriesByModel(other.GetModel(), other.GetSYS_TYPE1())
                            Case DLLType.UT75A, DLLType.UT35L, DLLType.UT35J, DLLType.UT32E
                                Return False
                        End Select
                        Return True
                    Case SystemdataCheckType.Compare_Ladder, SystemdataCheckType.ラダーチェック
                        ' Both sides must have LADDER_USE equal to 1. A value of 0 or 2 on either
                        ' side fails, even when the model codes match.
                        Return IsEqualsMSCode(other) AndAlso LADDER_USE = 1 AndAlso other.LADDER_USE = 1
                    Case SystemdataCheckType.Download_Ladder
                        ' The model code is not compared here at all, only CTLMD.
                        Return CTLMD = other.CTLMD
                    Case SystemdataCheckType.Upload_Pattern, SystemdataCheckType.Download_Pattern, _
                         SystemdataCheckType.Download_Pattern_One, SystemdataCheckType.Delete_Pattern, _
                         SystemdataCheckType.Delete_Pattern_One, SystemdataCheckType.パターンチェック
                        ' The False argument skips the version test. AndAlso stops after a failed
                        ' pattern check, so IsEqualsMSCode runs only when the pattern data fits.
                        Return PatternDataCompare(other, False) AndAlso IsEqualsMSCode(other)
                    Case Else
                        ' Every unlisted kind passes without comparing anything.
                        Return True
                End Select
            End Function

            ''' <summary>
            ''' True when the pattern data of other fits this data: the same series and the same
            ''' program function (SYS_PROG of the code in use). With IsCheckVersion the parameter
            ''' versions must match as well.
            ''' </summary>
            Public Function PatternDataCompare(ByVal other As L5A_DataSystem, ByVal IsCheckVersion As Boolean) As Boolean
                ' The series test comes first, so a program-function match across series still
                ' fails.
                If Not IsEqualsDLLType(other.GetModel(), other.GetSYS_TYPE1()) Then
                    Return False
                End If
                ' Each side reads SYS_PROG from its own code type, so a standard-code file and a
                ' detail-code file can still match here.
                If GetSYS_PROG() <> other.GetSYS_PROG() Then
                    Return False
                End If
                ' String.Equals is ordinal and case-sensitive, and Nothing equals only Nothing.
                If IsCheckVersion AndAlso Not String.Equals(PARA_VER, other.PARA_VER) Then
                    Return False
                End If
                Return True
            End Function

            ''' <summary>
            ''' Follows the same rule as GetModel, so a SYS_MSTYPE of -1 reads the standard code.
            ''' </summary>
            Private Function GetSYS_PROG() As Integer
                If SYS_MSTYPE = SYS_MSTYPES.DETAIL Then
                    Return SYSCODE_DTL.SYS_PROG
                End If
                Return SYSCODE_STD.SYS_PROG
            End Function

            ''' <summary>
            ''' The members are values, strings or structures of them, so a member-wise copy is
            ''' independent. Modified is copied as well.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Return Me.MemberwiseClone()
            End Function

            ''' <summary>
            ''' Returns False if the file is absent or cannot be parsed; this instance is then
            ''' left as it was. A missing element keeps its current value. Modified is not
            ''' changed.
            ''' </summary>
            Public Function Load(ByVal SystemPath As String) As Boolean
                ' An absent file returns at once, before the Try, and no member is touched.
                If System.IO.File.Exists(SystemPath) = False Then
                    Return False
                End If
                Try
                    ' XDocument.Load throws on a missing root or malformed XML, and the Catch
                    ' below turns that into False.
                    Dim root As XElement = XDocument.Load(SystemPath).Root
                    ' Reading into a clone means the current values serve as defaults for missing
                    ' elements. A failure halfway, for example CInt on a non-numeric element,
                    ' leaves this instance unchanged.
                    Dim ReadData As L5A_DataSystem = CType(Me.Clone(), L5A_DataSystem)

                    ' SYS_MSTYPE is read as an integer, so a file value of 1 makes the detail code
                    ' the one in use after the copy-back.
                    ReadData.SYS_MSTYPE = ReadInteger(root, "SYS_MSTYPE", ReadData.SYS_MSTYPE)
                    ReadData.PARA_VER = ReadString(root, "PARA_VER", ReadData.PARA_VER)
                    ReadData.CTLMD = ReadInteger(root, "CTLMD", ReadData.CTLMD)
                    ReadData.SMP = ReadInteger(root, "SMP", ReadData.SMP)
                    ReadData.LADDER_USE = ReadInteger(root, "LADDER_USE", ReadData.LADDER_USE)
                    ReadData.LCID = ReadInteger(root, "LCID", ReadData.LCID)
                    ReadData.Password = ReadString(root, "Password", ReadData.Password)
                    ReadData.MCU_VER = ReadString(root, "MCU_VER", ReadData.MCU_VER)
                    ReadData.DCU_VER = ReadString(root, "DCU_VER", ReadData.DCU_VER)
                    ReadData.ECU_VER_E1 = ReadString(root, "ECU_VER_E1", ReadData.ECU_VER_E1)
                    ReadData.ECU_VER_E2 = ReadString(root, "ECU_VER_E2", ReadData.ECU_VER_E2)
                    ReadData.ECU_VER_E3 = ReadString(root, "ECU_VER_E3", ReadData.ECU_VER_E3)
                    ReadData.ECU_VER_E4 = ReadString(root, "ECU_VER_E4", ReadData.ECU_VER_E4)
                    ReadData.SYS_HVER = ReadString(root, "SYS_HVER", ReadData.SYS_HVER)

                    ' A file without SYSCODE_STD keeps every standard member as it was. The same
                    ' holds for SYSCODE_DTL below.
                    Dim std As XElement = root.Element("SYSCODE_STD")
                    If Not IsNothing(std) Then
                        ' SYSCODE_STD is a field of ReadData, so the With block assigns into
                        ' ReadData's own structure rather than into a copy.
                        With ReadData.SYSCODE_STD
                            .SYS_MODEL = ReadInteger(std, "SYS_MODEL", .SYS_MODEL)
                            .SYS_TYPE1 = ReadInteger(std, "SYS_TYPE1", .SYS_TYPE1)
                            .SYS_TYPE2 = ReadInteger(std, "SYS_TYPE2", .SYS_TYPE2)
                            .SYS_TYPE3 = ReadInteger(std, "SYS_TYPE3", .SYS_TYPE3)
                            .SYS_GUIDE = ReadInteger(std, "SYS_GUIDE", .SYS_GUIDE)
                            .SYS_FIXED1 = ReadInteger(std, "SYS_FIXED1", .SYS_FIXED1)
                            .SYS_FIXED2 = ReadInteger(std, "SYS_FIXED2", .SYS_FIXED2)
                            .SYS_FIXED3 = ReadInteger(std, "SYS_FIXED3", .SYS_FIXED3)
                            .SYS_RSPDI = ReadInteger(std, "SYS_RSPDI", .SYS_RSPDI)
                            .SYS_LPS = ReadInteger(std, "SYS_LPS", .SYS_LPS)
                            .SYS_PWR = ReadInteger(std, "SYS_PWR", .SYS_PWR)
                            .SYS_TREAT = ReadInteger(std, "SYS_TREAT", .SYS_TREAT)
                            .SYS_HBA = ReadInteger(std, "SYS_HBA", .SYS_HBA)
                            .SYS_PROG = ReadInteger(std, "SYS_PROG", .SYS_PROG)
                            .SYS_CP = ReadInteger(std, "SYS_CP", .SYS_CP)
                            ' ReadString returns the element's text, so an empty SYS_TOKU element
                            ' gives String.Empty, not the current value.
                            .SYS_TOKU = ReadString(std, "SYS_TOKU", .SYS_TOKU)
                            .DUMMY_UT35J = ReadInteger(std, "DUMMY_UT35J", .DUMMY_UT35J)
                            .SYS_RET = ReadInteger(std, "SYS_RET", .SYS_RET)
                            .SYS_REMOTE_AI = ReadInteger(std, "SYS_REMOTE_AI", .SYS_REMOTE_AI)
                            .SYS_AL = ReadInteger(std, "SYS_AL", .SYS_AL)
                            .SYS_PT = ReadInteger(std, "SYS_PT", .SYS_PT)
                            .SYS_MDL = ReadInteger(std, "SYS_MDL", .SYS_MDL)
                            .SYS_RSP = ReadInteger(std, "SYS_RSP", .SYS_RSP)
                        End With
                    End If

                    ' The detail code is read whatever SYS_MSTYPE says, so a file can carry both
                    ' codes and switching the type later keeps the other.
                    Dim dtl As XElement = root.Element("SYSCODE_DTL")
                    If Not IsNothing(dtl) Then
                        With ReadData.SYSCODE_DTL
                            .SYS_MODEL = ReadInteger(dtl, "SYS_MODEL", .SYS_MODEL)
                            .SYS_TYPE1 = ReadInteger(dtl, "SYS_TYPE1", .SYS_TYPE1)
                            .SYS_TYPE2 = ReadInteger(dtl, "SYS_TYPE2", .SYS_TYPE2)
                            .SYS_TYPE3 = ReadInteger(dtl, "SYS_TYPE3", .SYS_TYPE3)
                            .SYS_GUIDE = ReadInteger(dtl, "SYS_GUIDE", .SYS_GUIDE)
                            .SYS_FIXED = ReadInteger(dtl, "SYS_FIXED", .SYS_FIXED)
                            .SYS_OUTPUT1 = ReadInteger(dtl, "SYS_OUTPUT1", .SYS_OUTPUT1)
                            .SYS_OUTPUT2 = ReadInteger(dtl, "SYS_OUTPUT2", .SYS_OUTPUT2)
                            .SYS_PWR = ReadInteger(dtl, "SYS_PWR", .SYS_PWR)
                            .SYS_TREAT = ReadInteger(dtl, "SYS_TREAT", .SYS_TREAT)
                            .SYS_HBA = ReadInteger(dtl, "SYS_HBA", .SYS_HBA)
                            .SYS_RET = ReadInteger(dtl, "SYS_RET", .SYS_RET)
                            .SYS_E1 = ReadInteger(dtl, "SYS_E1", .SYS_E1)
                            .SYS_E2 = ReadInteger(dtl, "SYS_E2", .SYS_E2)
                            .SYS_E3 = ReadInteger(dtl, "SYS_E3", .SYS_E3)
                            .SYS_E4 = ReadInteger(dtl, "SYS_E4", .SYS_E4)
                            .SYS_PROG = ReadInteger(dtl, "SYS_PROG", .SYS_PROG)
                            .SYS_TOKU = ReadString(dtl, "SYS_TOKU", .SYS_TOKU)
                        End With
                    End If

                    ' Me cannot be replaced, so the values read are copied back in one go.
                    SYS_MSTYPE = ReadData.SYS_MSTYPE
                    PARA_VER = ReadData.PARA_VER
                    CTLMD = ReadData.CTLMD
                    SMP = ReadData.SMP
                    LADDER_USE = ReadData.LADDER_USE
                    LCID = ReadData.LCID
                    Password = ReadData.Password
                    MCU_VER = ReadData.MCU_VER
                    DCU_VER = ReadData.DCU_VER
                    ECU_VER_E1 = ReadData.ECU_VER_E1
                    ECU_VER_E2 = ReadData.ECU_VER_E2
                    ECU_VER_E3 = ReadData.ECU_VER_E3
                    ECU_VER_E4 = ReadData.ECU_VER_E4
                    SYS_HVER = ReadData.SYS_HVER
                    ' Whole structures are assigned, so each one is replaced by its read copy in
                    ' one step.
                    SYSCODE_STD = ReadData.SYSCODE_STD
                    SYSCODE_DTL = ReadData.SYSCODE_DTL
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Writes every member except Modified to SystemPath (UTF-8), replacing an existing
            ''' file. Numbers are written by XmlConvert (culture invariant).
            ''' </summary>
            Public Function Save(ByVal SystemPath As String) As Boolean
                Try
                    ' Each Integer member becomes element text through LINQ to XML's conversion.
                    ' Element names match those read by Load one for one, so a renamed member
                    ' needs both places changed.
                    Dim std As New XElement("SYSCODE_STD", _
                        New XElement("SYS_MODEL", SYSCODE_STD.SYS_MODEL), _
                        New XElement("SYS_TYPE1", SYSCODE_STD.SYS_TYPE1), _
                        New XElement("SYS_TYPE2", SYSCODE_STD.SYS_TYPE2), _
                        New XElement("SYS_TYPE3", SYSCODE_STD.SYS_TYPE3), _
                        New XElement("SYS_GUIDE", SYSCODE_STD.SYS_GUIDE), _
                        New XElement("SYS_FIXED1", SYSCODE_STD.SYS_FIXED1), _
                        New XElement("SYS_FIXED2", SYSCODE_STD.SYS_FIXED2), _
                        New XElement("SYS_FIXED3", SYSCODE_STD.SYS_FIXED3), _
                        New XElement("SYS_RSPDI", SYSCODE_STD.SYS_RSPDI), _
                        New XElement("SYS_LPS", SYSCODE_STD.SYS_LPS), _
                        New XElement("SYS_PWR", SYSCODE_STD.SYS_PWR), _
                        New XElement("SYS_TREAT", SYSCODE_STD.SYS_TREAT), _
                        New XElement("SYS_HBA", SYSCODE_STD.SYS_HBA), _
                        New XElement("SYS_PROG", SYSCODE_STD.SYS_PROG), _
                        New XElement("SYS_CP", SYSCODE_STD.SYS_CP), _
                        New XElement("SYS_TOKU", SYSCODE_STD.SYS_TOKU), _
                        New XElement("DUMMY_UT35J", SYSCODE_STD.DUMMY_UT35J), _
                        New XElement("SYS_RET", SYSCODE_STD.SYS_RET), _
                        New XElement("SYS_REMOTE_AI", SYSCODE_STD.SYS_REMOTE_AI), _
                        New XElement("SYS_AL", SYSCODE_STD.SYS_AL), _
                        New XElement("SYS_PT", SYSCODE_STD.SYS_PT), _
                        New XElement("SYS_MDL", SYSCODE_STD.SYS_MDL), _
                        New XElement("SYS_RSP", SYSCODE_STD.SYS_RSP))
                    ' Both codes are always written, whichever one SYS_MSTYPE selects.
                    Dim dtl As New XElement("SYSCODE_DTL", _
                        New XElement("SYS_MODEL", SYSCODE_DTL.SYS_MODEL), _
                        New XElement("SYS_TYPE1", SYSCODE_DTL.SYS_TYPE1), _
                        New XElement("SYS_TYPE2", SYSCODE_DTL.SYS_TYPE2), _
                        New XElement("SYS_TYPE3", SYSCODE_DTL.SYS_TYPE3), _
                        New XElement("SYS_GUIDE", SYSCODE_DTL.SYS_GUIDE), _
                        New XElement("SYS_FIXED", SYSCODE_DTL.SYS_FIXED), _
                        New XElement("SYS_OUTPUT1", SYSCODE_DTL.SYS_OUTPUT1), _
                        New XElement("SYS_OUTPUT2", SYSCODE_DTL.SYS_OUTPUT2), _
                        New XElement("SYS_PWR", SYSCODE_DTL.SYS_PWR), _
                        New XElement("SYS_TREAT", SYSCODE_DTL.SYS_TREAT), _
                        New XElement("SYS_HBA", SYSCODE_DTL.SYS_HBA), _
                        New XElement("SYS_RET", SYSCODE_DTL.SYS_RET), _
                        New XElement("SYS_E1", SYSCODE_DTL.SYS_E1), _
                        New XElement("SYS_E2", SYSCODE_DTL.SYS_E2), _
                        New XElement("SYS_E3", SYSCODE_DTL.SYS_E3), _
                        New XElement("SYS_E4", SYSCODE_DTL.SYS_E4), _
                        New XElement("SYS_PROG", SYSCODE_DTL.SYS_PROG), _
                        New XElement("SYS_TOKU", SYSCODE_DTL.SYS_TOKU))
                    ' The root element is named L5A_DataSystem. Load does not check the root's
                    ' name and reads its child elements only.
                    Dim doc As New XDocument(New XElement("L5A_DataSystem", _
                        New XElement("SYS_MSTYPE", SYS_MSTYPE), _
                        std, _
                        dtl, _
                        New XElement("PARA_VER", PARA_VER), _
                        New XElement("CTLMD", CTLMD), _
                        New XElement("SMP", SMP), _
                        New XElement("LADDER_USE", LADDER_USE), _
                        New XElement("LCID", LCID), _
                        New XElement("Password", Password), _
                        New XElement("MCU_VER", MCU_VER), _
                        New XElement("DCU_VER", DCU_VER), _
                        New XElement("ECU_VER_E1", ECU_VER_E1), _
                        New XElement("ECU_VER_E2", ECU_VER_E2), _
                        New XElement("ECU_VER_E3", ECU_VER_E3), _
                        New XElement("ECU_VER_E4", ECU_VER_E4), _
                        New XElement("SYS_HVER", SYS_HVER)))
                    ' Overwrites any existing file. A missing folder or a denied write throws, and
                    ' the Catch returns False.
                    doc.Save(SystemPath)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Function

            ''' <summary>
            ''' Returns current for a missing element. Otherwise it reads the element's text as an
            ''' integer.
            ''' </summary>
            Private Shared Function ReadInteger(ByVal parent As XElement, ByVal name As String, ByVal current As Integer) As Integer
                Dim element As XElement = parent.Element(name)
                If IsNothing(element) Then
                    Return current
                End If
                ' CInt on an XElement uses its explicit conversion, which parses culture
                ' invariantly. "2" gives 2, while "", "1.5" or "x" throws FormatException, which
                ' ends Load with False.
                Return CInt(element)
            End Function

            ''' <summary>
            ''' Friend, so other code in the same assembly can use the same missing-element rule for
            ''' its own XML.
            ''' </summary>
            Friend Shared Function ReadString(ByVal parent As XElement, ByVal name As String, ByVal current As String) As String
                Dim element As XElement = parent.Element(name)
                If IsNothing(element) Then
                    Return current
                End If
                ' Value concatenates all text inside the element, so an element with child
                ' elements returns their joined text.
                Return element.Value
            End Function

            ''' <summary>
            ''' The entry name inside the user file.
            ''' </summary>
            Public Function GetFileName() As String
                ' GetType gives the runtime type, so this instance yields "L5A_DataSystem.xml",
                ' and a derived type would yield its own name.
                Return Me.GetType.Name & ".xml"
            End Function
#End Region

        End Class

    End Interface

End Namespace
