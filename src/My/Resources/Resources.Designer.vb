Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_COMP_LAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_COMP_LAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_COMP_LADCONST() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_COMP_LADCONST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_COMP_PAR() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_COMP_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_COMP_PTN() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_COMP_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DEL_PTN() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DEL_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DEL_PTN_ONE() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DEL_PTN_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_ALL() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_INIT_FACTRY() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_INIT_FACTRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_INIT_USER() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_INIT_USER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_LAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_LAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_PAR() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_PTN() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_PTN_ONE() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_PTN_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_USERDEF() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_USERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_MNT_LAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_MNT_LAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_MNT_REG() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_MNT_REG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_MNT_TUN() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_MNT_TUN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_ALL() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_LAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_LAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_PAR() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_PTN() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_PTN_ONE() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_PTN_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_SYS() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_SYS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_LINESTATUS() As String
            Get
                Return ResourceManager.GetString("COMMLIST_LINESTATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_MSCODE1() As String
            Get
                Return ResourceManager.GetString("COMMLIST_MSCODE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_MSCODE2() As String
            Get
                Return ResourceManager.GetString("COMMLIST_MSCODE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_SERIAL() As String
            Get
                Return ResourceManager.GetString("COMMLIST_SERIAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMUNICATIONERROR_UNDIFINED() As String
            Get
                Return ResourceManager.GetString("COMMUNICATIONERROR_UNDIFINED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_DIF() As String
            Get
                Return ResourceManager.GetString("COMPARE_DIF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_NUMBER() As String
            Get
                Return ResourceManager.GetString("COMPARE_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_AUTHOR() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_AUTHOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_AUTHOR_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_AUTHOR_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DATE() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DATE_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DATE_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DELV() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DELV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DELV_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DELV_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DEVICE() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DEVICE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DEVICE_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DEVICE_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_FINF() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_FINF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MANUAL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MANUAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MANUAL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MANUAL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MEMO() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MEMO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MODEL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MODEL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MODEL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_ORDER() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_ORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_ORDER_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_ORDER_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_OVERVIEW() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_OVERVIEW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_REV() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_REV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_REV_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_REV_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_SERIAL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_SERIAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_SERIAL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_SERIAL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_USER() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_USER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_USER_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_USER_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DIALOG_TITLE_COMPARE() As String
            Get
                Return ResourceManager.GetString("DIALOG_TITLE_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DLLIMPORT_ERROR_1() As String
            Get
                Return ResourceManager.GetString("DLLIMPORT_ERROR_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DLLIMPORT_ERROR_2() As String
            Get
                Return ResourceManager.GetString("DLLIMPORT_ERROR_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DLLIMPORT_ERROR_3() As String
            Get
                Return ResourceManager.GetString("DLLIMPORT_ERROR_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DLLIMPORT_ERROR_4() As String
            Get
                Return ResourceManager.GetString("DLLIMPORT_ERROR_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DLLIMPORT_ERROR_5() As String
            Get
                Return ResourceManager.GetString("DLLIMPORT_ERROR_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_A_COL0() As String
            Get
                Return ResourceManager.GetString("ERRLIST_A_COL0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_A_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_A_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_A_COL2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_A_COL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_A_COL3() As String
            Get
                Return ResourceManager.GetString("ERRLIST_A_COL3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_A_COL4() As String
            Get
                Return ResourceManager.GetString("ERRLIST_A_COL4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL0() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL3() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL4() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL5() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_B_COL6() As String
            Get
                Return ResourceManager.GetString("ERRLIST_B_COL6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_C_COL0() As String
            Get
                Return ResourceManager.GetString("ERRLIST_C_COL0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_C_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_C_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_C_COL2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_C_COL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_C_TITLE() As String
            Get
                Return ResourceManager.GetString("ERRLIST_C_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL0() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL3() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL4() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_D_COL5() As String
            Get
                Return ResourceManager.GetString("ERRLIST_D_COL5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_E_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_E_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrList_Error() As String
            Get
                Return ResourceManager.GetString("ErrList_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL3() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL4() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_F_COL5() As String
            Get
                Return ResourceManager.GetString("ERRLIST_F_COL5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrList_Worning() As String
            Get
                Return ResourceManager.GetString("ErrList_Worning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LIST_F_TITLE() As String
            Get
                Return ResourceManager.GetString("ERROR_LIST_F_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILE_EXTENSION_PTN3() As String
            Get
                Return ResourceManager.GetString("FILE_EXTENSION_PTN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILE_EXTENSION_PTN5() As String
            Get
                Return ResourceManager.GetString("FILE_EXTENSION_PTN5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILE_EXTENSION_PTNCSV() As String
            Get
                Return ResourceManager.GetString("FILE_EXTENSION_PTNCSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_ALL() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_CSV() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_CSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN3() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN5() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_TXT() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_TXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_TXT_TITLE() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_TXT_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IM_HELP_PDF_DEFAULTPAGE() As String
            Get
                Return ResourceManager.GetString("IM_HELP_PDF_DEFAULTPAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IM_HELP_PDF_FILENAME() As String
            Get
                Return ResourceManager.GetString("IM_HELP_PDF_FILENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ADOBE_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_E_ADOBE_ERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_AUTOCUSTOMLADDER_USE() As String
            Get
                Return ResourceManager.GetString("MSG_E_AUTOCUSTOMLADDER_USE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BAE_ABORT_PARAVERCHECK() As String
            Get
                Return ResourceManager.GetString("MSG_E_BAE_ABORT_PARAVERCHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BAE_DIFF_TOKUTYU() As String
            Get
                Return ResourceManager.GetString("MSG_E_BAE_DIFF_TOKUTYU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DUPLICATE_DLLIMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_E_DUPLICATE_DLLIMPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_DEL_PTN_SELECT() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_DEL_PTN_SELECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_EXIST_PATTERN() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_EXIST_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_INITIALIZE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_INITIALIZE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_READFILE_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_READFILE_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_READFILE_ONE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_READFILE_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_SETUSERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_SETUSERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_USERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_USERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_LADDER_CPCOMMAND_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_LADDER_CPCOMMAND_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOTFILEOPEN_SERIES() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOTFILEOPEN_SERIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTN_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTN_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTN_READ_NG() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTN_READ_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTN_WRITE_NG() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTN_WRITE_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_STOPDOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_STOPDOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_CHANGE_SMP_UT75A() As String
            Get
                Return ResourceManager.GetString("MSG_I_CHANGE_SMP_UT75A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPLETE_DEL_PTN_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPLETE_DEL_PTN_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPLETE_DEL_PTN_SELECT() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPLETE_DEL_PTN_SELECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ABORT_SYSTEMDATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_ABORT_SYSTEMDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CANCEL_LADDER_PASS() As String
            Get
                Return ResourceManager.GetString("MSG_N_CANCEL_LADDER_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHANGE_CTLMD() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHANGE_CTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHANGE_EXTENTION() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHANGE_EXTENTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHANGE_PARAVER() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHANGE_PARAVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKDOWNLOAD_LADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKDOWNLOAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKDOWNLOAD_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKDOWNLOAD_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKMSCODE_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKMSCODE_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKSERIAS_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKSERIAS_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKUPLOAD_LADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKUPLOAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHECKUPLOAD_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHECKUPLOAD_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CHGPARAVER_ISSAVE() As String
            Get
                Return ResourceManager.GetString("MSG_N_CHGPARAVER_ISSAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CLEAR_LADDER_PASS() As String
            Get
                Return ResourceManager.GetString("MSG_N_CLEAR_LADDER_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CLOSEOTHERWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_N_CLOSEOTHERWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPARE_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPARE_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPARE_LIMITER() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPARE_LIMITER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPLETE_SETUSERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPLETE_SETUSERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPLETE_USERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPLETE_USERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPLETEDOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPLETEDOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COMPLETEINITIALIZED() As String
            Get
                Return ResourceManager.GetString("MSG_N_COMPLETEINITIALIZED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CTLMDCHECK_NG() As String
            Get
                Return ResourceManager.GetString("MSG_N_CTLMDCHECK_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DEFF_PARAVER_FILECOMP() As String
            Get
                Return ResourceManager.GetString("MSG_N_DEFF_PARAVER_FILECOMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DELETE_PATTERN_COMP() As String
            Get
                Return ResourceManager.GetString("MSG_N_DELETE_PATTERN_COMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DELETE_USERFILEPASS() As String
            Get
                Return ResourceManager.GetString("MSG_N_DELETE_USERFILEPASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_CSVFILEEXTENTION() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_CSVFILEEXTENTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_CTLMD() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_CTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_CTLMD_DOWNLOAD_PARA() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_CTLMD_DOWNLOAD_PARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_FILEEXTENTION() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_FILEEXTENTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_LADDER_SELECT() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_LADDER_SELECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_LCID() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_LCID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_LCID_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_LCID_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_PASSCONF() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_PASSCONF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DONTEXEC_MODEUSB_ON() As String
            Get
                Return ResourceManager.GetString("MSG_N_DONTEXEC_MODEUSB_ON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DOWNLOAD_PROGNAME_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_N_DOWNLOAD_PROGNAME_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_COMMUNICATION() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_COMMUNICATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_CTLMD() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_CTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_INCETANCE() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_INCETANCE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_LADDER_DONTDOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_LADDER_DONTDOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_LADDER_DONTMONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_LADDER_DONTMONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_LADDER_DOWNLOAD_ADR() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_LADDER_DOWNLOAD_ADR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_Err_MXCode() As String
            Get
                Return ResourceManager.GetString("MSG_N_Err_MXCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_FILENAMECHECK_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_FILENAMECHECK_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INIT_FACTORY() As String
            Get
                Return ResourceManager.GetString("MSG_N_INIT_FACTORY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INIT_USERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_N_INIT_USERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INPUT_CUSTOMLADDERPATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_INPUT_CUSTOMLADDERPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INPUT_PATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_INPUT_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INVALID_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_INVALID_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INVALIDPASSWORDCHAR() As String
            Get
                Return ResourceManager.GetString("MSG_N_INVALIDPASSWORDCHAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ISSAVE_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_N_ISSAVE_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ISSAVE_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_ISSAVE_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ISSAVE_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_N_ISSAVE_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ISSAVE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_ISSAVE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_LIMT_COMPARE_LADDER_SELECT() As String
            Get
                Return ResourceManager.GetString("MSG_N_LIMT_COMPARE_LADDER_SELECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_LIMT_COMPARE_LADDER_UM33() As String
            Get
                Return ResourceManager.GetString("MSG_N_LIMT_COMPARE_LADDER_UM33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_LIMT_COMPARE_PAR() As String
            Get
                Return ResourceManager.GetString("MSG_N_LIMT_COMPARE_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_MODEL_NG_REVUP() As String
            Get
                Return ResourceManager.GetString("MSG_N_MODEL_NG_REVUP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_MONITOR_MODELERR() As String
            Get
                Return ResourceManager.GetString("MSG_N_MONITOR_MODELERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_MONITOR_MODELERR_UT32E() As String
            Get
                Return ResourceManager.GetString("MSG_N_MONITOR_MODELERR_UT32E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_MONITOR_MODELERR_UT35J() As String
            Get
                Return ResourceManager.GetString("MSG_N_MONITOR_MODELERR_UT35J", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_MONITOR_MODELERR_UT35L() As String
            Get
                Return ResourceManager.GetString("MSG_N_MONITOR_MODELERR_UT35L", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NEWPARAVER_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_NEWPARAVER_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTCOMPARE_SERIES() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTCOMPARE_SERIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTDELETE_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTDELETE_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTDOWNLOAD_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTDOWNLOAD_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTDOWNLOAD_SERIES() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTDOWNLOAD_SERIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTEQUALS_SYSTEMDATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTEQUALS_SYSTEMDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTEQUALS_SYSTEMDATA_UT3() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTEQUALS_SYSTEMDATA_UT3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTEXIST_CUSTOMLADDER_PATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTEXIST_CUSTOMLADDER_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTEXIST_PATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTEXIST_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTEXIST_PATTERN_PATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTEXIST_PATTERN_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTFILEREAD_LADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTFILEREAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTFOUND_ADDINSFOLDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTFOUND_ADDINSFOLDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_LADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_PARAVER_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_PARAVER_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_PARAVER_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_PARAVER_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_PARAVER_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_PARAVER_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUPLOAD_LADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUPLOAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUPLOAD_LADDER_SIZE() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUPLOAD_LADDER_SIZE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUPLOAD_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUPLOAD_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUPLOAD_SERIES() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUPLOAD_SERIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUTADVANCED_COMM() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUTADVANCED_COMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTUTADVANCED_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTUTADVANCED_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTWRITABLE_INIT() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTWRITABLE_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTWRITABLE_PATTERN_DEL() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTWRITABLE_PATTERN_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTWRITABLE_SETINIT() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTWRITABLE_SETINIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTWRITABLE_USERINIT() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTWRITABLE_USERINIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTWRITEABLE() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTWRITEABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NPTWRITING_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_N_NPTWRITING_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NPTWRITING_ERR_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_NPTWRITING_ERR_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OLDPARAVER_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_OLDPARAVER_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OVER_LADDER_SIZE() As String
            Get
                Return ResourceManager.GetString("MSG_N_OVER_LADDER_SIZE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OVER40BYTE_FILENAME() As String
            Get
                Return ResourceManager.GetString("MSG_N_OVER40BYTE_FILENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OVERLENGTHPASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_N_OVERLENGTHPASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_READONLY_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_N_READONLY_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_READONLY_FILESAVE() As String
            Get
                Return ResourceManager.GetString("MSG_N_READONLY_FILESAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SAVEFILE() As String
            Get
                Return ResourceManager.GetString("MSG_N_SAVEFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SAVEFILEERROR() As String
            Get
                Return ResourceManager.GetString("MSG_N_SAVEFILEERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SELECT_PRINTRANGE() As String
            Get
                Return ResourceManager.GetString("MSG_N_SELECT_PRINTRANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SET_USERDEF() As String
            Get
                Return ResourceManager.GetString("MSG_N_SET_USERDEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SYS_PROG_CHECK_NG() As String
            Get
                Return ResourceManager.GetString("MSG_N_SYS_PROG_CHECK_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SYSDATAUPDATE() As String
            Get
                Return ResourceManager.GetString("MSG_N_SYSDATAUPDATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_TOKU_PARA_VER() As String
            Get
                Return ResourceManager.GetString("MSG_N_TOKU_PARA_VER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_TOKU_PARA_VER_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_N_TOKU_PARA_VER_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_TOKU_PARA_VER_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_N_TOKU_PARA_VER_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_UNCHANGE_PARAVER() As String
            Get
                Return ResourceManager.GetString("MSG_N_UNCHANGE_PARAVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_WIZARD_CLOSE() As String
            Get
                Return ResourceManager.GetString("MSG_N_WIZARD_CLOSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_WIZARD_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_N_WIZARD_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CHANGE_MSTYPE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CHANGE_MSTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CHECKFILEREAD_PATTERN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CHECKFILEREAD_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CHK_EXISTENCE_PTN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CHK_EXISTENCE_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DEL_PTN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DEL_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DIFF_SMP_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DIFF_SMP_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DIFF_TMU() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DIFF_TMU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD_DEL_PATTERN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD_DEL_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD_PATTERN_ONE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD_PATTERN_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD_PTN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_MONITOR_COMMWRERR() As String
            Get
                Return ResourceManager.GetString("MSG_Q_MONITOR_COMMWRERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_OVERWRITE_PTNOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_OVERWRITE_PTNOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PATTERN_DEL_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PATTERN_DEL_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_ALLSAVE_DELPTN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_ALLSAVE_DELPTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_READ() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_READ_FILE_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_READ_FILE_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_READ_FILE_ONE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_READ_FILE_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_WRITE_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_WRITE_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPLOAD_PARAMETER_SEGT() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPLOAD_PARAMETER_SEGT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPLOAD_PATTERN_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPLOAD_PATTERN_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPLOAD_PATTERN_DEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPLOAD_PATTERN_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_C() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_E() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_I() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_I", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_Q() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NEWFILE() As String
            Get
                Return ResourceManager.GetString("NEWFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NODE_REGISTER() As String
            Get
                Return ResourceManager.GetString("NODE_REGISTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFFLINE() As String
            Get
                Return ResourceManager.GetString("OFFLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ONLINE() As String
            Get
                Return ResourceManager.GetString("ONLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_DEBUGMODE() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_DEBUGMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_INIT_FACTORY() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_INIT_FACTORY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_INIT_USERDEFAULT() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_INIT_USERDEFAULT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_JCI() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_JCI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_LADDER() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_PATTERN() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_SETTING_USERDEFALUT() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_SETTING_USERDEFALUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_USERFILE() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_USERFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_TITLE_CONFIRM() As String
            Get
                Return ResourceManager.GetString("PASS_TITLE_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_TITLE_SETTING() As String
            Get
                Return ResourceManager.GetString("PASS_TITLE_SETTING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_FILE_NAME() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_FILE_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_MODE() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_MODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_PAGE() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_PARAM_VER() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_PARAM_VER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_TITLE_LADDER() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_TITLE_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_TITLE_PARAMETER() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_TITLE_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_TITLE_PATTERN() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_TITLE_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_TYPE() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_UNIT_VER() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_UNIT_VER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_1() As String
            Get
                Return ResourceManager.GetString("PTN_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_2() As String
            Get
                Return ResourceManager.GetString("PTN_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_3() As String
            Get
                Return ResourceManager.GetString("PTN_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_4() As String
            Get
                Return ResourceManager.GetString("PTN_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_5() As String
            Get
                Return ResourceManager.GetString("PTN_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_6() As String
            Get
                Return ResourceManager.GetString("PTN_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_7() As String
            Get
                Return ResourceManager.GetString("PTN_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_8() As String
            Get
                Return ResourceManager.GetString("PTN_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_9() As String
            Get
                Return ResourceManager.GetString("PTN_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_FOLDERBRWSER_DESCRIPTION_LOAD() As String
            Get
                Return ResourceManager.GetString("PTN_FOLDERBRWSER_DESCRIPTION_LOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_FOLDERBRWSER_DESCRIPTION_SAVE() As String
            Get
                Return ResourceManager.GetString("PTN_FOLDERBRWSER_DESCRIPTION_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_FOLDERBRWSER_DESCRIPTION_SAVECSV() As String
            Get
                Return ResourceManager.GetString("PTN_FOLDERBRWSER_DESCRIPTION_SAVECSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_OPENFOLDER_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("PTN_OPENFOLDER_DESCRIPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_SAVEFOLDER_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("PTN_SAVEFOLDER_DESCRIPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_GRPBOX1_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_GRPBOX1_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_GRPBOX1_UPLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_GRPBOX1_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_GRPBOX2_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_GRPBOX2_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_GRPBOX2_UPLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_GRPBOX2_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_LABEL1_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_LABEL1_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_LABEL1_UPLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_LABEL1_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_LABEL2_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_LABEL2_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_LABEL2_UPLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_LABEL2_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_TITLE_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_TITLE_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNDIALOG_TITLE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("PTNDIALOG_TITLE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE1() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE2() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE3() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE4() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE5() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE6() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RESID_DESCRIPTION_GUIDE7() As String
            Get
                Return ResourceManager.GetString("RESID_DESCRIPTION_GUIDE7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_CHANGE_CTLMD() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_CHANGE_CTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_COMMPARAMETER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_COMMPARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_CUSTOMDISP() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_CUSTOMDISP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_LADDER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_PARAMETER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_PATTERN() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_DOWNLOAD_PATTERNSEG() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_DOWNLOAD_PATTERNSEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_ERASING_LADDER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_ERASING_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_ERASING_PATTERN() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_ERASING_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_INIT() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_INIT_SET() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_INIT_SET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_BASEPATTERN() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_BASEPATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_CUSTOMDISP() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_CUSTOMDISP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_LADDER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_LADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_PARAMETER() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_PATTERN() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_PATTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_UPLOAD_PATTERNSEG() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_UPLOAD_PATTERNSEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_MSG_USER_INIT() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG_USER_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_OPENING() As String
            Get
                Return ResourceManager.GetString("STATUS_OPENING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SAVING() As String
            Get
                Return ResourceManager.GetString("STATUS_SAVING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM_C1() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM_C2() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM_C3() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM_C4() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_CUSTOM_C5() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_CUSTOM_C5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_DEFAULT_NAME() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_DEFAULT_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_LAD() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_LAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_PAR() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_STP() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_STP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SUBWIN_FILE_FOLDER_SYS() As String
            Get
                Return ResourceManager.GetString("SUBWIN_FILE_FOLDER_SYS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SYS_ROWHEADER_READONLY() As String
            Get
                Return ResourceManager.GetString("SYS_ROWHEADER_READONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_ONWIZARD() As String
            Get
                Return ResourceManager.GetString("TITLE_ONWIZARD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_PTNLOAD() As String
            Get
                Return ResourceManager.GetString("TITLE_PTNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UT30DSERIES() As String
            Get
                Return ResourceManager.GetString("UT30DSERIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UT30ENTRY() As String
            Get
                Return ResourceManager.GetString("UT30ENTRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UT30JSERIES() As String
            Get
                Return ResourceManager.GetString("UT30JSERIES", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
