' Stand-in of the LAD plug-in (ladder editor, monitor and compiler). The editor and the monitor are
' plain MDI children that list the ladder data they were handed; it is not the real editor. The
' "compiled program" of the stand-in is the step count of each canvas (CompileData).

Imports System.Globalization

''' <summary>
''' ラダー画面 (stand-in). A ladder here is its name, burn-out selections, the step count of each
''' canvas and the constant registers; the compile data holds the step counts (two bytes each,
''' high byte first), so a download and an upload give the canvases back.
''' </summary>
Public Class LAD
    Implements IL5A_LAD

    Public Event CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean) Implements IL5A_LAD.CommRequest
    Public Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus) Implements IL5A_LAD.ClosedMonitor
    Public Event ClosedLadder(ByVal status As IL5A_LAD.LadderStatus) Implements IL5A_LAD.ClosedLadder

    Private Const LINE_HEIGHT As Integer = 16
    Private Const RETRY_MAX As Integer = 1
    Private Const USER_LADDER_FILE As String = "UserLadder.xml"
    Private Const CUSTOM_LADDER_FOLDER As String = "CustomLadder"
    Private Const CUSTOM_LADDER_EXTENSION As String = ".clc"
    Private Const KEY_NAME As String = "Name"
    Private Const KEY_PASSWORD As String = "Password"
    Private Const KEY_STEPNUM As String = "StepNum"
    Private Const KEY_PROGRAM_NAME As String = "ProgramName"
    Private Const KEY_BURNOUT As String = "BurnOut"
    Private Const KEY_CANVAS As String = "Canvas"
    Private Const KEY_DP As String = ".DP"
    ' 定数以外のパラメータ (BurnOutData の順)
    Private Shared ReadOnly BurnOutKeys() As String = {"PNO_PV_BOSEL_STS_L1", "PNO_RSP_BOSEL_STS_L1", "PNO_PV_BOSEL_STS_L2", "PNO_RSP_BOSEL_STS_L2"}

    Private _host As IL5A_Host
    Private _l5aDataSystem As IL5A_Host.L5A_DataSystem
    Private _l5aStatus As IL5A_Host.L5AStatus
    Private _nept As IL5A_Host.NeptuneResource
    Private _ladderData As IL5A_LAD.L5A_DataLadder
    Private _ladderMonitorData As IL5A_LAD.L5A_DataLadder
    Private _ladderSetting As LadderSettings
    Private _printLadderType As Integer
    Private _rvsNimoniccPath As String = String.Empty
    Private _programCheckAction As IL5A_Host.ProgramCheckForAction
    Private _languageProperty As jp.co.welbetor.[Is].LL50A.LanguageList
    ' ラダー画面を開いた時の設定 (InitLadderSetting で戻す)
    Private _savedMaxCustomLadderCommand As Integer
    Private _savedDoubleUT75A As Boolean
    Private _printLine As Integer
    Private _monitorParaVer As String = String.Empty
    ' モニタ行のDレジスタ (行の順, 定数値のみ)
    Private _monitorRegisters As New List(Of Integer)

    Private WithEvents _form As ValueListForm
    Private WithEvents _monitorForm As ValueListForm
    Private WithEvents _debugForm As ValueListForm
    ' カスタムラダーコマンド定義画面と編集中のファイル
    Private WithEvents _customForm As ValueListForm
    Private _customLadderPath As String

#Region "Property"
    Public ReadOnly Property PluginInfo() As IL5A_LAD.PluginInformation Implements IL5A_LAD.PluginInfo
        Get
            Dim info As New IL5A_LAD.PluginInformation()
            info.Name = "LAD (stand-in)"
            info.Version = GetType(LAD).Assembly.GetName().Version
            info.Description = "Ladder editor stand-in"
            Return info
        End Get
    End Property

    Public Property Host() As IL5A_Host Implements IL5A_LAD.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem Implements IL5A_LAD.L5A_DataSystem
        Get
            Return _l5aDataSystem
        End Get
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            _l5aDataSystem = value
        End Set
    End Property

    Public Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_LAD.L5AStatus
        Get
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property

    Public Property Nept() As IL5A_Host.NeptuneResource Implements IL5A_LAD.Nept
        Get
            Return _nept
        End Get
        Set(ByVal value As IL5A_Host.NeptuneResource)
            _nept = value
        End Set
    End Property

    Public Property LadderData() As IL5A_LAD.L5A_DataLadder Implements IL5A_LAD.LadderData
        Get
            Return _ladderData
        End Get
        Set(ByVal value As IL5A_LAD.L5A_DataLadder)
            _ladderData = value
        End Set
    End Property

    Public Property LadderMonitorData() As IL5A_LAD.L5A_DataLadder Implements IL5A_LAD.LadderMonitorData
        Get
            Return _ladderMonitorData
        End Get
        Set(ByVal value As IL5A_LAD.L5A_DataLadder)
            _ladderMonitorData = value
        End Set
    End Property

    Public Property LadderSetting() As LadderSettings Implements IL5A_LAD.LadderSetting
        Get
            Return _ladderSetting
        End Get
        Set(ByVal value As LadderSettings)
            _ladderSetting = value
        End Set
    End Property

    Public Property PrintLadderType() As Integer Implements IL5A_LAD.PrintLadderType
        Get
            Return _printLadderType
        End Get
        Set(ByVal value As Integer)
            _printLadderType = value
        End Set
    End Property

    Public Property RvsNimoniccPath() As String Implements IL5A_LAD.RvsNimoniccPath
        Get
            Return _rvsNimoniccPath
        End Get
        Set(ByVal value As String)
            _rvsNimoniccPath = value
        End Set
    End Property

    Public Property ProgramCheckAction() As IL5A_Host.ProgramCheckForAction Implements IL5A_LAD.ProgramCheckAction
        Get
            Return _programCheckAction
        End Get
        Set(ByVal value As IL5A_Host.ProgramCheckForAction)
            _programCheckAction = value
        End Set
    End Property

    Public Property LanguageProperty() As jp.co.welbetor.[Is].LL50A.LanguageList Implements IL5A_LAD.LanguageProperty
        Get
            Return _languageProperty
        End Get
        Set(ByVal value As jp.co.welbetor.[Is].LL50A.LanguageList)
            _languageProperty = value
        End Set
    End Property

    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_LAD.IsExecute
        Get
            Return IsOpen(_form)
        End Get
    End Property

    Public ReadOnly Property IsMonitorExecute() As Boolean Implements IL5A_LAD.IsMonitorExecute
        Get
            Return IsOpen(_monitorForm)
        End Get
    End Property
#End Region

#Region "Method (forms)"
    ''' <summary>
    ''' Opens the list of LadderData (name, burn-out selections, step counts, constants).
    ''' </summary>
    Public Sub ShowLadderForm() Implements IL5A_LAD.ShowLadderForm
        If Not IsNothing(_ladderSetting) Then
            _savedMaxCustomLadderCommand = _ladderSetting.MaxCustomLadderCommand
            If Not IsNothing(_ladderSetting.LadderOption) Then _savedDoubleUT75A = _ladderSetting.LadderOption.DoubleUT75A
        End If
        If Not IsOpen(_form) Then
            Dim title As String = "Ladder "
            If Not IsNothing(_ladderData) Then title &= _ladderData.ProgramName
            _form = New ValueListForm(title, _host, False)
            _form.Name = "LadderForm"
        End If
        ReloadData()
        _form.Show()
        _form.Activate()
    End Sub

    ''' <summary>
    ''' Opens the ladder monitor: the constants of LadderMonitorData, read from the controller
    ''' through CommRequest ([Read]).
    ''' </summary>
    Public Sub ShowLadderMonitorForm(ByVal monitorParaVer As String) Implements IL5A_LAD.ShowLadderMonitorForm
        _monitorParaVer = monitorParaVer
        If Not IsOpen(_monitorForm) Then
            _monitorForm = New ValueListForm("Ladder monitor " & monitorParaVer, _host, True)
            _monitorForm.Name = "LadderForm"
            _monitorForm.AddButton("Read", AddressOf MonitorRead_Click)
        End If
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        _monitorRegisters.Clear()
        If Not IsNothing(_ladderMonitorData) AndAlso Not IsNothing(_ladderMonitorData.ConstRegister) Then
            For Each item As IL5A_LAD.ConstRegisterItem In _ladderMonitorData.ConstRegister
                If IsNothing(item) Then Continue For
                keys.Add(item.Sign)
                values.Add(item.Data.ToString(CultureInfo.InvariantCulture))
                _monitorRegisters.Add(RegisterOf("PNO_" & item.Sign & "D", monitorParaVer))
            Next
        End If
        _monitorForm.SetRows(keys, values)
        _monitorForm.Show()
        RequestMonitorRead()
    End Sub

    ''' <summary>
    ''' Opens a list of the mnemonic file (RvsNimoniccPath) lines and LadderMonitorData.
    ''' </summary>
    Public Sub ShowLadderDebugForm() Implements IL5A_LAD.ShowLadderDebugForm
        If IsOpen(_debugForm) Then _debugForm.Close()
        _debugForm = New ValueListForm("Ladder debug " & Path.GetFileName(_rvsNimoniccPath), _host, True)
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        AddLadderRows(_ladderMonitorData, keys, values)
        If Not String.IsNullOrEmpty(_rvsNimoniccPath) AndAlso File.Exists(_rvsNimoniccPath) Then
            Dim lines() As String = File.ReadAllLines(_rvsNimoniccPath)
            For i As Integer = 0 To lines.Length - 1
                keys.Add("Line " & (i + 1).ToString())
                values.Add(lines(i))
            Next
        End If
        _debugForm.SetRows(keys, values)
        _debugForm.Show()
    End Sub

    Public Sub ReloadData() Implements IL5A_LAD.ReloadData
        If Not IsOpen(_form) Then Exit Sub
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        AddLadderRows(_ladderData, keys, values)
        _form.SetRows(keys, values)
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_LAD.ChangeImeMode
        Dim mode As ImeMode = ImeMode.NoControl
        If Not IsNothing(_l5aStatus) AndAlso _l5aStatus.DisableImeMode Then
            mode = ImeMode.Disable
        End If
        For Each f As Form In New Form() {_form, _monitorForm, _debugForm}
            If IsOpen(f) Then f.ImeMode = mode
        Next
    End Sub

    ''' <summary>
    ''' The stand-in has no private functions to show or hide.
    ''' </summary>
    Public Sub ChangePrivateFunction() Implements IL5A_LAD.ChangePrivateFunction
    End Sub

    ''' <summary>
    ''' Puts the ladder settings back to what they were when the editor was opened.
    ''' </summary>
    Public Sub InitLadderSetting() Implements IL5A_LAD.InitLadderSetting
        If IsNothing(_ladderSetting) Then Exit Sub
        _ladderSetting.MaxCustomLadderCommand = _savedMaxCustomLadderCommand
        If Not IsNothing(_ladderSetting.LadderOption) Then _ladderSetting.LadderOption.DoubleUT75A = _savedDoubleUT75A
    End Sub

    ''' <summary>
    ''' Ladder monitor replies: the values of the constant registers, in row order.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReturn As IL5A_Host.uCommReceive) Implements IL5A_LAD.CommReturn
        If CommReturn.FuncCode <> IL5A_Host.CommFuncCode.SGET_RANDOM OrElse Not IsOpen(_monitorForm) Then Exit Sub
        If CommReturn.Errcd <> CInt(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS) OrElse IsNothing(CommReturn.DRRecvData) Then Exit Sub
        Dim position As Integer = 0
        For i As Integer = 0 To _monitorRegisters.Count - 1
            If _monitorRegisters(i) < 0 Then Continue For
            If position >= CommReturn.DRRecvData.Length Then Exit For
            Dim value As Double = CommReturn.DRRecvData(position)
            If Not IsNothing(_ladderMonitorData) AndAlso i < _ladderMonitorData.ConstRegister.Length Then
                value = value / 10 ^ _ladderMonitorData.ConstRegister(i).DecimalPlace
            End If
            _monitorForm.SetValue(i, value.ToString(CultureInfo.InvariantCulture))
            position += 1
        Next
    End Sub
#End Region

#Region "Method (print)"
    Public Sub Print_Init() Implements IL5A_LAD.Print_Init
        _printLine = 0
    End Sub

    ''' <summary>
    ''' Prints the ladder rows between headerEnd and footerStart, going on where the last page ended.
    ''' </summary>
    Public Sub GetPrintPage(ByVal data As IL5A_LAD.L5A_DataLadder, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer) Implements IL5A_LAD.GetPrintPage
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        AddLadderRows(data, keys, values)
        Dim y As Integer = headerEnd
        Using font As New Font("Arial", 9)
            While _printLine < keys.Count AndAlso y + LINE_HEIGHT <= footerStart
                e.Graphics.DrawString(keys(_printLine) & vbTab & values(_printLine), font, Brushes.Black, e.MarginBounds.Left, y)
                y += LINE_HEIGHT
                _printLine += 1
            End While
        End Using
        e.HasMorePages = _printLine < keys.Count
    End Sub
#End Region

#Region "Method (data)"
    ''' <summary>
    ''' The editor writes each change into LadderData at once, so there is nothing left to apply.
    ''' </summary>
    Public Function UpdateData(ByVal ladderting As Boolean, ByVal ForceSaveByLadderFunction As Boolean) As Boolean Implements IL5A_LAD.UpdateData
        Return Not IsNothing(_ladderData)
    End Function

    ''' <summary>
    ''' The stand-in canvases hold only step counts, never a custom ladder command.
    ''' </summary>
    Public Function IncludeAutoCreateCustomLadderCommand(ByVal LadderCampasData As IL5A_LAD.LadderClass()) As Boolean Implements IL5A_LAD.IncludeAutoCreateCustomLadderCommand
        Return False
    End Function

    ''' <summary>
    ''' Checks the total step count against the step limit (MaxStepCnt, else PNO_LADDER_MAX_STEP);
    ''' on success CompileData is made from the canvases.
    ''' </summary>
    Public Function ProgramCheck(ByRef LadderData As IL5A_LAD.L5A_DataLadder, ByVal IsShowResult As Boolean, ByVal nrSeries As IL5A_Host.NeptuneResource, ByVal paraVer As String, ByVal DllType As IL5A_Host.DLLType, ByRef flgErrAdr As Boolean) As Boolean Implements IL5A_LAD.ProgramCheck
        flgErrAdr = False
        If IsNothing(LadderData) Then Return False
        Dim limit As Integer = LadderData.MaxStepCnt
        If limit <= 0 AndAlso Not IsNothing(_host) Then
            limit = IL5A_LAD.L5A_DataLadder.GetMaxStepCount(_host, paraVer)
        End If
        Dim total As Integer = 0
        If Not IsNothing(LadderData.LadderCampasData) Then
            For Each canvas As IL5A_LAD.LadderClass In LadderData.LadderCampasData
                If Not IsNothing(canvas) Then total += canvas.StepNum
            Next
        End If
        If limit > 0 AndAlso total > limit Then
            LadderData.CompileData = Nothing
            If IsShowResult AndAlso Not IsNothing(_host) Then
                Dim errList As New IL5A_Host.ErrorList()
                errList.Add(New String() {"1", "Steps", String.Empty, total.ToString(), limit.ToString()})
                _host.ShowErrorListDialog(IL5A_Host.ErrListDataType.Ladder, errList)
            End If
            Return False
        End If
        LadderData.CompileData = EncodeCanvases(LadderData.LadderCampasData)
        Return True
    End Function

    ''' <summary>
    ''' Reads the step counts back from compile data made by ProgramCheck or ConvCompileData.
    ''' </summary>
    Public Function IsConvCompDataToLadderCampasData(ByRef LadderCampasData As IL5A_LAD.LadderClass(), ByVal compData As Byte(), ByVal dllType As IL5A_Host.DLLType, ByVal ParaVer As String, ByVal pMe As IL5A_Host, ByVal searchDllType As IL5A_Host.DLLType, ByVal searchParaVer As String, ByVal RvsCompType As IL5A_LAD.RvsCompileType) As Boolean Implements IL5A_LAD.IsConvCompDataToLadderCampasData
        If IsNothing(compData) Then Return False
        Dim count As Integer = 3
        If Not IsNothing(LadderCampasData) AndAlso LadderCampasData.Length > 0 Then count = LadderCampasData.Length
        If compData.Length < count * 2 Then Return False
        Dim canvas(count - 1) As IL5A_LAD.LadderClass
        For i As Integer = 0 To count - 1
            canvas(i) = New IL5A_LAD.LadderClass()
            canvas(i).StepNum = compData(i * 2) * 256 + compData(i * 2 + 1)
        Next
        LadderCampasData = canvas
        Return True
    End Function

    ''' <summary>
    ''' Ladder: name, burn-out selections and step counts (the compile data is made from them);
    ''' constants: value and
    ''' decimal places of each constant register. Each difference adds a row to errList.
    ''' </summary>
    Public Function Compare(ByVal ladderDataCompareType As IL5A_LAD.L5A_DataLadder.CompareType, ByVal workLadderData As IL5A_LAD.L5A_DataLadder, ByVal tempLadderData As IL5A_LAD.L5A_DataLadder, ByVal workSystemData As IL5A_Host.L5A_DataSystem, ByVal tempSystemData As IL5A_Host.L5A_DataSystem, ByRef errList As IL5A_Host.ErrorList) As Boolean Implements IL5A_LAD.Compare
        If IsNothing(errList) Then errList = New IL5A_Host.ErrorList()
        Dim work As New IL5A_LAD.L5A_DataLadder()
        Dim temp As New IL5A_LAD.L5A_DataLadder()
        If Not IsNothing(workLadderData) Then work = workLadderData
        If Not IsNothing(tempLadderData) Then temp = tempLadderData
        Dim differences As Integer = 0

        Select Case ladderDataCompareType
            Case IL5A_LAD.L5A_DataLadder.CompareType.Consts_File, IL5A_LAD.L5A_DataLadder.CompareType.Consts_Communication
                Dim count As Integer = Math.Max(LengthOf(work.ConstRegister), LengthOf(temp.ConstRegister))
                For i As Integer = 0 To count - 1
                    Dim a As IL5A_LAD.ConstRegisterItem = ItemAt(work.ConstRegister, i)
                    Dim b As IL5A_LAD.ConstRegisterItem = ItemAt(temp.ConstRegister, i)
                    Dim sign As String = "K" & (i + 1).ToString("00")
                    If Not IsNothing(a) Then
                        sign = a.Sign
                    ElseIf Not IsNothing(b) Then
                        sign = b.Sign
                    End If
                    AddDifference(errList, differences, sign, ConstText(a), ConstText(b))
                Next
            Case Else
                AddDifference(errList, differences, KEY_PROGRAM_NAME, work.ProgramName, temp.ProgramName)
                Dim count As Integer = Math.Max(LengthOf(work.BurnOutData), LengthOf(temp.BurnOutData))
                For i As Integer = 0 To count - 1
                    AddDifference(errList, differences, KEY_BURNOUT & "(" & i.ToString() & ")", ValueAt(work.BurnOutData, i), ValueAt(temp.BurnOutData, i))
                Next
                count = Math.Max(LengthOf(work.LadderCampasData), LengthOf(temp.LadderCampasData))
                For i As Integer = 0 To count - 1
                    AddDifference(errList, differences, KEY_CANVAS & "(" & i.ToString() & ")", StepText(work.LadderCampasData, i), StepText(temp.LadderCampasData, i))
                Next
        End Select
        Return differences = 0
    End Function

    ''' <summary>
    ''' The stand-in ladder has no commands, so no CP command is ever used.
    ''' </summary>
    Public Function CheckCPCommand(ByVal LadderCanvasData As IL5A_LAD.LadderClass(), ByVal CanUseCPCommand As Boolean) As Boolean Implements IL5A_LAD.CheckCPCommand
        Return True
    End Function

    ''' <summary>
    ''' Takes the user ladder canvas (index 2) from UserLadder.xml in the folder (written by
    ''' UserLadderExport). False when there is no such file.
    ''' </summary>
    Public Function UserLadderImport(ByVal userFileFolder As String, ByRef ladderData As IL5A_LAD.L5A_DataLadder) As Boolean Implements IL5A_LAD.UserLadderImport
        If IsNothing(ladderData) OrElse String.IsNullOrEmpty(userFileFolder) Then Return False
        Dim file As String = Path.Combine(userFileFolder, USER_LADDER_FILE)
        If Not System.IO.File.Exists(file) Then Return False
        Try
            Dim root As XElement = XDocument.Load(file).Root
            Dim steps As Integer = CInt(root.Element("StepNum"))
            If IsNothing(ladderData.LadderCampasData) OrElse ladderData.LadderCampasData.Length < 3 Then Return False
            If IsNothing(ladderData.LadderCampasData(2)) Then ladderData.LadderCampasData(2) = New IL5A_LAD.LadderClass()
            ladderData.LadderCampasData(2).StepNum = steps
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub UserLadderExport(ByVal userFileFolder As String, ByVal ladderCanvas As IL5A_LAD.LadderClass) Implements IL5A_LAD.UserLadderExport
        If IsNothing(ladderCanvas) OrElse String.IsNullOrEmpty(userFileFolder) Then Exit Sub
        Directory.CreateDirectory(userFileFolder)
        Dim doc As New XDocument(New XElement("UserLadder", New XElement("StepNum", ladderCanvas.StepNum)))
        doc.Save(Path.Combine(userFileFolder, USER_LADDER_FILE))
    End Sub

    ''' <summary>
    ''' The custom ladder files (*.clc) of the CustomLadder folder beside this DLL (none when it is
    ''' absent). A custom ladder file is plain text: Name=, Password= and StepNum= lines.
    ''' </summary>
    Public Function GetListpathCustomLadderFiles(ByVal isAll As Boolean) As List(Of String) Implements IL5A_LAD.GetListpathCustomLadderFiles
        Dim result As New List(Of String)
        Dim folder As String = CustomLadderFolder()
        If Directory.Exists(folder) Then
            result.AddRange(Directory.GetFiles(folder, "*" & CUSTOM_LADDER_EXTENSION).OrderBy(Function(x) x))
            If Not isAll AndAlso Not IsNothing(_ladderSetting) AndAlso _ladderSetting.MaxCustomLadderCommand > 0 AndAlso result.Count > _ladderSetting.MaxCustomLadderCommand Then
                result = result.GetRange(0, _ladderSetting.MaxCustomLadderCommand)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads a custom ladder file and writes it into the CustomLadder folder (same name, .clc).
    ''' </summary>
    Public Function ImportCustomLadderFile(ByVal filePath As String) As Boolean Implements IL5A_LAD.ImportCustomLadderFile
        Dim values As Dictionary(Of String, String) = ReadCustomLadder(filePath)
        If IsNothing(values) Then Return False
        Directory.CreateDirectory(CustomLadderFolder())
        WriteCustomLadder(Path.Combine(CustomLadderFolder(), Path.GetFileNameWithoutExtension(filePath) & CUSTOM_LADDER_EXTENSION), values)
        Return True
    End Function

    Public Function ExportCustomLadderFile(ByVal customLadderPath As String, ByVal exportFolder As String) As Boolean Implements IL5A_LAD.ExportCustomLadderFile
        Dim values As Dictionary(Of String, String) = ReadCustomLadder(customLadderPath)
        If IsNothing(values) OrElse String.IsNullOrEmpty(exportFolder) Then Return False
        Directory.CreateDirectory(exportFolder)
        WriteCustomLadder(Path.Combine(exportFolder, Path.GetFileName(customLadderPath)), values)
        Return True
    End Function

    Public Function GetCustomLadderPassword(ByVal customLadderPath As String) As String Implements IL5A_LAD.GetCustomLadderPassword
        Dim values As Dictionary(Of String, String) = ReadCustomLadder(customLadderPath)
        If IsNothing(values) Then Return String.Empty
        Return values(KEY_PASSWORD)
    End Function

    ''' <summary>
    ''' Lists the command's name and step count; each change is written to the file at once (a new
    ''' file is written when the form opens).
    ''' </summary>
    Public Sub ShowCustomLadderCommandForm(ByVal customLadderPath As String, ByVal password As String) Implements IL5A_LAD.ShowCustomLadderCommandForm
        Dim values As Dictionary(Of String, String) = ReadCustomLadder(customLadderPath)
        If IsNothing(values) Then
            values = New Dictionary(Of String, String)
            values(KEY_NAME) = Path.GetFileNameWithoutExtension(customLadderPath)
            values(KEY_STEPNUM) = "0"
        End If
        values(KEY_PASSWORD) = CStr(IIf(IsNothing(password), String.Empty, password))
        WriteCustomLadder(customLadderPath, values)
        _customLadderPath = customLadderPath
        If IsOpen(_customForm) Then _customForm.Close()
        _customForm = New ValueListForm("Custom ladder command " & Path.GetFileName(customLadderPath), _host, False)
        _customForm.SetRows(New String() {KEY_NAME, KEY_STEPNUM}, New String() {values(KEY_NAME), values(KEY_STEPNUM)})
        _customForm.Show()
        _customForm.Activate()
    End Sub

    ''' <summary>
    ''' "Compiles" a mnemonic file: every line that is not blank and not a comment (';') is a step
    ''' of canvas 0. The result file, when asked for, gives the step count.
    ''' </summary>
    Public Sub ConvCompileData(ByRef stLadder As Byte(), ByVal compilePath As String, ByVal resultPath As String, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal isDebug As Boolean, ByVal isOutputResult As Boolean, ByVal debugStep As Integer) Implements IL5A_LAD.ConvCompileData
        Dim steps As Integer = 0
        If Not String.IsNullOrEmpty(compilePath) AndAlso File.Exists(compilePath) Then
            For Each line As String In File.ReadAllLines(compilePath)
                Dim text As String = line.Trim()
                If text.Length > 0 AndAlso Not text.StartsWith(";") Then steps += 1
            Next
        End If
        Dim canvas(2) As IL5A_LAD.LadderClass
        For i As Integer = 0 To canvas.Length - 1
            canvas(i) = New IL5A_LAD.LadderClass()
        Next
        canvas(0).StepNum = steps
        stLadder = EncodeCanvases(canvas)
        If isOutputResult AndAlso Not String.IsNullOrEmpty(resultPath) Then
            File.WriteAllText(resultPath, "Steps," & steps.ToString() & vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' The stand-in has no custom ladder commands, so any file can be used.
    ''' </summary>
    Public Function CanUseFileCheckByCustomLadder(ByVal ladderData As IL5A_LAD.L5A_DataLadder, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal latestParaVer As String) As Boolean Implements IL5A_LAD.CanUseFileCheckByCustomLadder
        If IsNothing(ladderData) Then Return Not IncludeAutoCreateCustomLadderCommand(Nothing)
        Return Not IncludeAutoCreateCustomLadderCommand(ladderData.LadderCampasData)
    End Function

    ''' <summary>
    ''' Writes the ladder's parameters into the parameter table: the program name, the burn-out
    ''' selections and each constant register (value and decimal places).
    ''' </summary>
    Public Sub WriteParameterData(ByVal ladderData As IL5A_LAD.L5A_DataLadder, ByVal paraVer As String) Implements IL5A_LAD.WriteParameterData
        If IsNothing(ladderData) OrElse IsNothing(_host) Then Exit Sub
        SetByName("PNO_LADDER_NAME", ladderData.ProgramName, paraVer)
        If Not IsNothing(ladderData.BurnOutData) Then
            For i As Integer = 0 To Math.Min(ladderData.BurnOutData.Length, BurnOutKeys.Length) - 1
                SetByName(BurnOutKeys(i), ladderData.BurnOutData(i).ToString(), paraVer)
            Next
        End If
        If Not IsNothing(ladderData.ConstRegister) Then
            For Each item As IL5A_LAD.ConstRegisterItem In ladderData.ConstRegister
                If IsNothing(item) Then Continue For
                If item.ParamNo >= 0 Then
                    _host.PAR_SetParameter(item.ParamNo, item.Data.ToString(CultureInfo.InvariantCulture), paraVer)
                End If
                SetByName("PNO_" & item.Sign & "DP", item.DecimalPlace.ToString(), paraVer)
            Next
        End If
    End Sub
#End Region

#Region "Private"
    Private Shared Function IsOpen(ByVal form As Form) As Boolean
        Return Not IsNothing(form) AndAlso Not form.IsDisposed
    End Function

    Private Sub SetByName(ByVal key As String, ByVal value As String, ByVal paraVer As String)
        Dim pno As Integer
        If _host.PAR_GetParameterNoByName(key, pno, paraVer) Then
            _host.PAR_SetParameter(pno, CStr(IIf(IsNothing(value), String.Empty, value)), paraVer)
        End If
    End Sub

    Private Shared Function CustomLadderFolder() As String
        Return Path.Combine(Path.GetDirectoryName(GetType(LAD).Assembly.Location), CUSTOM_LADDER_FOLDER)
    End Function

    ''' <summary>
    ''' Name, Password and StepNum of a custom ladder file; Nothing when the file is missing or
    ''' lacks a name or a step count.
    ''' </summary>
    Private Shared Function ReadCustomLadder(ByVal filePath As String) As Dictionary(Of String, String)
        If String.IsNullOrEmpty(filePath) OrElse Not File.Exists(filePath) Then Return Nothing
        Dim values As New Dictionary(Of String, String)
        values(KEY_PASSWORD) = String.Empty
        For Each line As String In File.ReadAllLines(filePath)
            Dim separator As Integer = line.IndexOf("="c)
            If separator > 0 Then values(line.Substring(0, separator).Trim()) = line.Substring(separator + 1).Trim()
        Next
        Dim steps As Integer
        If Not values.ContainsKey(KEY_NAME) OrElse Not values.ContainsKey(KEY_STEPNUM) OrElse Not Integer.TryParse(values(KEY_STEPNUM), steps) Then Return Nothing
        Return values
    End Function

    Private Shared Sub WriteCustomLadder(ByVal filePath As String, ByVal values As Dictionary(Of String, String))
        File.WriteAllLines(filePath, New String() {KEY_NAME & "=" & values(KEY_NAME), KEY_PASSWORD & "=" & values(KEY_PASSWORD), KEY_STEPNUM & "=" & values(KEY_STEPNUM)})
    End Sub

    Private Shared Function EncodeCanvases(ByVal canvases As IL5A_LAD.LadderClass()) As Byte()
        If IsNothing(canvases) Then Return New Byte() {}
        Dim bytes(canvases.Length * 2 - 1) As Byte
        For i As Integer = 0 To canvases.Length - 1
            Dim steps As Integer = 0
            If Not IsNothing(canvases(i)) Then steps = canvases(i).StepNum And &HFFFF
            bytes(i * 2) = CByte(steps >> 8)
            bytes(i * 2 + 1) = CByte(steps And &HFF)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' Rows of a ladder: name, burn-out selections, canvas step counts, constants and their DP.
    ''' </summary>
    Private Shared Sub AddLadderRows(ByVal data As IL5A_LAD.L5A_DataLadder, ByVal keys As List(Of String), ByVal values As List(Of String))
        If IsNothing(data) Then Exit Sub
        keys.Add(KEY_PROGRAM_NAME)
        values.Add(data.ProgramName)
        If Not IsNothing(data.BurnOutData) Then
            For i As Integer = 0 To data.BurnOutData.Length - 1
                keys.Add(KEY_BURNOUT & "(" & i.ToString() & ")")
                values.Add(data.BurnOutData(i).ToString())
            Next
        End If
        If Not IsNothing(data.LadderCampasData) Then
            For i As Integer = 0 To data.LadderCampasData.Length - 1
                keys.Add(KEY_CANVAS & "(" & i.ToString() & ")")
                values.Add(StepText(data.LadderCampasData, i))
            Next
        End If
        If Not IsNothing(data.ConstRegister) Then
            For Each item As IL5A_LAD.ConstRegisterItem In data.ConstRegister
                If IsNothing(item) Then Continue For
                keys.Add(item.Sign)
                values.Add(item.Data.ToString(CultureInfo.InvariantCulture))
                keys.Add(item.Sign & KEY_DP)
                values.Add(item.DecimalPlace.ToString())
            Next
        End If
    End Sub

    ''' <summary>
    ''' A changed row of the editor goes into LadderData; a value that does not parse is put back.
    ''' </summary>
    Private Sub _form_ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String) Handles _form.ValueChanged
        If IsNothing(_ladderData) Then Exit Sub
        Dim number As Double
        Dim isNumber As Boolean = Double.TryParse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, number)
        Dim changed As Boolean = False
        If key = KEY_PROGRAM_NAME Then
            _ladderData.ProgramName = value
            changed = True
        ElseIf key.StartsWith(KEY_BURNOUT & "(") AndAlso isNumber Then
            _ladderData.BurnOutData(IndexIn(key)) = CInt(number)
            changed = True
        ElseIf key.StartsWith(KEY_CANVAS & "(") AndAlso isNumber AndAlso number >= 0 Then
            _ladderData.LadderCampasData(IndexIn(key)).StepNum = CInt(number)
            changed = True
        ElseIf Not IsNothing(_ladderData.ConstRegister) AndAlso isNumber Then
            For Each item As IL5A_LAD.ConstRegisterItem In _ladderData.ConstRegister
                If IsNothing(item) Then Continue For
                If key = item.Sign Then
                    item.Data = number
                    changed = True
                ElseIf key = item.Sign & KEY_DP AndAlso number >= 0 Then
                    item.DecimalPlace = CInt(number)
                    changed = True
                End If
            Next
        End If
        If changed Then
            _ladderData.Modified = True
        Else
            ReloadData()
        End If
    End Sub

    Private Sub _form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _form.FormClosed
        RaiseEvent ClosedLadder(New IL5A_LAD.LadderStatus())
    End Sub

    Private Sub _customForm_ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String) Handles _customForm.ValueChanged
        Dim values As Dictionary(Of String, String) = ReadCustomLadder(_customLadderPath)
        If IsNothing(values) Then Exit Sub
        Dim steps As Integer
        If key = KEY_NAME AndAlso value.Trim().Length > 0 Then
            values(KEY_NAME) = value.Trim()
        ElseIf key = KEY_STEPNUM AndAlso Integer.TryParse(value.Trim(), steps) AndAlso steps >= 0 Then
            values(KEY_STEPNUM) = steps.ToString()
        Else
            _customForm.SetValue(index, values(key))
            Exit Sub
        End If
        WriteCustomLadder(_customLadderPath, values)
    End Sub

    Private Sub _monitorForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _monitorForm.FormClosed
        RaiseEvent ClosedMonitor(IL5A_Host.monitorStatus.ladder)
    End Sub

    Private Sub MonitorRead_Click(ByVal sender As Object, ByVal e As EventArgs)
        RequestMonitorRead()
    End Sub

    Private Sub RequestMonitorRead()
        Dim numbers As List(Of Integer) = _monitorRegisters.Where(Function(x) x >= 0).ToList()
        If numbers.Count = 0 Then Exit Sub
        Dim req As New IL5A_Host.uCommRequest()
        req.SourceId = CInt(IL5A_Host.CommSourceIDType.CommLAD)
        req.SourceId_Kbn = 0
        req.FuncCode = IL5A_Host.CommFuncCode.SGET_RANDOM
        req.uDRRead.lDataCnt = numbers.Count
        req.uDRRead.RetryMax = RETRY_MAX
        req.uDRRead.lDRNo = numbers.ToArray()
        Dim result As Boolean = False
        RaiseEvent CommRequest(req, result)
    End Sub

    ''' <summary>
    ''' The D register of a key in the host's register resource (-1 when absent).
    ''' </summary>
    Private Function RegisterOf(ByVal key As String, ByVal paraVer As String) As Integer
        Dim resource As IL5A_Host.NeptuneResource = _nept
        If IsNothing(resource) AndAlso Not IsNothing(_host) Then
            resource = _host.GetALLRegister(paraVer)
        End If
        If IsNothing(resource) OrElse IsNothing(resource.Items) Then Return -1
        For Each item As IL5A_Host.NeptuneResource In resource.Items
            If key.Equals(item.KeyName) Then Return item.DRegisterAddress
        Next
        Return -1
    End Function

    Private Shared Function IndexIn(ByVal key As String) As Integer
        Dim open As Integer = key.IndexOf("("c)
        Return CInt(key.Substring(open + 1, key.IndexOf(")"c) - open - 1))
    End Function

    Private Shared Sub AddDifference(ByVal errList As IL5A_Host.ErrorList, ByRef differences As Integer, ByVal item As String, ByVal workValue As String, ByVal tempValue As String)
        If workValue = tempValue Then Exit Sub
        differences += 1
        errList.Add(New String() {differences.ToString(), item, String.Empty, CStr(IIf(IsNothing(workValue), String.Empty, workValue)), CStr(IIf(IsNothing(tempValue), String.Empty, tempValue))})
    End Sub

    Private Shared Function LengthOf(ByVal values As Array) As Integer
        If IsNothing(values) Then Return 0
        Return values.Length
    End Function

    Private Shared Function ItemAt(ByVal items As IL5A_LAD.ConstRegisterItem(), ByVal index As Integer) As IL5A_LAD.ConstRegisterItem
        If IsNothing(items) OrElse index >= items.Length Then Return Nothing
        Return items(index)
    End Function

    Private Shared Function ConstText(ByVal item As IL5A_LAD.ConstRegisterItem) As String
        If IsNothing(item) Then Return String.Empty
        Return item.Data.ToString(CultureInfo.InvariantCulture) & " (DP " & item.DecimalPlace.ToString() & ")"
    End Function

    Private Shared Function ValueAt(ByVal values As Integer(), ByVal index As Integer) As String
        If IsNothing(values) OrElse index >= values.Length Then Return String.Empty
        Return values(index).ToString()
    End Function

    Private Shared Function StepText(ByVal canvases As IL5A_LAD.LadderClass(), ByVal index As Integer) As String
        If IsNothing(canvases) OrElse index >= canvases.Length OrElse IsNothing(canvases(index)) Then Return String.Empty
        Return canvases(index).StepNum.ToString()
    End Function

#End Region

End Class
