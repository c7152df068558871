' Stand-in of the STP plug-in (program pattern editor). Show opens a plain MDI child that lists
' the patterns it was handed; the pattern selection is a plain check list. It is not the real editor.

Imports System.Globalization

''' <summary>
''' パターン画面 (stand-in). The list edits L5A_StepData in place, writes each change to the
''' parameter DLL and raises Modified; a pattern's "segments" row sets its segment count.
''' </summary>
Public Class STP
    Implements IL5A_STP

    Public Event Modified() Implements IL5A_STP.Modified

    Private Const LINE_HEIGHT As Integer = 16
    Private Const KEY_PNAME As String = "PNO_PTN_PNAME"
    ' パターン共通の基本パラメータ: PNO_SYS_ で始まるキーとこれらのキー
    Private Const BASE_PREFIX As String = "PNO_SYS_"
    Private Shared ReadOnly BaseKeys() As String = {"PNO_PROG_SEGT", "PNO_PV_DP_L1", "PNO_PV_RH_L1", "PNO_PV_RL_L1", "PNO_PV_RH_L2", "PNO_PV_RL_L2"}
    ' 運転情報とセグメントの項目 (Dレジスタの範囲), 使用セグメント数と使用パターンのキー
    Private Const STAT_DREG_FIRST As Integer = 8003
    Private Const STAT_DREG_LAST As Integer = 8030
    Private Const SEG_DREG_FIRST As Integer = 8103
    Private Const SEG_DREG_LAST As Integer = 8180
    Private Const KEY_USE_SEG As String = "PNO_PTN_USE_SEG_D"
    Private Const KEY_PTN_USE As String = "PNO_PTN_USE"
    ' PNO_PTN_USE1.. のビット数 (MDIParent.GetPTN_USE と同じ)
    Private Shared ReadOnly PtnUseBits() As Integer = {16, 14, 16, 16, 16, 16, 5}

    Private _host As IL5A_Host
    Private _l5aStatus As IL5A_Host.L5AStatus
    Private _stepData As IL5A_STP.L5A_DataStep
    Private _paraVer As String = String.Empty
    Private _dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    Private _patternSetting As PatternSettings
    Private _levlPara As Integer
    Private _printLevlPara As Integer
    Private _compareLevelPara As Integer
    Private _printLine As Integer

    Private WithEvents _form As ValueListForm
    ' 画面の行: パターンの位置, セグメントの位置 (-1: 運転情報, -2: パターン名, -3: セグメント数), paramInfo の位置
    Private _rows As New List(Of Integer())

#Region "Property"
    Public ReadOnly Property PluginInfo() As IL5A_STP.PluginInformation Implements IL5A_STP.PluginInfo
        Get
            Dim info As New IL5A_STP.PluginInformation()
            info.Name = "STP (stand-in)"
            info.Version = GetType(STP).Assembly.GetName().Version
            info.Description = "Program pattern editor stand-in"
            Return info
        End Get
    End Property

    Public Property Host() As IL5A_Host Implements IL5A_STP.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_STP.L5AStatus
        Get
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property

    Public Property L5A_StepData() As IL5A_STP.L5A_DataStep Implements IL5A_STP.L5A_StepData
        Get
            Return _stepData
        End Get
        Set(ByVal value As IL5A_STP.L5A_DataStep)
            _stepData = value
        End Set
    End Property

    Public Property PARA_VER() As String Implements IL5A_STP.PARA_VER
        Get
            Return _paraVer
        End Get
        Set(ByVal value As String)
            _paraVer = value
        End Set
    End Property

    Public Property DLLType() As IL5A_Host.DLLType Implements IL5A_STP.DLLType
        Get
            Return _dllType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _dllType = value
        End Set
    End Property

    Public Property PatternSetting() As PatternSettings Implements IL5A_STP.PatternSetting
        Get
            Return _patternSetting
        End Get
        Set(ByVal value As PatternSettings)
            _patternSetting = value
        End Set
    End Property

    Public Property LEVL_PARA() As Integer Implements IL5A_STP.LEVL_PARA
        Get
            Return _levlPara
        End Get
        Set(ByVal value As Integer)
            _levlPara = value
        End Set
    End Property

    Public Property PRINT_LEVL_PARA() As Integer Implements IL5A_STP.PRINT_LEVL_PARA
        Get
            Return _printLevlPara
        End Get
        Set(ByVal value As Integer)
            _printLevlPara = value
        End Set
    End Property

    Public Property Compare_LevelPara() As Integer Implements IL5A_STP.Compare_LevelPara
        Get
            Return _compareLevelPara
        End Get
        Set(ByVal value As Integer)
            _compareLevelPara = value
        End Set
    End Property

    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_STP.IsExecute
        Get
            Return Not IsNothing(_form) AndAlso Not _form.IsDisposed
        End Get
    End Property
#End Region

#Region "Method (form)"
    ''' <summary>
    ''' Opens the list of the patterns of L5A_StepData: name, pattern items and segment items.
    ''' </summary>
    Public Sub Show() Implements IL5A_STP.Show
        If Not IsExecute Then
            _form = New ValueListForm("Program pattern " & _paraVer, _host, False)
            _form.Name = "StepForm"
        End If
        FillRows()
        _form.Show()
        _form.Activate()
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_STP.ChangeImeMode
        If Not IsExecute Then Exit Sub
        If Not IsNothing(_l5aStatus) AndAlso _l5aStatus.DisableImeMode Then
            _form.ImeMode = ImeMode.Disable
        Else
            _form.ImeMode = ImeMode.NoControl
        End If
    End Sub

    ''' <summary>
    ''' The stand-in has no private functions to show or hide.
    ''' </summary>
    Public Sub ChangePrivateFunction() Implements IL5A_STP.ChangePrivateFunction
    End Sub

    ''' <summary>
    ''' The list holds no pending edit, so there is nothing to update before the edit menu opens.
    ''' </summary>
    Public Sub EditMenu_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Implements IL5A_STP.EditMenu_DropDownOpening
    End Sub

    Public Sub RefreshDataGridView(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE) Implements IL5A_STP.RefreshDataGridView
        If IsExecute Then FillRows()
    End Sub
#End Region

#Region "Method (print)"
    Public Sub Print_Init() Implements IL5A_STP.Print_Init
        _printLine = 0
    End Sub

    ''' <summary>
    ''' Prints the CSV lines of every pattern of data between headerEnd and footerStart (the host
    ''' passes them as for PAR), going on where the last page ended.
    ''' </summary>
    Public Sub GetPrintPage(ByVal data As IL5A_STP.L5A_DataStep, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer) Implements IL5A_STP.GetPrintPage
        Dim lines As New List(Of String)
        If Not IsNothing(data) AndAlso Not IsNothing(data.PatternDatas) Then
            For Each pattern As IL5A_STP.PatternData In data.PatternDatas
                If IsNothing(pattern) Then Continue For
                lines.AddRange(PatternLines(pattern))
            Next
        End If
        Dim y As Integer = headerEnd
        Using font As New Font("Arial", 9)
            While _printLine < lines.Count AndAlso y + LINE_HEIGHT <= footerStart
                e.Graphics.DrawString(lines(_printLine), font, Brushes.Black, e.MarginBounds.Left, y)
                y += LINE_HEIGHT
                _printLine += 1
            End While
        End Using
        e.HasMorePages = _printLine < lines.Count
    End Sub
#End Region

#Region "Method (data)"
    ''' <summary>
    ''' A check list of the patterns of ToolSegData, or of HXSSegData for reading and erasing
    ''' (index 0 for pattern 1; those with segments are checked). ToolPtn, and TempPtn when given, come back with the checked flags.
    ''' </summary>
    Public Function ShowPatternSelectDialog(ByVal ToolBaseParameter As IL5A_STP.BaseParameter, ByVal tempBaseParameter As IL5A_STP.BaseParameter, ByVal ToolSegData() As IL5A_STP.PatternSelectData, ByVal HXSSegData() As IL5A_STP.PatternSelectData, ByVal PatternSelectOpenType As IL5A_STP.L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), ByVal PtnFileList As System.Collections.Hashtable, ByVal pMe As IL5A_Host, Optional ByRef TempPtn As List(Of Boolean) = Nothing, Optional ByVal NokoriSeg As Integer = -1) As System.Windows.Forms.DialogResult Implements IL5A_STP.ShowPatternSelectDialog
        Dim source() As IL5A_STP.PatternSelectData = ToolSegData
        ' Reading and erasing choose among the controller's patterns.
        Select Case PatternSelectOpenType
            Case IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_READ_FL, IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_READ_SG, IL5A_STP.L5A_DataStep.PatternSelectType.PATRN_ERAS_SG
                If Not IsNothing(HXSSegData) Then source = HXSSegData
        End Select
        If IsNothing(source) Then source = HXSSegData
        If IsNothing(source) Then source = New IL5A_STP.PatternSelectData() {}

        Using dialog As New Form()
            dialog.Text = PatternSelectOpenType.ToString()
            dialog.Size = New Size(360, 420)
            dialog.StartPosition = FormStartPosition.CenterParent
            Dim list As New CheckedListBox()
            list.Dock = DockStyle.Fill
            list.CheckOnClick = True
            For i As Integer = 0 To source.Length - 1
                Dim text As String = "PTN" & (i + 1).ToString("00") & " " & source(i).PatternName & " (" & source(i).SegNum.ToString() & ")"
                If Not IsNothing(PtnFileList) AndAlso PtnFileList.ContainsKey(i + 1) AndAlso Not IsNothing(PtnFileList(i + 1)) Then
                    text &= " " & PtnFileList(i + 1).ToString()
                End If
                list.Items.Add(text, source(i).SegNum > 0)
            Next
            Dim buttons As New FlowLayoutPanel()
            buttons.Dock = DockStyle.Bottom
            buttons.Height = 34
            buttons.FlowDirection = FlowDirection.RightToLeft
            Dim cancel As New Button()
            cancel.Text = "Cancel"
            cancel.DialogResult = DialogResult.Cancel
            Dim ok As New Button()
            ok.Text = "OK"
            ok.DialogResult = DialogResult.OK
            buttons.Controls.Add(cancel)
            buttons.Controls.Add(ok)
            dialog.Controls.Add(list)
            dialog.Controls.Add(buttons)
            dialog.AcceptButton = ok
            dialog.CancelButton = cancel

            Dim result As DialogResult = dialog.ShowDialog(TryCast(pMe, IWin32Window))
            If result = DialogResult.OK Then
                ToolPtn = New List(Of Boolean)
                For i As Integer = 0 To list.Items.Count - 1
                    ToolPtn.Add(list.GetItemChecked(i))
                Next
                If Not IsNothing(HXSSegData) Then
                    TempPtn = New List(Of Boolean)
                    For i As Integer = 0 To HXSSegData.Length - 1
                        TempPtn.Add(i < list.Items.Count AndAlso list.GetItemChecked(i))
                    Next
                End If
            End If
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Sets each item of the pattern (or segment) into the parameter table through the host.
    ''' </summary>
    Public Sub SetPtnParamInfoData(ByVal paramInfo() As IL5A_PAR.ParameterInfomation, ByVal PtnNo As Integer, ByVal SegNo As Integer, ByVal DLLVersion As String) Implements IL5A_STP.SetPtnParamInfoData
        If IsNothing(paramInfo) OrElse IsNothing(_host) Then Exit Sub
        For Each info As IL5A_PAR.ParameterInfomation In paramInfo
            If IsNothing(info) Then Continue For
            Dim pno As Integer = info.paramNo
            If Not String.IsNullOrEmpty(info.paraKeyName) Then
                _host.PAR_GetParameterNoByName(info.paraKeyName, pno, DLLVersion)
                ' The host writes the item back by its number (WritePtnDataDLL) and a pattern
                ' download finds it by ParaID = key name, as for the editor's own items.
                info.paramNo = pno
                info.ParaID = info.paraKeyName
            End If
            _host.PTN_SetParameter(pno, CStr(IIf(IsNothing(info.ParaData), String.Empty, info.ParaData)), DLLVersion, 0, PtnNo, SegNo)
        Next
    End Sub

    ''' <summary>
    ''' Removes pattern PtnNo from L5A_StepData (after asking, when IsShowMSG).
    ''' </summary>
    Public Function DeletePattern(ByVal PtnNo As Integer, ByVal IsShowMSG As Boolean) As Boolean Implements IL5A_STP.DeletePattern
        If IsNothing(_stepData) OrElse IsNothing(_stepData.PatternDatas) Then Return False
        Dim index As Integer = -1
        For i As Integer = 0 To _stepData.PatternDatas.Length - 1
            If Not IsNothing(_stepData.PatternDatas(i)) AndAlso _stepData.PatternDatas(i).PTN_No = PtnNo Then
                index = i
                Exit For
            End If
        Next
        If index < 0 Then Return False
        If IsShowMSG AndAlso Not IsNothing(_host) Then
            If _host.NeptuneMsgBox("PTN" & PtnNo.ToString("00") & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Return False
            End If
        End If
        Dim list As List(Of IL5A_STP.PatternData) = _stepData.PatternDatas.ToList()
        list.RemoveAt(index)
        _stepData.PatternDatas = list.ToArray()
        If Not IsNothing(_stepData.PatternNum) Then _stepData.PatternNum.Remove(PtnNo)
        _stepData.Modified = True
        If IsExecute Then FillRows()
        RaiseEvent Modified()
        Return True
    End Function

    ''' <summary>
    ''' The PNO_SYS_ keys and the range keys of the register resource, with the values the
    ''' parameter table holds now.
    ''' </summary>
    Public Function GetPTNBaseParameter(ByVal PARA_VER As String, Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As IL5A_STP.BaseParameter Implements IL5A_STP.GetPTNBaseParameter
        Dim result As New IL5A_STP.BaseParameter()
        If IsNothing(_host) Then Return result
        Dim keys As New List(Of String)
        Dim resource As IL5A_Host.NeptuneResource = _host.GetALLRegister(PARA_VER, dllType)
        If Not IsNothing(resource) AndAlso Not IsNothing(resource.Items) Then
            For Each item As IL5A_Host.NeptuneResource In resource.Items
                If IsNothing(item.KeyName) OrElse keys.Contains(item.KeyName) Then Continue For
                If item.KeyName.StartsWith(BASE_PREFIX) OrElse BaseKeys.Contains(item.KeyName) Then
                    keys.Add(item.KeyName)
                End If
            Next
        End If
        For Each key As String In keys
            Dim pno As Integer
            If Not _host.PAR_GetParameterNoByName(key, pno, PARA_VER, dllType) Then Continue For
            Dim info As New IL5A_PAR.ParameterInfomation()
            info.paraKeyName = key
            info.paramNo = pno
            info.ParaID = pno.ToString()
            Dim data As String = String.Empty
            _host.PAR_GetParameter(pno, data, PARA_VER, dllType)
            info.ParaData = CStr(IIf(IsNothing(data), String.Empty, data)).Trim()
            Dim type As Integer
            If _host.PAR_GetType(pno, type, PARA_VER, dllType) Then info.ParaType = CType(type, IL5A_Host.TE_PARA_TYPE)
            Dim dp As Integer
            If _host.PTN_GetDPReal(pno, dp, PARA_VER, dllType) Then info.ParaDecimalPoint = dp
            result.Parameter(key) = info
        Next
        result.KeyNames = keys.Where(Function(k) result.Parameter.ContainsKey(k)).ToArray()
        Return result
    End Function

    ''' <summary>
    ''' One entry per pattern the version allows (index 0 for pattern 1): the name and segment
    ''' count the parameter table holds for each pattern in use.
    ''' </summary>
    Public Function GetSegmentData(ByVal PARA_VER As String, Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As IL5A_STP.PatternSelectData() Implements IL5A_STP.GetSegmentData
        If IsNothing(_host) Then Return New IL5A_STP.PatternSelectData() {}
        Dim maxPattern As Integer = 0
        Dim count As Integer = 0
        Dim used() As Boolean
        Try
            used = _host.GetPTN_USE(PARA_VER, maxPattern, count)
        Catch ex As Exception
            Return New IL5A_STP.PatternSelectData() {}
        End Try
        If IsNothing(used) Then Return New IL5A_STP.PatternSelectData() {}
        Dim result(used.Length - 1) As IL5A_STP.PatternSelectData
        Dim namePno As Integer = -1
        _host.PAR_GetParameterNoByName(KEY_PNAME, namePno, PARA_VER, dllType)
        For i As Integer = 0 To used.Length - 1
            result(i).PatternName = String.Empty
            result(i).SegNum = 0
            If Not used(i) Then Continue For
            Dim name As String = String.Empty
            If namePno >= 0 AndAlso _host.PTN_GetParameter(namePno, name, PARA_VER, dllType, i + 1, 1) Then
                result(i).PatternName = CStr(IIf(IsNothing(name), String.Empty, name)).Trim()
            End If
            Try
                result(i).SegNum = _host.GetPTN_USE_SEG(PARA_VER, i + 1)
            Catch ex As Exception
                result(i).SegNum = 0
            End Try
        Next
        Return result
    End Function

    ''' <summary>
    ''' The pattern PtnNo of stepData as CSV: number, name, then key,value of each pattern item and
    ''' of each segment's items.
    ''' </summary>
    Public Function GetPatternCSVData(ByVal PtnNo As Integer, ByVal stepData As IL5A_STP.L5A_DataStep, ByVal DLLVersion As String) As System.Text.StringBuilder Implements IL5A_STP.GetPatternCSVData
        Dim sb As New System.Text.StringBuilder()
        If IsNothing(stepData) OrElse IsNothing(stepData.PatternDatas) Then Return sb
        For Each pattern As IL5A_STP.PatternData In stepData.PatternDatas
            If IsNothing(pattern) OrElse pattern.PTN_No <> PtnNo Then Continue For
            For Each line As String In PatternLines(pattern)
                sb.AppendLine(line)
            Next
            Exit For
        Next
        Return sb
    End Function

    ''' <summary>
    ''' The segment count is allowed when the pattern number is within tempMaxPtn and the count
    ''' plus the inserted segments does not pass the pattern's segment limit (PNO_PRG_1PTN_SEG_MAX).
    ''' </summary>
    Public Function CheckOnePatternSegNum(ByVal type As IL5A_STP.SegCheckType, ByVal setSegNum As Integer, ByVal iPtnNo As Integer, ByVal iInsertSegNum As Integer, ByVal tempMaxPtn As Integer) As Boolean Implements IL5A_STP.CheckOnePatternSegNum
        If iPtnNo < 1 OrElse (tempMaxPtn > 0 AndAlso iPtnNo > tempMaxPtn) Then Return False
        If setSegNum < 0 Then Return False
        If IsNothing(_host) Then Return True
        Dim maxSeg As Integer
        Try
            maxSeg = _host.GetPTN_MAX_SEG(_paraVer, iPtnNo, _dllType)
        Catch ex As Exception
            Return True
        End Try
        If maxSeg <= 0 Then Return True
        Return setSegNum + iInsertSegNum <= maxSeg
    End Function
#End Region

#Region "Private"
    Private Shared Function PatternLines(ByVal pattern As IL5A_STP.PatternData) As List(Of String)
        Dim lines As New List(Of String)
        lines.Add("PTN_No," & pattern.PTN_No.ToString(CultureInfo.InvariantCulture))
        lines.Add("PTN_PNAME," & pattern.PTN_PNAME)
        If Not IsNothing(pattern.PROG_STAT) AndAlso Not IsNothing(pattern.PROG_STAT.paramInfo) Then
            For Each info As IL5A_PAR.ParameterInfomation In pattern.PROG_STAT.paramInfo
                If IsNothing(info) Then Continue For
                lines.Add(info.paraKeyName & "," & CStr(IIf(IsNothing(info.ParaData), String.Empty, info.ParaData)).Trim())
            Next
        End If
        If Not IsNothing(pattern.PROG_SEG) Then
            For s As Integer = 0 To pattern.PROG_SEG.Length - 1
                lines.Add("SEG," & (s + 1).ToString(CultureInfo.InvariantCulture))
                If IsNothing(pattern.PROG_SEG(s)) OrElse IsNothing(pattern.PROG_SEG(s).paramInfo) Then Continue For
                For Each info As IL5A_PAR.ParameterInfomation In pattern.PROG_SEG(s).paramInfo
                    If IsNothing(info) Then Continue For
                    lines.Add(info.paraKeyName & "," & CStr(IIf(IsNothing(info.ParaData), String.Empty, info.ParaData)).Trim())
                Next
            Next
        End If
        Return lines
    End Function

    Private Sub FillRows()
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        _rows.Clear()
        If Not IsNothing(_stepData) AndAlso Not IsNothing(_stepData.PatternDatas) Then
            For p As Integer = 0 To _stepData.PatternDatas.Length - 1
                Dim pattern As IL5A_STP.PatternData = _stepData.PatternDatas(p)
                If IsNothing(pattern) Then Continue For
                Dim head As String = "PTN" & pattern.PTN_No.ToString("00")
                keys.Add(head & " " & KEY_PNAME)
                values.Add(pattern.PTN_PNAME)
                _rows.Add(New Integer() {p, -2, -1})
                keys.Add(head & " segments")
                values.Add(SegmentCount(pattern).ToString())
                _rows.Add(New Integer() {p, -3, -1})
                If Not IsNothing(pattern.PROG_STAT) AndAlso Not IsNothing(pattern.PROG_STAT.paramInfo) Then
                    For i As Integer = 0 To pattern.PROG_STAT.paramInfo.Length - 1
                        If IsNothing(pattern.PROG_STAT.paramInfo(i)) Then Continue For
                        keys.Add(head & " " & pattern.PROG_STAT.paramInfo(i).paraKeyName)
                        values.Add(pattern.PROG_STAT.paramInfo(i).ParaData)
                        _rows.Add(New Integer() {p, -1, i})
                    Next
                End If
                If IsNothing(pattern.PROG_SEG) Then Continue For
                For s As Integer = 0 To pattern.PROG_SEG.Length - 1
                    If IsNothing(pattern.PROG_SEG(s)) OrElse IsNothing(pattern.PROG_SEG(s).paramInfo) Then Continue For
                    For i As Integer = 0 To pattern.PROG_SEG(s).paramInfo.Length - 1
                        If IsNothing(pattern.PROG_SEG(s).paramInfo(i)) Then Continue For
                        keys.Add(head & " SEG" & (s + 1).ToString("00") & " " & pattern.PROG_SEG(s).paramInfo(i).paraKeyName)
                        values.Add(pattern.PROG_SEG(s).paramInfo(i).ParaData)
                        _rows.Add(New Integer() {p, s, i})
                    Next
                Next
            Next
        End If
        _form.SetRows(keys, values)
    End Sub

    Private Shared Function SegmentCount(ByVal pattern As IL5A_STP.PatternData) As Integer
        If IsNothing(pattern.PROG_SEG) Then Return 0
        Return pattern.PROG_SEG.Length
    End Function

    ''' <summary>
    ''' Gives the pattern count segments: the pattern items and new segments get the items of the
    ''' parameter table with the values it holds, and the parameter DLL gets the count and the
    ''' pattern's use flag.
    ''' </summary>
    Private Sub SetSegmentCount(ByVal pattern As IL5A_STP.PatternData, ByVal count As Integer)
        If IsNothing(pattern.PROG_STAT) Then pattern.PROG_STAT = New IL5A_STP.DataSTAT
        If IsNothing(pattern.PROG_STAT.paramInfo) OrElse pattern.PROG_STAT.paramInfo.Length = 0 Then
            pattern.PROG_STAT.paramInfo = TableItems(STAT_DREG_FIRST, STAT_DREG_LAST, pattern.PTN_No, 1)
        End If
        Dim old As Integer = SegmentCount(pattern)
        ReDim Preserve pattern.PROG_SEG(count - 1)
        For s As Integer = old To count - 1
            pattern.PROG_SEG(s) = New IL5A_STP.DataSEG
            pattern.PROG_SEG(s).paramInfo = TableItems(SEG_DREG_FIRST, SEG_DREG_LAST, pattern.PTN_No, s + 1)
            SetPtnParamInfoData(pattern.PROG_SEG(s).paramInfo, pattern.PTN_No, s + 1, _paraVer)
        Next
        If IsNothing(_host) Then Exit Sub
        Dim pno As Integer
        If _host.PAR_GetParameterNoByName(KEY_USE_SEG, pno, _paraVer) Then
            _host.PTN_SetParameter(pno, count.ToString(), _paraVer, 0, pattern.PTN_No, 1)
        End If
        ' 使用パターンのビット (パターン1は PNO_PTN_USE1 のビット0)
        Dim word As Integer = 0
        Dim bit As Integer = pattern.PTN_No - 1
        While word < PtnUseBits.Length - 1 AndAlso bit >= PtnUseBits(word)
            bit -= PtnUseBits(word)
            word += 1
        End While
        Dim data As String = String.Empty
        If _host.PAR_GetParameterNoByName(KEY_PTN_USE & (word + 1).ToString(), pno, _paraVer) AndAlso _host.PAR_GetParameter(pno, data, _paraVer) Then
            Dim flags As Integer = 0
            Integer.TryParse(data, flags)
            If count > 0 Then flags = flags Or (1 << bit) Else flags = flags And Not (1 << bit)
            _host.PAR_SetParameter(pno, flags.ToString(), _paraVer)
        End If
    End Sub

    ''' <summary>
    ''' The items of the register resource from firstDReg to lastDReg with the values the parameter
    ''' table holds for the pattern and segment.
    ''' </summary>
    Private Function TableItems(ByVal firstDReg As Integer, ByVal lastDReg As Integer, ByVal ptnNo As Integer, ByVal segNo As Integer) As IL5A_PAR.ParameterInfomation()
        Dim list As New List(Of IL5A_PAR.ParameterInfomation)
        If IsNothing(_host) Then Return list.ToArray()
        Dim resource As IL5A_Host.NeptuneResource = _host.GetALLRegister(_paraVer)
        If IsNothing(resource) OrElse IsNothing(resource.Items) Then Return list.ToArray()
        For Each item As IL5A_Host.NeptuneResource In resource.Items
            If item.DRegisterAddress < firstDReg OrElse item.DRegisterAddress > lastDReg Then Continue For
            Dim info As New IL5A_PAR.ParameterInfomation()
            info.paraKeyName = item.KeyName
            If Not _host.PAR_GetParameterNoByName(item.KeyName, info.paramNo, _paraVer) Then Continue For
            ' The pattern download finds each item by ParaID = key name.
            info.ParaID = item.KeyName
            info.ParaMark = item.Mark
            Dim data As String = String.Empty
            _host.PTN_GetParameter(info.paramNo, data, _paraVer, , ptnNo, segNo)
            info.ParaData = CStr(IIf(IsNothing(data), String.Empty, data)).Trim()
            Dim type As Integer
            If _host.PAR_GetType(info.paramNo, type, _paraVer) Then info.ParaType = CType(type, IL5A_Host.TE_PARA_TYPE)
            Dim dp As Integer
            If _host.PTN_GetDPReal(info.paramNo, dp, _paraVer, , ptnNo, segNo) Then info.ParaDecimalPoint = dp
            list.Add(info)
        Next
        Return list.ToArray()
    End Function

    Private Sub _form_ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String) Handles _form.ValueChanged
        If IsNothing(_stepData) OrElse index < 0 OrElse index >= _rows.Count Then Exit Sub
        Dim row() As Integer = _rows(index)
        Dim pattern As IL5A_STP.PatternData = _stepData.PatternDatas(row(0))
        Dim info As IL5A_PAR.ParameterInfomation = Nothing
        Select Case row(1)
            Case -3
                Dim count As Integer
                If Not Integer.TryParse(value, count) OrElse count < 0 OrElse count = SegmentCount(pattern) Then Exit Sub
                SetSegmentCount(pattern, count)
                ' The rows change: they are rebuilt after the edit has ended.
                _form.BeginInvoke(New MethodInvoker(AddressOf FillRows))
            Case -2
                If pattern.PTN_PNAME = value Then Exit Sub
                pattern.PTN_PNAME = value
                info = New IL5A_PAR.ParameterInfomation()
                info.paraKeyName = KEY_PNAME
                info.ParaData = value
                SetPtnParamInfoData(New IL5A_PAR.ParameterInfomation() {info}, pattern.PTN_No, 1, _paraVer)
            Case -1
                info = pattern.PROG_STAT.paramInfo(row(2))
                If info.ParaData = value Then Exit Sub
                info.ParaData = value
                SetPtnParamInfoData(New IL5A_PAR.ParameterInfomation() {info}, pattern.PTN_No, 1, _paraVer)
            Case Else
                info = pattern.PROG_SEG(row(1)).paramInfo(row(2))
                If info.ParaData = value Then Exit Sub
                info.ParaData = value
                SetPtnParamInfoData(New IL5A_PAR.ParameterInfomation() {info}, pattern.PTN_No, row(1) + 1, _paraVer)
        End Select
        _stepData.Modified = True
        RaiseEvent Modified()
    End Sub
#End Region

End Class
