Partial Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements L5A_MNG.IL5A_Host

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in the other parts of MDIParent can bind to
    ''' these items; for example, TuningToolStripMenuItem_Click starts the tuning monitor without
    ''' the save-data check.
    ''' </summary>
    Friend WithEvents TuningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterMonitorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LadderProgramMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CSVOutput_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayDLLTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabelDLLDefault As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelDLLTemp As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelDefParaVer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelTempParaVer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PatternDel_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PatternDEL_One_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PatternDEL_All_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PatternOpen_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileOpen_Pattern_One_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileOpen_Pattern_All_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PatternSave_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSave_Pattern_One_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSave_Pattern_All_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveCSV_Parameter_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveCSV_ALLPattern_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveCSV_SelectPattern_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each upload and download pattern item, for one pattern or all, first runs
    ''' CheckSaveDataBeforeCommunication and then opens ShowCommunicationDialog with a pattern
    ''' dialog type.
    ''' </summary>
    Friend WithEvents Upload_Pattern_One_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Upload_Pattern_All_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Download_Pattern_One_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Download_Pattern_All_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicatonDRegisterCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommDRegCheckOFFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommDRegCheckLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommDRegCheckMessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCuttomLadderImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCustomLadderExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportCustomLadderFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportCustomLadderDirectory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportCustomLadderCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportCustomLadderAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEditCustomLadderCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabelCLR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButtonHelpPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemHelpPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUserLadderImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUserLadderExport As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' A plain wrapper over _l5aProperty with no checks. The other part also reads _l5aProperty
    ''' directly, for Language and EnabledCustomParameter, so a value set here is seen by both
    ''' paths.
    ''' </summary>
    Public Property L5AProperty() As L5AProperty
        Set
            _l5aProperty = Value
        End Set
        Get
            Return _l5aProperty
        End Get
    End Property

    ''' <summary>
    ''' Setting this changes the strip and the menu check mark together, so they agree. The getter
    ''' reads only StatusStrip.Visible, which WinForms reports as False while the form itself is not
    ''' shown, even after setting True.
    ''' </summary>
    Public Property VisibleStatusBar() As Boolean
        Set
            ' If StatusStrip.Visible is changed anywhere else without this setter, the menu check
            ' mark no longer matches the strip.
            Me.StatusStrip.Visible = Value
            StatusBarToolStripMenuItem.Checked = Value
        End Set
        Get
            Return Me.StatusStrip.Visible
        End Get
    End Property

    ''' <summary>
    ''' Works the same way as VisibleStatusBar, but for the toolbar and its menu check mark.
    ''' </summary>
    Public Property VisibleToolBar() As Boolean
        Set
            ToolStrip.Visible = Value
            ToolBarToolStripMenuItem.Checked = Value
        End Set
        Get
            Return Me.ToolStrip.Visible
        End Get
    End Property

#Region "LL50A L5A_MNG からアクセスする関数等"
    ''' <summary>
    ''' Exposed to the L5A_MNG host interface. Debug mode is whatever the visibility of the debug
    ''' menu reports, so showing or hiding that menu changes the value the plugin sees.
    ''' </summary>
    Public ReadOnly Property DebugMode() As Boolean Implements L5A_MNG.IL5A_Host.DebugMode
        Get
            Return Me.DebugMenu.Visible
        End Get
    End Property

    ''' <summary>
    ''' Read from the check state of the private-function menu item, not from its visibility. The
    ''' value can therefore be True even while DebugMode is False.
    ''' </summary>
    Public ReadOnly Property DebugRegister() As Boolean Implements L5A_MNG.IL5A_Host.DebugRegister
        Get
            Return Me.PrivateFunctionToolStripMenuItem.Checked
        End Get
    End Property

#End Region
End Class
