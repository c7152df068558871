' Stand-in of the MNT plug-in (tuning and register monitor). Show opens a plain MDI child that
' lists the registers of the connected controller, read and written through the program's
' communication (CommRequest / CommReturn); it is not the real monitor.

''' <summary>
''' モニタ画面 (stand-in): one list per monitor type. [Read] asks the host for the registers of
''' the register resource; a changed value is written back; closing raises ClosedMonitor.
''' </summary>
Public Class MNT
    Implements IL5A_MNT

    Public Event CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean) Implements IL5A_MNT.CommRequest
    Public Event ExitToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Implements IL5A_MNT.ExitToolStripMenuItemClick
    Public Event EnvironmentalSettingToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs) Implements IL5A_MNT.EnvironmentalSettingToolStripMenuItemClick
    Public Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus) Implements IL5A_MNT.ClosedMonitor

    ' MDIParent._monitorStatus に加算される値 (Register 1, Tuning 2)
    Private Const STATUS_REGISTER As Integer = 1
    Private Const STATUS_TUNING As Integer = 2
    Private Const RETRY_MAX As Integer = 1
    ' 印刷の行の高さ
    Private Const LINE_HEIGHT As Integer = 16

    ''' <summary>
    ''' One open monitor: its form and the registers of its rows.
    ''' </summary>
    Private Class Monitor
        Public Type As IL5A_MNT.MonitorType
        Public Form As ValueListForm
        Public Items As New List(Of IL5A_Host.NeptuneResource)
    End Class

    Private _host As IL5A_Host
    Private _l5aStatus As IL5A_Host.L5AStatus
    Private _usePARA_VER As String = String.Empty
    Private _monitorSetting As MonitorSettings
    Private _sysModel As String = String.Empty
    Private _msCode1 As String = String.Empty
    Private _folderInfo As IL5A_Host.FolderInfo
    Private _dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    Private _serialAddress As String = String.Empty
    Private _ipAddress As String = String.Empty
    Private _ctlmd As Integer
    Private _monitors As New Dictionary(Of IL5A_MNT.MonitorType, Monitor)

#Region "Property"
    Public ReadOnly Property PluginInfo() As IL5A_MNT.PluginInformation Implements IL5A_MNT.PluginInfo
        Get
            Dim info As New IL5A_MNT.PluginInformation()
            info.Name = "MNT (stand-in)"
            info.Version = GetType(MNT).Assembly.GetName().Version
            info.Description = "Tuning and register monitor stand-in"
            Return info
        End Get
    End Property

    Public Property Host() As IL5A_Host Implements IL5A_MNT.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_MNT.L5AStatus
        Get
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property

    Public Property USE_PARA_VER() As String Implements IL5A_MNT.USE_PARA_VER
        Get
            Return _usePARA_VER
        End Get
        Set(ByVal value As String)
            _usePARA_VER = value
        End Set
    End Property

    Public Property MonitorSetting() As MonitorSettings Implements IL5A_MNT.MonitorSetting
        Get
            Return _monitorSetting
        End Get
        Set(ByVal value As MonitorSettings)
            _monitorSetting = value
        End Set
    End Property

    Public Property SYS_MODEL() As String Implements IL5A_MNT.SYS_MODEL
        Get
            Return _sysModel
        End Get
        Set(ByVal value As String)
            _sysModel = value
        End Set
    End Property

    Public Property MSCode1() As String Implements IL5A_MNT.MSCode1
        Get
            Return _msCode1
        End Get
        Set(ByVal value As String)
            _msCode1 = value
        End Set
    End Property

    Public Property FolderInfo() As IL5A_Host.FolderInfo Implements IL5A_MNT.FolderInfo
        Get
            Return _folderInfo
        End Get
        Set(ByVal value As IL5A_Host.FolderInfo)
            _folderInfo = value
        End Set
    End Property

    Public Property DLLType() As IL5A_Host.DLLType Implements IL5A_MNT.DLLType
        Get
            Return _dllType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _dllType = value
        End Set
    End Property

    Public Property SerialAddress() As String Implements IL5A_MNT.SerialAddress
        Get
            Return _serialAddress
        End Get
        Set(ByVal value As String)
            _serialAddress = value
        End Set
    End Property

    Public Property IPAddress() As String Implements IL5A_MNT.IPAddress
        Get
            Return _ipAddress
        End Get
        Set(ByVal value As String)
            _ipAddress = value
        End Set
    End Property

    Public Property CTLMD() As Integer Implements IL5A_MNT.CTLMD
        Get
            Return _ctlmd
        End Get
        Set(ByVal value As Integer)
            _ctlmd = value
        End Set
    End Property

    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_MNT.IsExecute
        Get
            Return _monitors.Count > 0
        End Get
    End Property
#End Region

#Region "Method"
    ''' <summary>
    ''' Opens the monitor of the type (brings it forward when open) and reads its registers.
    ''' </summary>
    Public Sub Show(ByVal type As IL5A_MNT.MonitorType) Implements IL5A_MNT.Show
        If _monitors.ContainsKey(type) Then
            _monitors(type).Form.Activate()
            Exit Sub
        End If

        Dim m As New Monitor()
        m.Type = type
        m.Form = New ValueListForm(type.ToString() & " monitor " & _sysModel & " " & _usePARA_VER, _host, False)
        m.Form.Tag = m
        If type = IL5A_MNT.MonitorType.Tuning Then m.Form.Name = "RegisterTuning"
        If Not IsNothing(_host) Then
            Dim resource As IL5A_Host.NeptuneResource = _host.GetALLRegister(_usePARA_VER, _dllType)
            If Not IsNothing(resource) AndAlso Not IsNothing(resource.Items) Then
                For Each item As IL5A_Host.NeptuneResource In resource.Items
                    If item.DRegisterAddress >= 0 AndAlso item.CanRead = 0 Then
                        m.Items.Add(item)
                    End If
                Next
            End If
        End If
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        For Each item As IL5A_Host.NeptuneResource In m.Items
            keys.Add("D" & item.DRegisterAddress.ToString() & " " & item.KeyName)
            values.Add(String.Empty)
        Next
        m.Form.SetRows(keys, values)
        m.Form.AddButton("Exit", AddressOf Exit_Click)
        m.Form.AddButton("Settings", AddressOf Settings_Click)
        m.Form.AddButton("Read", Sub(sender As Object, e As EventArgs) RequestRead(m))
        AddHandler m.Form.ValueChanged, Sub(index As Integer, key As String, value As String) RequestWrite(m, index, value)
        AddHandler m.Form.FormClosed, AddressOf Form_FormClosed
        _monitors.Add(type, m)
        m.Form.Show()
        RequestRead(m)
    End Sub

    ''' <summary>
    ''' A read reply fills the values of the monitor whose request it answers (SourceId_Kbn is the
    ''' monitor type); other replies are ignored.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReturn As IL5A_Host.uCommReceive) Implements IL5A_MNT.CommReturn
        If CommReturn.FuncCode <> IL5A_Host.CommFuncCode.SGET_RANDOM Then Exit Sub
        If CommReturn.Errcd <> CInt(IL5A_Host.RSSEQ_ERR.COMM_SUCCESS) OrElse IsNothing(CommReturn.DRRecvData) Then Exit Sub
        Dim type As IL5A_MNT.MonitorType = CType(CommReturn.SourceId_Kbn, IL5A_MNT.MonitorType)
        If Not _monitors.ContainsKey(type) Then Exit Sub
        Dim m As Monitor = _monitors(type)
        Dim position As Integer = 0
        For i As Integer = 0 To m.Items.Count - 1
            Dim count As Integer = Math.Max(m.Items(i).RegisterCount, 1)
            If position + count > CommReturn.DRRecvData.Length Then Exit For
            m.Form.SetValue(i, FormatValue(CommReturn.DRRecvData, position, count))
            position += count
        Next
    End Sub

    Public Sub RegisterTuningResize() Implements IL5A_MNT.RegisterTuningResize
        Dim parent As Form = TryCast(_host, Form)
        If IsNothing(parent) Then Exit Sub
        For Each m As Monitor In _monitors.Values
            If m.Form.WindowState = FormWindowState.Normal AndAlso m.Form.Right > parent.ClientSize.Width Then
                m.Form.Left = Math.Max(0, parent.ClientSize.Width - m.Form.Width)
            End If
        Next
    End Sub

    ''' <summary>
    ''' [印刷] of the toolbar while the tuning monitor runs: a print preview of its registers and
    ''' the values last read, one line each, over as many pages as they need.
    ''' </summary>
    Public Sub ToolbarPrintAction() Implements IL5A_MNT.ToolbarPrintAction
        If Not _monitors.ContainsKey(IL5A_MNT.MonitorType.Tuning) Then Exit Sub
        Dim lines As List(Of String) = _monitors(IL5A_MNT.MonitorType.Tuning).Form.RowTexts()
        Dim printLine As Integer = 0
        Using doc As New System.Drawing.Printing.PrintDocument(), preview As New PrintPreviewDialog()
            AddHandler doc.BeginPrint, Sub(sender As Object, e As System.Drawing.Printing.PrintEventArgs) printLine = 0
            AddHandler doc.PrintPage,
                Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
                    Dim y As Integer = e.MarginBounds.Top
                    Using font As New Font("Arial", 9)
                        While printLine < lines.Count AndAlso y + LINE_HEIGHT <= e.MarginBounds.Bottom
                            e.Graphics.DrawString(lines(printLine), font, Brushes.Black, e.MarginBounds.Left, y)
                            y += LINE_HEIGHT
                            printLine += 1
                        End While
                    End Using
                    e.HasMorePages = printLine < lines.Count
                End Sub
            preview.Document = doc
            preview.ShowDialog()
        End Using
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_MNT.ChangeImeMode
        Dim mode As ImeMode = ImeMode.NoControl
        If Not IsNothing(_l5aStatus) AndAlso _l5aStatus.DisableImeMode Then
            mode = ImeMode.Disable
        End If
        For Each m As Monitor In _monitors.Values
            m.Form.ImeMode = mode
        Next
    End Sub

    ''' <summary>
    ''' The stand-in has no private functions to show or hide.
    ''' </summary>
    Public Sub ChangePrivateFunction() Implements IL5A_MNT.ChangePrivateFunction
    End Sub
#End Region

#Region "Private"
    Private Sub RequestRead(ByVal m As Monitor)
        Dim numbers As New List(Of Integer)
        For Each item As IL5A_Host.NeptuneResource In m.Items
            For k As Integer = 0 To Math.Max(item.RegisterCount, 1) - 1
                numbers.Add(item.DRegisterAddress + k)
            Next
        Next
        If numbers.Count = 0 Then Exit Sub
        Dim req As New IL5A_Host.uCommRequest()
        req.SourceId = CInt(IL5A_Host.CommSourceIDType.CommMNT)
        req.SourceId_Kbn = CInt(m.Type)
        req.FuncCode = IL5A_Host.CommFuncCode.SGET_RANDOM
        req.uDRRead.lDataCnt = numbers.Count
        req.uDRRead.RetryMax = RETRY_MAX
        req.uDRRead.lDRNo = numbers.ToArray()
        Dim result As Boolean = False
        RaiseEvent CommRequest(req, result)
    End Sub

    ''' <summary>
    ''' Writes the changed value: a number to one register, text two characters per register.
    ''' </summary>
    Private Sub RequestWrite(ByVal m As Monitor, ByVal index As Integer, ByVal value As String)
        If index < 0 OrElse index >= m.Items.Count Then Exit Sub
        Dim item As IL5A_Host.NeptuneResource = m.Items(index)
        If item.CanWrite <> 0 Then Exit Sub
        Dim count As Integer = Math.Max(item.RegisterCount, 1)
        Dim words(count - 1) As Integer
        Dim number As Integer
        If count = 1 Then
            If Not Integer.TryParse(value.Trim(), number) Then Exit Sub
            words(0) = number
        Else
            Dim text As String = value.PadRight(count * 2)
            For k As Integer = 0 To count - 1
                words(k) = (AscW(text(k * 2)) And &HFF) * 256 + (AscW(text(k * 2 + 1)) And &HFF)
            Next
        End If
        Dim numbers(count - 1) As Integer
        Dim bytes(count * 2 - 1) As Byte
        For k As Integer = 0 To count - 1
            numbers(k) = item.DRegisterAddress + k
            bytes(k * 2) = CByte(words(k) And &HFF)
            bytes(k * 2 + 1) = CByte((words(k) >> 8) And &HFF)
        Next
        Dim req As New IL5A_Host.uCommRequest()
        req.SourceId = CInt(IL5A_Host.CommSourceIDType.CommMNT)
        req.SourceId_Kbn = CInt(m.Type)
        req.FuncCode = IL5A_Host.CommFuncCode.SSET_RANDOM
        req.uDRWrite.lDataCnt = count
        req.uDRWrite.RetryMax = RETRY_MAX
        req.uDRWrite.lStartAddress = item.DRegisterAddress
        req.uDRWrite.lDRNo = numbers
        req.uDRWrite.byteDRData = bytes
        Dim result As Boolean = False
        RaiseEvent CommRequest(req, result)
    End Sub

    ''' <summary>
    ''' One register as a signed number; several as text (high byte first, NULs dropped).
    ''' </summary>
    Private Shared Function FormatValue(ByVal data() As Integer, ByVal position As Integer, ByVal count As Integer) As String
        If count = 1 Then
            Return data(position).ToString()
        End If
        Dim text As New System.Text.StringBuilder()
        For k As Integer = 0 To count - 1
            Dim word As Integer = data(position + k) And &HFFFF
            For Each code As Integer In New Integer() {word >> 8, word And &HFF}
                If code <> 0 Then text.Append(ChrW(code))
            Next
        Next
        Return text.ToString()
    End Function

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Dim m As Monitor = TryCast(CType(sender, Form).Tag, Monitor)
        If IsNothing(m) OrElse Not _monitors.ContainsKey(m.Type) Then Exit Sub
        _monitors.Remove(m.Type)
        Dim status As Integer = IIf(m.Type = IL5A_MNT.MonitorType.Tuning, STATUS_TUNING, STATUS_REGISTER)
        RaiseEvent ClosedMonitor(CType(status, IL5A_Host.monitorStatus))
    End Sub

    Private Sub Exit_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ExitToolStripMenuItemClick(sender, e)
    End Sub

    Private Sub Settings_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent EnvironmentalSettingToolStripMenuItemClick(sender, e)
    End Sub
#End Region

End Class
