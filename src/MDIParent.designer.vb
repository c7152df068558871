Partial Class MDIParent
    Inherits System.Windows.Forms.Form

    'メモ: 以降のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatternOpen_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpen_Pattern_One_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpen_Pattern_All_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCuttomLadderImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportCustomLadderFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportCustomLadderDirectory = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUserLadderImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTrendDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatternSave_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSave_Pattern_One_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSave_Pattern_All_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVOutput_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCSV_Parameter_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCSV_ALLPattern_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCSV_SelectPattern_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCustomLadderExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportCustomLadderCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportCustomLadderAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUserLadderExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompareFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.UserFileInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserFilePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnvironmentalSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyClipboadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommandPaletteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BodyOperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommandWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LevelParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LevelParameterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LevelEasyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LevelStandardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LevelProfessionalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InputModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LadderProgramNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BurnoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConstantSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEditCustomLadderCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllUploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadParameterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadLadderProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UplpadStepDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Upload_Pattern_One_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Upload_Pattern_All_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllDownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadParameterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadLadderProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadStepDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Download_Pattern_One_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Download_Pattern_All_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.CommunicationCompareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TuningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterMonitorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LadderProgramMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearTrendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatDecimalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatHexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FactoryShipmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserDefalutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserDefaultSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatternDel_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatternDEL_One_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatternDEL_All_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemHelpPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrivateFunctionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReverseMnemonicConversionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnemonicCompiledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoPasswordCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayDLLTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicatonDRegisterCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommDRegCheckOFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommDRegCheckLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommDRegCheckMessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelDLLDefault = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelDefParaVer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelDLLTemp = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelTempParaVer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelCLR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripPanelBottom = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelLeft = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelRight = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelTop = New System.Windows.Forms.ToolStripPanel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonHelpPDF = New System.Windows.Forms.ToolStripButton()
        Me.SubWindowPanel1 = New SubWindowPanel()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.ToolsMenu, Me.CommunicationToolStripMenuItem, Me.MonitorToolStripMenuItem, Me.WindowsMenu, Me.OperationMenu, Me.HelpMenu, Me.DebugMenu})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewWizardToolStripMenuItem, Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.PatternOpen_ToolStripMenuItem, Me.ToolStripMenuItemCuttomLadderImport, Me.ToolStripMenuItemUserLadderImport, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator10, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.SaveTrendDataToolStripMenuItem, Me.PatternSave_ToolStripMenuItem, Me.CSVOutput_ToolStripMenuItem, Me.ToolStripMenuItemCustomLadderExport, Me.ToolStripMenuItemUserLadderExport, Me.ToolStripSeparator4, Me.CompareFilesToolStripMenuItem, Me.ToolStripSeparator11, Me.UserFileInformationToolStripMenuItem, Me.UserFilePasswordToolStripMenuItem, Me.ToolStripSeparator12, Me.PrintToolStripMenuItem, Me.ToolStripSeparator5, Me.EnvironmentalSettingToolStripMenuItem, Me.ToolStripSeparator9, Me.ExitToolStripMenuItem})
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.Name = "FileMenu"
        '
        'NewWizardToolStripMenuItem
        '
        Me.NewWizardToolStripMenuItem.Name = "NewWizardToolStripMenuItem"
        resources.ApplyResources(Me.NewWizardToolStripMenuItem, "NewWizardToolStripMenuItem")
        '
        'NewToolStripMenuItem
        '
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'PatternOpen_ToolStripMenuItem
        '
        Me.PatternOpen_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileOpen_Pattern_One_ToolStripMenuItem, Me.FileOpen_Pattern_All_ToolStripMenuItem})
        resources.ApplyResources(Me.PatternOpen_ToolStripMenuItem, "PatternOpen_ToolStripMenuItem")
        Me.PatternOpen_ToolStripMenuItem.Name = "PatternOpen_ToolStripMenuItem"
        '
        'FileOpen_Pattern_One_ToolStripMenuItem
        '
        Me.FileOpen_Pattern_One_ToolStripMenuItem.Name = "FileOpen_Pattern_One_ToolStripMenuItem"
        resources.ApplyResources(Me.FileOpen_Pattern_One_ToolStripMenuItem, "FileOpen_Pattern_One_ToolStripMenuItem")
        '
        'FileOpen_Pattern_All_ToolStripMenuItem
        '
        Me.FileOpen_Pattern_All_ToolStripMenuItem.Name = "FileOpen_Pattern_All_ToolStripMenuItem"
        resources.ApplyResources(Me.FileOpen_Pattern_All_ToolStripMenuItem, "FileOpen_Pattern_All_ToolStripMenuItem")
        '
        'ToolStripMenuItemCuttomLadderImport
        '
        Me.ToolStripMenuItemCuttomLadderImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemImportCustomLadderFile, Me.ToolStripMenuItemImportCustomLadderDirectory})
        Me.ToolStripMenuItemCuttomLadderImport.Name = "ToolStripMenuItemCuttomLadderImport"
        resources.ApplyResources(Me.ToolStripMenuItemCuttomLadderImport, "ToolStripMenuItemCuttomLadderImport")
        '
        'ToolStripMenuItemImportCustomLadderFile
        '
        Me.ToolStripMenuItemImportCustomLadderFile.Name = "ToolStripMenuItemImportCustomLadderFile"
        resources.ApplyResources(Me.ToolStripMenuItemImportCustomLadderFile, "ToolStripMenuItemImportCustomLadderFile")
        '
        'ToolStripMenuItemImportCustomLadderDirectory
        '
        Me.ToolStripMenuItemImportCustomLadderDirectory.Name = "ToolStripMenuItemImportCustomLadderDirectory"
        resources.ApplyResources(Me.ToolStripMenuItemImportCustomLadderDirectory, "ToolStripMenuItemImportCustomLadderDirectory")
        '
        'ToolStripMenuItemUserLadderImport
        '
        resources.ApplyResources(Me.ToolStripMenuItemUserLadderImport, "ToolStripMenuItemUserLadderImport")
        Me.ToolStripMenuItemUserLadderImport.Name = "ToolStripMenuItemUserLadderImport"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        '
        'SaveTrendDataToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveTrendDataToolStripMenuItem, "SaveTrendDataToolStripMenuItem")
        Me.SaveTrendDataToolStripMenuItem.Name = "SaveTrendDataToolStripMenuItem"
        '
        'PatternSave_ToolStripMenuItem
        '
        Me.PatternSave_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileSave_Pattern_One_ToolStripMenuItem, Me.FileSave_Pattern_All_ToolStripMenuItem})
        resources.ApplyResources(Me.PatternSave_ToolStripMenuItem, "PatternSave_ToolStripMenuItem")
        Me.PatternSave_ToolStripMenuItem.Name = "PatternSave_ToolStripMenuItem"
        '
        'FileSave_Pattern_One_ToolStripMenuItem
        '
        Me.FileSave_Pattern_One_ToolStripMenuItem.Name = "FileSave_Pattern_One_ToolStripMenuItem"
        resources.ApplyResources(Me.FileSave_Pattern_One_ToolStripMenuItem, "FileSave_Pattern_One_ToolStripMenuItem")
        '
        'FileSave_Pattern_All_ToolStripMenuItem
        '
        Me.FileSave_Pattern_All_ToolStripMenuItem.Name = "FileSave_Pattern_All_ToolStripMenuItem"
        resources.ApplyResources(Me.FileSave_Pattern_All_ToolStripMenuItem, "FileSave_Pattern_All_ToolStripMenuItem")
        '
        'CSVOutput_ToolStripMenuItem
        '
        Me.CSVOutput_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveCSV_Parameter_ToolStripMenuItem, Me.SaveCSV_ALLPattern_ToolStripMenuItem, Me.SaveCSV_SelectPattern_ToolStripMenuItem})
        resources.ApplyResources(Me.CSVOutput_ToolStripMenuItem, "CSVOutput_ToolStripMenuItem")
        Me.CSVOutput_ToolStripMenuItem.Name = "CSVOutput_ToolStripMenuItem"
        '
        'SaveCSV_Parameter_ToolStripMenuItem
        '
        Me.SaveCSV_Parameter_ToolStripMenuItem.Name = "SaveCSV_Parameter_ToolStripMenuItem"
        resources.ApplyResources(Me.SaveCSV_Parameter_ToolStripMenuItem, "SaveCSV_Parameter_ToolStripMenuItem")
        '
        'SaveCSV_ALLPattern_ToolStripMenuItem
        '
        Me.SaveCSV_ALLPattern_ToolStripMenuItem.Name = "SaveCSV_ALLPattern_ToolStripMenuItem"
        resources.ApplyResources(Me.SaveCSV_ALLPattern_ToolStripMenuItem, "SaveCSV_ALLPattern_ToolStripMenuItem")
        '
        'SaveCSV_SelectPattern_ToolStripMenuItem
        '
        Me.SaveCSV_SelectPattern_ToolStripMenuItem.Name = "SaveCSV_SelectPattern_ToolStripMenuItem"
        resources.ApplyResources(Me.SaveCSV_SelectPattern_ToolStripMenuItem, "SaveCSV_SelectPattern_ToolStripMenuItem")
        '
        'ToolStripMenuItemCustomLadderExport
        '
        Me.ToolStripMenuItemCustomLadderExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemExportCustomLadderCommand, Me.ToolStripMenuItemExportCustomLadderAll})
        Me.ToolStripMenuItemCustomLadderExport.Name = "ToolStripMenuItemCustomLadderExport"
        resources.ApplyResources(Me.ToolStripMenuItemCustomLadderExport, "ToolStripMenuItemCustomLadderExport")
        '
        'ToolStripMenuItemExportCustomLadderCommand
        '
        Me.ToolStripMenuItemExportCustomLadderCommand.Name = "ToolStripMenuItemExportCustomLadderCommand"
        resources.ApplyResources(Me.ToolStripMenuItemExportCustomLadderCommand, "ToolStripMenuItemExportCustomLadderCommand")
        '
        'ToolStripMenuItemExportCustomLadderAll
        '
        Me.ToolStripMenuItemExportCustomLadderAll.Name = "ToolStripMenuItemExportCustomLadderAll"
        resources.ApplyResources(Me.ToolStripMenuItemExportCustomLadderAll, "ToolStripMenuItemExportCustomLadderAll")
        '
        'ToolStripMenuItemUserLadderExport
        '
        resources.ApplyResources(Me.ToolStripMenuItemUserLadderExport, "ToolStripMenuItemUserLadderExport")
        Me.ToolStripMenuItemUserLadderExport.Name = "ToolStripMenuItemUserLadderExport"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'CompareFilesToolStripMenuItem
        '
        Me.CompareFilesToolStripMenuItem.Name = "CompareFilesToolStripMenuItem"
        resources.ApplyResources(Me.CompareFilesToolStripMenuItem, "CompareFilesToolStripMenuItem")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'UserFileInformationToolStripMenuItem
        '
        Me.UserFileInformationToolStripMenuItem.Name = "UserFileInformationToolStripMenuItem"
        resources.ApplyResources(Me.UserFileInformationToolStripMenuItem, "UserFileInformationToolStripMenuItem")
        '
        'UserFilePasswordToolStripMenuItem
        '
        Me.UserFilePasswordToolStripMenuItem.Name = "UserFilePasswordToolStripMenuItem"
        resources.ApplyResources(Me.UserFilePasswordToolStripMenuItem, "UserFilePasswordToolStripMenuItem")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'EnvironmentalSettingToolStripMenuItem
        '
        resources.ApplyResources(Me.EnvironmentalSettingToolStripMenuItem, "EnvironmentalSettingToolStripMenuItem")
        Me.EnvironmentalSettingToolStripMenuItem.Name = "EnvironmentalSettingToolStripMenuItem"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.CopyClipboadToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator7, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem, Me.SelectAllToolStripMenuItem, Me.FindToolStripMenuItem, Me.ReplaceToolStripMenuItem})
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'RedoToolStripMenuItem
        '
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'CutToolStripMenuItem
        '
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        '
        'CopyToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        '
        'CopyClipboadToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyClipboadToolStripMenuItem, "CopyClipboadToolStripMenuItem")
        Me.CopyClipboadToolStripMenuItem.Name = "CopyClipboadToolStripMenuItem"
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'InsertRowToolStripMenuItem
        '
        resources.ApplyResources(Me.InsertRowToolStripMenuItem, "InsertRowToolStripMenuItem")
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        '
        'DeleteRowToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteRowToolStripMenuItem, "DeleteRowToolStripMenuItem")
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        '
        'SelectAllToolStripMenuItem
        '
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        '
        'FindToolStripMenuItem
        '
        resources.ApplyResources(Me.FindToolStripMenuItem, "FindToolStripMenuItem")
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        '
        'ReplaceToolStripMenuItem
        '
        resources.ApplyResources(Me.ReplaceToolStripMenuItem, "ReplaceToolStripMenuItem")
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.CommandPaletteToolStripMenuItem, Me.BodyOperationToolStripMenuItem, Me.FileWindowToolStripMenuItem, Me.CommandWindowToolStripMenuItem, Me.RegisterWindowToolStripMenuItem, Me.RegisterMonitorToolStripMenuItem, Me.LevelParametersToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
        '
        'CommandPaletteToolStripMenuItem
        '
        Me.CommandPaletteToolStripMenuItem.Name = "CommandPaletteToolStripMenuItem"
        resources.ApplyResources(Me.CommandPaletteToolStripMenuItem, "CommandPaletteToolStripMenuItem")
        '
        'BodyOperationToolStripMenuItem
        '
        Me.BodyOperationToolStripMenuItem.Name = "BodyOperationToolStripMenuItem"
        resources.ApplyResources(Me.BodyOperationToolStripMenuItem, "BodyOperationToolStripMenuItem")
        '
        'FileWindowToolStripMenuItem
        '
        Me.FileWindowToolStripMenuItem.CheckOnClick = True
        Me.FileWindowToolStripMenuItem.Name = "FileWindowToolStripMenuItem"
        resources.ApplyResources(Me.FileWindowToolStripMenuItem, "FileWindowToolStripMenuItem")
        '
        'CommandWindowToolStripMenuItem
        '
        Me.CommandWindowToolStripMenuItem.Name = "CommandWindowToolStripMenuItem"
        resources.ApplyResources(Me.CommandWindowToolStripMenuItem, "CommandWindowToolStripMenuItem")
        '
        'RegisterWindowToolStripMenuItem
        '
        Me.RegisterWindowToolStripMenuItem.CheckOnClick = True
        Me.RegisterWindowToolStripMenuItem.Name = "RegisterWindowToolStripMenuItem"
        resources.ApplyResources(Me.RegisterWindowToolStripMenuItem, "RegisterWindowToolStripMenuItem")
        '
        'RegisterMonitorToolStripMenuItem
        '
        resources.ApplyResources(Me.RegisterMonitorToolStripMenuItem, "RegisterMonitorToolStripMenuItem")
        Me.RegisterMonitorToolStripMenuItem.Name = "RegisterMonitorToolStripMenuItem"
        '
        'LevelParametersToolStripMenuItem
        '
        Me.LevelParametersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LevelParameterToolStripMenuItem, Me.LevelEasyToolStripMenuItem, Me.LevelStandardToolStripMenuItem, Me.LevelProfessionalToolStripMenuItem})
        Me.LevelParametersToolStripMenuItem.Name = "LevelParametersToolStripMenuItem"
        resources.ApplyResources(Me.LevelParametersToolStripMenuItem, "LevelParametersToolStripMenuItem")
        '
        'LevelParameterToolStripMenuItem
        '
        Me.LevelParameterToolStripMenuItem.Checked = True
        Me.LevelParameterToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LevelParameterToolStripMenuItem.Name = "LevelParameterToolStripMenuItem"
        resources.ApplyResources(Me.LevelParameterToolStripMenuItem, "LevelParameterToolStripMenuItem")
        '
        'LevelEasyToolStripMenuItem
        '
        Me.LevelEasyToolStripMenuItem.Name = "LevelEasyToolStripMenuItem"
        resources.ApplyResources(Me.LevelEasyToolStripMenuItem, "LevelEasyToolStripMenuItem")
        '
        'LevelStandardToolStripMenuItem
        '
        Me.LevelStandardToolStripMenuItem.Name = "LevelStandardToolStripMenuItem"
        resources.ApplyResources(Me.LevelStandardToolStripMenuItem, "LevelStandardToolStripMenuItem")
        '
        'LevelProfessionalToolStripMenuItem
        '
        Me.LevelProfessionalToolStripMenuItem.Name = "LevelProfessionalToolStripMenuItem"
        resources.ApplyResources(Me.LevelProfessionalToolStripMenuItem, "LevelProfessionalToolStripMenuItem")
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InputModeToolStripMenuItem, Me.ProgramCheckToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.LadderProgramNameToolStripMenuItem, Me.BurnoutToolStripMenuItem, Me.ConstantSettingToolStripMenuItem, Me.ToolStripMenuItemEditCustomLadderCommand})
        Me.ToolsMenu.Name = "ToolsMenu"
        resources.ApplyResources(Me.ToolsMenu, "ToolsMenu")
        '
        'InputModeToolStripMenuItem
        '
        Me.InputModeToolStripMenuItem.CheckOnClick = True
        Me.InputModeToolStripMenuItem.Name = "InputModeToolStripMenuItem"
        resources.ApplyResources(Me.InputModeToolStripMenuItem, "InputModeToolStripMenuItem")
        '
        'ProgramCheckToolStripMenuItem
        '
        resources.ApplyResources(Me.ProgramCheckToolStripMenuItem, "ProgramCheckToolStripMenuItem")
        Me.ProgramCheckToolStripMenuItem.Name = "ProgramCheckToolStripMenuItem"
        '
        'OptionsToolStripMenuItem
        '
        resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        '
        'LadderProgramNameToolStripMenuItem
        '
        resources.ApplyResources(Me.LadderProgramNameToolStripMenuItem, "LadderProgramNameToolStripMenuItem")
        Me.LadderProgramNameToolStripMenuItem.Name = "LadderProgramNameToolStripMenuItem"
        '
        'BurnoutToolStripMenuItem
        '
        resources.ApplyResources(Me.BurnoutToolStripMenuItem, "BurnoutToolStripMenuItem")
        Me.BurnoutToolStripMenuItem.Name = "BurnoutToolStripMenuItem"
        '
        'ConstantSettingToolStripMenuItem
        '
        resources.ApplyResources(Me.ConstantSettingToolStripMenuItem, "ConstantSettingToolStripMenuItem")
        Me.ConstantSettingToolStripMenuItem.Name = "ConstantSettingToolStripMenuItem"
        '
        'ToolStripMenuItemEditCustomLadderCommand
        '
        Me.ToolStripMenuItemEditCustomLadderCommand.Name = "ToolStripMenuItemEditCustomLadderCommand"
        resources.ApplyResources(Me.ToolStripMenuItemEditCustomLadderCommand, "ToolStripMenuItemEditCustomLadderCommand")
        '
        'CommunicationToolStripMenuItem
        '
        Me.CommunicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllUploadToolStripMenuItem, Me.UploadParameterToolStripMenuItem, Me.UploadLadderProgramToolStripMenuItem, Me.UplpadStepDataToolStripMenuItem, Me.ToolStripSeparator14, Me.AllDownloadToolStripMenuItem, Me.DownloadParameterToolStripMenuItem, Me.DownloadLadderProgramToolStripMenuItem, Me.DownloadStepDataToolStripMenuItem, Me.ToolStripSeparator15, Me.CommunicationCompareToolStripMenuItem})
        Me.CommunicationToolStripMenuItem.Name = "CommunicationToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationToolStripMenuItem, "CommunicationToolStripMenuItem")
        '
        'AllUploadToolStripMenuItem
        '
        resources.ApplyResources(Me.AllUploadToolStripMenuItem, "AllUploadToolStripMenuItem")
        Me.AllUploadToolStripMenuItem.Name = "AllUploadToolStripMenuItem"
        '
        'UploadParameterToolStripMenuItem
        '
        Me.UploadParameterToolStripMenuItem.Name = "UploadParameterToolStripMenuItem"
        resources.ApplyResources(Me.UploadParameterToolStripMenuItem, "UploadParameterToolStripMenuItem")
        '
        'UploadLadderProgramToolStripMenuItem
        '
        Me.UploadLadderProgramToolStripMenuItem.Name = "UploadLadderProgramToolStripMenuItem"
        resources.ApplyResources(Me.UploadLadderProgramToolStripMenuItem, "UploadLadderProgramToolStripMenuItem")
        '
        'UplpadStepDataToolStripMenuItem
        '
        Me.UplpadStepDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Upload_Pattern_One_ToolStripMenuItem, Me.Upload_Pattern_All_ToolStripMenuItem})
        Me.UplpadStepDataToolStripMenuItem.Name = "UplpadStepDataToolStripMenuItem"
        resources.ApplyResources(Me.UplpadStepDataToolStripMenuItem, "UplpadStepDataToolStripMenuItem")
        '
        'Upload_Pattern_One_ToolStripMenuItem
        '
        Me.Upload_Pattern_One_ToolStripMenuItem.Name = "Upload_Pattern_One_ToolStripMenuItem"
        resources.ApplyResources(Me.Upload_Pattern_One_ToolStripMenuItem, "Upload_Pattern_One_ToolStripMenuItem")
        '
        'Upload_Pattern_All_ToolStripMenuItem
        '
        Me.Upload_Pattern_All_ToolStripMenuItem.Name = "Upload_Pattern_All_ToolStripMenuItem"
        resources.ApplyResources(Me.Upload_Pattern_All_ToolStripMenuItem, "Upload_Pattern_All_ToolStripMenuItem")
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'AllDownloadToolStripMenuItem
        '
        resources.ApplyResources(Me.AllDownloadToolStripMenuItem, "AllDownloadToolStripMenuItem")
        Me.AllDownloadToolStripMenuItem.Name = "AllDownloadToolStripMenuItem"
        '
        'DownloadParameterToolStripMenuItem
        '
        Me.DownloadParameterToolStripMenuItem.Name = "DownloadParameterToolStripMenuItem"
        resources.ApplyResources(Me.DownloadParameterToolStripMenuItem, "DownloadParameterToolStripMenuItem")
        '
        'DownloadLadderProgramToolStripMenuItem
        '
        Me.DownloadLadderProgramToolStripMenuItem.Name = "DownloadLadderProgramToolStripMenuItem"
        resources.ApplyResources(Me.DownloadLadderProgramToolStripMenuItem, "DownloadLadderProgramToolStripMenuItem")
        '
        'DownloadStepDataToolStripMenuItem
        '
        Me.DownloadStepDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Download_Pattern_One_ToolStripMenuItem, Me.Download_Pattern_All_ToolStripMenuItem})
        Me.DownloadStepDataToolStripMenuItem.Name = "DownloadStepDataToolStripMenuItem"
        resources.ApplyResources(Me.DownloadStepDataToolStripMenuItem, "DownloadStepDataToolStripMenuItem")
        '
        'Download_Pattern_One_ToolStripMenuItem
        '
        Me.Download_Pattern_One_ToolStripMenuItem.Name = "Download_Pattern_One_ToolStripMenuItem"
        resources.ApplyResources(Me.Download_Pattern_One_ToolStripMenuItem, "Download_Pattern_One_ToolStripMenuItem")
        '
        'Download_Pattern_All_ToolStripMenuItem
        '
        Me.Download_Pattern_All_ToolStripMenuItem.Name = "Download_Pattern_All_ToolStripMenuItem"
        resources.ApplyResources(Me.Download_Pattern_All_ToolStripMenuItem, "Download_Pattern_All_ToolStripMenuItem")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'CommunicationCompareToolStripMenuItem
        '
        Me.CommunicationCompareToolStripMenuItem.Name = "CommunicationCompareToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationCompareToolStripMenuItem, "CommunicationCompareToolStripMenuItem")
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TuningToolStripMenuItem, Me.RegisterMonitorToolStripMenuItem1, Me.LadderProgramMonitorToolStripMenuItem, Me.ToolStripSeparator16, Me.ClearTrendToolStripMenuItem, Me.DisplayFormatToolStripMenuItem, Me.DetailDisplayToolStripMenuItem})
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        resources.ApplyResources(Me.MonitorToolStripMenuItem, "MonitorToolStripMenuItem")
        '
        'TuningToolStripMenuItem
        '
        Me.TuningToolStripMenuItem.Name = "TuningToolStripMenuItem"
        resources.ApplyResources(Me.TuningToolStripMenuItem, "TuningToolStripMenuItem")
        '
        'RegisterMonitorToolStripMenuItem1
        '
        Me.RegisterMonitorToolStripMenuItem1.Name = "RegisterMonitorToolStripMenuItem1"
        resources.ApplyResources(Me.RegisterMonitorToolStripMenuItem1, "RegisterMonitorToolStripMenuItem1")
        '
        'LadderProgramMonitorToolStripMenuItem
        '
        Me.LadderProgramMonitorToolStripMenuItem.Name = "LadderProgramMonitorToolStripMenuItem"
        resources.ApplyResources(Me.LadderProgramMonitorToolStripMenuItem, "LadderProgramMonitorToolStripMenuItem")
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        '
        'ClearTrendToolStripMenuItem
        '
        resources.ApplyResources(Me.ClearTrendToolStripMenuItem, "ClearTrendToolStripMenuItem")
        Me.ClearTrendToolStripMenuItem.Name = "ClearTrendToolStripMenuItem"
        '
        'DisplayFormatToolStripMenuItem
        '
        Me.DisplayFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormatDecimalToolStripMenuItem, Me.FormatHexToolStripMenuItem})
        resources.ApplyResources(Me.DisplayFormatToolStripMenuItem, "DisplayFormatToolStripMenuItem")
        Me.DisplayFormatToolStripMenuItem.Name = "DisplayFormatToolStripMenuItem"
        '
        'FormatDecimalToolStripMenuItem
        '
        Me.FormatDecimalToolStripMenuItem.Name = "FormatDecimalToolStripMenuItem"
        resources.ApplyResources(Me.FormatDecimalToolStripMenuItem, "FormatDecimalToolStripMenuItem")
        '
        'FormatHexToolStripMenuItem
        '
        Me.FormatHexToolStripMenuItem.Name = "FormatHexToolStripMenuItem"
        resources.ApplyResources(Me.FormatHexToolStripMenuItem, "FormatHexToolStripMenuItem")
        '
        'DetailDisplayToolStripMenuItem
        '
        resources.ApplyResources(Me.DetailDisplayToolStripMenuItem, "DetailDisplayToolStripMenuItem")
        Me.DetailDisplayToolStripMenuItem.Name = "DetailDisplayToolStripMenuItem"
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        resources.ApplyResources(Me.CascadeToolStripMenuItem, "CascadeToolStripMenuItem")
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        resources.ApplyResources(Me.TileVerticalToolStripMenuItem, "TileVerticalToolStripMenuItem")
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        resources.ApplyResources(Me.TileHorizontalToolStripMenuItem, "TileHorizontalToolStripMenuItem")
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        resources.ApplyResources(Me.CloseAllToolStripMenuItem, "CloseAllToolStripMenuItem")
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        resources.ApplyResources(Me.ArrangeIconsToolStripMenuItem, "ArrangeIconsToolStripMenuItem")
        '
        'OperationMenu
        '
        Me.OperationMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InitializeToolStripMenuItem, Me.UserDefaultSettingToolStripMenuItem, Me.PatternDel_ToolStripMenuItem})
        Me.OperationMenu.Name = "OperationMenu"
        resources.ApplyResources(Me.OperationMenu, "OperationMenu")
        '
        'InitializeToolStripMenuItem
        '
        Me.InitializeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FactoryShipmentToolStripMenuItem, Me.UserDefalutToolStripMenuItem})
        Me.InitializeToolStripMenuItem.Name = "InitializeToolStripMenuItem"
        resources.ApplyResources(Me.InitializeToolStripMenuItem, "InitializeToolStripMenuItem")
        '
        'FactoryShipmentToolStripMenuItem
        '
        Me.FactoryShipmentToolStripMenuItem.Name = "FactoryShipmentToolStripMenuItem"
        resources.ApplyResources(Me.FactoryShipmentToolStripMenuItem, "FactoryShipmentToolStripMenuItem")
        '
        'UserDefalutToolStripMenuItem
        '
        Me.UserDefalutToolStripMenuItem.Name = "UserDefalutToolStripMenuItem"
        resources.ApplyResources(Me.UserDefalutToolStripMenuItem, "UserDefalutToolStripMenuItem")
        '
        'UserDefaultSettingToolStripMenuItem
        '
        Me.UserDefaultSettingToolStripMenuItem.Name = "UserDefaultSettingToolStripMenuItem"
        resources.ApplyResources(Me.UserDefaultSettingToolStripMenuItem, "UserDefaultSettingToolStripMenuItem")
        '
        'PatternDel_ToolStripMenuItem
        '
        Me.PatternDel_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PatternDEL_One_ToolStripMenuItem, Me.PatternDEL_All_ToolStripMenuItem})
        Me.PatternDel_ToolStripMenuItem.Name = "PatternDel_ToolStripMenuItem"
        resources.ApplyResources(Me.PatternDel_ToolStripMenuItem, "PatternDel_ToolStripMenuItem")
        '
        'PatternDEL_One_ToolStripMenuItem
        '
        Me.PatternDEL_One_ToolStripMenuItem.Name = "PatternDEL_One_ToolStripMenuItem"
        resources.ApplyResources(Me.PatternDEL_One_ToolStripMenuItem, "PatternDEL_One_ToolStripMenuItem")
        '
        'PatternDEL_All_ToolStripMenuItem
        '
        Me.PatternDEL_All_ToolStripMenuItem.Name = "PatternDEL_All_ToolStripMenuItem"
        resources.ApplyResources(Me.PatternDEL_All_ToolStripMenuItem, "PatternDEL_All_ToolStripMenuItem")
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.TableListToolStripMenuItem, Me.ToolStripSeparator13, Me.ToolStripMenuItemHelpPDF})
        Me.HelpMenu.Name = "HelpMenu"
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        '
        'AboutToolStripMenuItem
        '
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        '
        'TableListToolStripMenuItem
        '
        Me.TableListToolStripMenuItem.Name = "TableListToolStripMenuItem"
        resources.ApplyResources(Me.TableListToolStripMenuItem, "TableListToolStripMenuItem")
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ToolStripMenuItemHelpPDF
        '
        resources.ApplyResources(Me.ToolStripMenuItemHelpPDF, "ToolStripMenuItemHelpPDF")
        Me.ToolStripMenuItemHelpPDF.Name = "ToolStripMenuItemHelpPDF"
        '
        'DebugMenu
        '
        Me.DebugMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrivateFunctionToolStripMenuItem, Me.ReverseMnemonicConversionToolStripMenuItem, Me.MnemonicCompiledToolStripMenuItem, Me.NoPasswordCheckToolStripMenuItem, Me.DisplayDLLTypeToolStripMenuItem, Me.CommunicatonDRegisterCheckToolStripMenuItem})
        Me.DebugMenu.Name = "DebugMenu"
        resources.ApplyResources(Me.DebugMenu, "DebugMenu")
        '
        'PrivateFunctionToolStripMenuItem
        '
        Me.PrivateFunctionToolStripMenuItem.Name = "PrivateFunctionToolStripMenuItem"
        resources.ApplyResources(Me.PrivateFunctionToolStripMenuItem, "PrivateFunctionToolStripMenuItem")
        '
        'ReverseMnemonicConversionToolStripMenuItem
        '
        Me.ReverseMnemonicConversionToolStripMenuItem.Name = "ReverseMnemonicConversionToolStripMenuItem"
        resources.ApplyResources(Me.ReverseMnemonicConversionToolStripMenuItem, "ReverseMnemonicConversionToolStripMenuItem")
        '
        'MnemonicCompiledToolStripMenuItem
        '
        Me.MnemonicCompiledToolStripMenuItem.Name = "MnemonicCompiledToolStripMenuItem"
        resources.ApplyResources(Me.MnemonicCompiledToolStripMenuItem, "MnemonicCompiledToolStripMenuItem")
        '
        'NoPasswordCheckToolStripMenuItem
        '
        Me.NoPasswordCheckToolStripMenuItem.Name = "NoPasswordCheckToolStripMenuItem"
        resources.ApplyResources(Me.NoPasswordCheckToolStripMenuItem, "NoPasswordCheckToolStripMenuItem")
        '
        'DisplayDLLTypeToolStripMenuItem
        '
        Me.DisplayDLLTypeToolStripMenuItem.CheckOnClick = True
        Me.DisplayDLLTypeToolStripMenuItem.Name = "DisplayDLLTypeToolStripMenuItem"
        resources.ApplyResources(Me.DisplayDLLTypeToolStripMenuItem, "DisplayDLLTypeToolStripMenuItem")
        '
        'CommunicatonDRegisterCheckToolStripMenuItem
        '
        Me.CommunicatonDRegisterCheckToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommDRegCheckOFFToolStripMenuItem, Me.CommDRegCheckLogFileToolStripMenuItem, Me.CommDRegCheckMessageToolStripMenuItem})
        Me.CommunicatonDRegisterCheckToolStripMenuItem.Name = "CommunicatonDRegisterCheckToolStripMenuItem"
        resources.ApplyResources(Me.CommunicatonDRegisterCheckToolStripMenuItem, "CommunicatonDRegisterCheckToolStripMenuItem")
        '
        'CommDRegCheckOFFToolStripMenuItem
        '
        Me.CommDRegCheckOFFToolStripMenuItem.CheckOnClick = True
        Me.CommDRegCheckOFFToolStripMenuItem.Name = "CommDRegCheckOFFToolStripMenuItem"
        resources.ApplyResources(Me.CommDRegCheckOFFToolStripMenuItem, "CommDRegCheckOFFToolStripMenuItem")
        Me.CommDRegCheckOFFToolStripMenuItem.Tag = "0"
        '
        'CommDRegCheckLogFileToolStripMenuItem
        '
        Me.CommDRegCheckLogFileToolStripMenuItem.CheckOnClick = True
        Me.CommDRegCheckLogFileToolStripMenuItem.Name = "CommDRegCheckLogFileToolStripMenuItem"
        resources.ApplyResources(Me.CommDRegCheckLogFileToolStripMenuItem, "CommDRegCheckLogFileToolStripMenuItem")
        Me.CommDRegCheckLogFileToolStripMenuItem.Tag = "1"
        '
        'CommDRegCheckMessageToolStripMenuItem
        '
        Me.CommDRegCheckMessageToolStripMenuItem.CheckOnClick = True
        Me.CommDRegCheckMessageToolStripMenuItem.Name = "CommDRegCheckMessageToolStripMenuItem"
        resources.ApplyResources(Me.CommDRegCheckMessageToolStripMenuItem, "CommDRegCheckMessageToolStripMenuItem")
        Me.CommDRegCheckMessageToolStripMenuItem.Tag = "2"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.ToolStripProgressBar, Me.ToolStripStatusLabelDLLDefault, Me.ToolStripStatusLabelDefParaVer, Me.ToolStripStatusLabelDLLTemp, Me.ToolStripStatusLabelTempParaVer, Me.ToolStripStatusLabelCLR})
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.Name = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        resources.ApplyResources(Me.ToolStripStatusLabel, "ToolStripStatusLabel")
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        resources.ApplyResources(Me.ToolStripProgressBar, "ToolStripProgressBar")
        '
        'ToolStripStatusLabelDLLDefault
        '
        Me.ToolStripStatusLabelDLLDefault.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelDLLDefault.Name = "ToolStripStatusLabelDLLDefault"
        resources.ApplyResources(Me.ToolStripStatusLabelDLLDefault, "ToolStripStatusLabelDLLDefault")
        '
        'ToolStripStatusLabelDefParaVer
        '
        Me.ToolStripStatusLabelDefParaVer.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelDefParaVer.Name = "ToolStripStatusLabelDefParaVer"
        resources.ApplyResources(Me.ToolStripStatusLabelDefParaVer, "ToolStripStatusLabelDefParaVer")
        '
        'ToolStripStatusLabelDLLTemp
        '
        Me.ToolStripStatusLabelDLLTemp.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelDLLTemp.Name = "ToolStripStatusLabelDLLTemp"
        resources.ApplyResources(Me.ToolStripStatusLabelDLLTemp, "ToolStripStatusLabelDLLTemp")
        '
        'ToolStripStatusLabelTempParaVer
        '
        Me.ToolStripStatusLabelTempParaVer.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelTempParaVer.Name = "ToolStripStatusLabelTempParaVer"
        resources.ApplyResources(Me.ToolStripStatusLabelTempParaVer, "ToolStripStatusLabelTempParaVer")
        '
        'ToolStripStatusLabelCLR
        '
        Me.ToolStripStatusLabelCLR.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelCLR.Name = "ToolStripStatusLabelCLR"
        resources.ApplyResources(Me.ToolStripStatusLabelCLR, "ToolStripStatusLabelCLR")
        '
        'ToolStripPanelBottom
        '
        resources.ApplyResources(Me.ToolStripPanelBottom, "ToolStripPanelBottom")
        Me.ToolStripPanelBottom.Name = "ToolStripPanelBottom"
        Me.ToolStripPanelBottom.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanelBottom.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ToolStripPanelLeft
        '
        resources.ApplyResources(Me.ToolStripPanelLeft, "ToolStripPanelLeft")
        Me.ToolStripPanelLeft.Name = "ToolStripPanelLeft"
        Me.ToolStripPanelLeft.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanelLeft.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'ToolStripPanelRight
        '
        resources.ApplyResources(Me.ToolStripPanelRight, "ToolStripPanelRight")
        Me.ToolStripPanelRight.Name = "ToolStripPanelRight"
        Me.ToolStripPanelRight.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanelRight.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'ToolStripPanelTop
        '
        resources.ApplyResources(Me.ToolStripPanelTop, "ToolStripPanelTop")
        Me.ToolStripPanelTop.Name = "ToolStripPanelTop"
        Me.ToolStripPanelTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanelTop.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'Splitter1
        '
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'ToolStrip
        '
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.ToolStripSeparator2, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.DeleteToolStripButton, Me.ToolStripSeparator8, Me.HelpToolStripButton, Me.ToolStripButtonHelpPDF})
        Me.ToolStrip.Name = "ToolStrip"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
        Me.NewToolStripButton.Name = "NewToolStripButton"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
        Me.CutToolStripButton.Name = "CutToolStripButton"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DeleteToolStripButton, "DeleteToolStripButton")
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.HelpToolStripButton, "HelpToolStripButton")
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        '
        'ToolStripButtonHelpPDF
        '
        Me.ToolStripButtonHelpPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonHelpPDF, "ToolStripButtonHelpPDF")
        Me.ToolStripButtonHelpPDF.Name = "ToolStripButtonHelpPDF"
        '
        'SubWindowPanel1
        '
        resources.ApplyResources(Me.SubWindowPanel1, "SubWindowPanel1")
        Me.SubWindowPanel1.Name = "SubWindowPanel1"
        '
        'MDIParent
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SubWindowPanel1)
        Me.Controls.Add(Me.ToolStripPanelTop)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.ToolStripPanelRight)
        Me.Controls.Add(Me.ToolStripPanelLeft)
        Me.Controls.Add(Me.ToolStripPanelBottom)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
