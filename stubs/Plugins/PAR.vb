' Stand-in of the PAR plug-in (parameter editor). Show and ShowCustom open a plain MDI child that
' lists the parameters it was handed; it is not the real editor.

''' <summary>
''' パラメータ画面 (stand-in). The list edits DataParameter in place and writes each change to the
''' parameter DLL; in the wizard the Save and Cancel buttons raise SaveWizard and AbortWizard.
''' </summary>
Public Class PAR
    Implements IL5A_PAR

    Public Event InitializePROGData(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE) Implements IL5A_PAR.InitializePROGData
    Public Event SaveWizard() Implements IL5A_PAR.SaveWizard
    Public Event AbortWizard() Implements IL5A_PAR.AbortWizard
    Public Event SynchronizeParameterDLL() Implements IL5A_PAR.SynchronizeParameterDLL
    Public Event PrintParameterGroup(ByVal groupName As String) Implements IL5A_PAR.PrintParameterGroup

    Private Const LINE_HEIGHT As Integer = 16

    Private _host As IL5A_Host
    Private _l5aStatus As IL5A_Host.L5AStatus
    Private _dataParameter As IL5A_PAR.L5A_DataParameter
    Private _paraVer As String = String.Empty
    Private _levlPara As Integer
    Private _wizardSave As Boolean
    Private _wizardSaveResult As Boolean
    Private _printLevlPara As Integer
    Private _printSystemData As IL5A_PAR.SystemDataInformation()
    Private _printTitle As String = String.Empty
    ' 印刷中の行 (Print_Init で 0)
    Private _printLine As Integer

    Private WithEvents _form As ValueListForm
    Private WithEvents _customForm As ValueListForm
    ' 画面の行と paramInfo の位置
    Private _rowIndexes As New List(Of Integer)
    Private _customRowIndexes As New List(Of Integer)
    ' カスタム表示の画面に並ぶキー
    Private _customKeys As New List(Of String)

#Region "Property"
    Public ReadOnly Property PluginInfo() As IL5A_PAR.PluginInformation Implements IL5A_PAR.PluginInfo
        Get
            Dim info As New IL5A_PAR.PluginInformation()
            info.Name = "PAR (stand-in)"
            info.Version = GetType(PAR).Assembly.GetName().Version
            info.Description = "Parameter editor stand-in"
            Return info
        End Get
    End Property

    Public Property Host() As IL5A_Host Implements IL5A_PAR.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_PAR.L5AStatus
        Get
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property

    Public Property DataParameter() As IL5A_PAR.L5A_DataParameter Implements IL5A_PAR.DataParameter
        Get
            Return _dataParameter
        End Get
        Set(ByVal value As IL5A_PAR.L5A_DataParameter)
            _dataParameter = value
        End Set
    End Property

    Public Property PARA_VER() As String Implements IL5A_PAR.PARA_VER
        Get
            Return _paraVer
        End Get
        Set(ByVal value As String)
            _paraVer = value
        End Set
    End Property

    Public Property LEVL_PARA() As Integer Implements IL5A_PAR.LEVL_PARA
        Get
            Return _levlPara
        End Get
        Set(ByVal value As Integer)
            _levlPara = value
        End Set
    End Property

    Public Property Irelay_BackColor() As Integer Implements IL5A_PAR.Irelay_BackColor
    Public Property Dreg_BackColor() As Integer Implements IL5A_PAR.Dreg_BackColor
    Public Property CustomDispSelectionItemColor() As Integer Implements IL5A_PAR.CustomDispSelectionItemColor
    Public Property CustomDispMouseOverItemColor() As Integer Implements IL5A_PAR.CustomDispMouseOverItemColor
    Public Property SPPTNLP1Color() As Integer Implements IL5A_PAR.SPPTNLP1Color
    Public Property SPPTNLP2Color() As Integer Implements IL5A_PAR.SPPTNLP2Color

    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_PAR.IsExecute
        Get
            Return IsOpen(_form)
        End Get
    End Property

    Public ReadOnly Property isExecute_Custom() As Boolean Implements IL5A_PAR.isExecute_Custom
        Get
            Return IsOpen(_customForm)
        End Get
    End Property

    Public ReadOnly Property WizardSave() As Boolean Implements IL5A_PAR.WizardSave
        Get
            Return _wizardSave
        End Get
    End Property

    Public Property WizardSaveResult() As Boolean Implements IL5A_PAR.WizardSaveResult
        Get
            Return _wizardSaveResult
        End Get
        Set(ByVal value As Boolean)
            _wizardSaveResult = value
        End Set
    End Property

    Public Property PRINT_LEVL_PARA() As Integer Implements IL5A_PAR.PRINT_LEVL_PARA
        Get
            Return _printLevlPara
        End Get
        Set(ByVal value As Integer)
            _printLevlPara = value
        End Set
    End Property

    Public Property PRINT_SYSTEMDATA() As IL5A_PAR.SystemDataInformation() Implements IL5A_PAR.PRINT_SYSTEMDATA
        Get
            Return _printSystemData
        End Get
        Set(ByVal value As IL5A_PAR.SystemDataInformation())
            _printSystemData = value
        End Set
    End Property

    Public Property PRINT_TITLE() As String Implements IL5A_PAR.PRINT_TITLE
        Get
            Return _printTitle
        End Get
        Set(ByVal value As String)
            _printTitle = value
        End Set
    End Property
#End Region

#Region "Method"
    ''' <summary>
    ''' Opens (or brings forward) the list of DataParameter.
    ''' </summary>
    Public Sub Show() Implements IL5A_PAR.Show
        If Not IsOpen(_form) Then
            _form = New ValueListForm("Parameter " & _paraVer, _host, False)
            _form.Name = "ParameterForm"
            If Not IsNothing(_l5aStatus) AndAlso _l5aStatus.OnWizard Then
                _form.AddButton("Cancel", AddressOf WizardCancel_Click)
                _form.AddButton("Save", AddressOf WizardSave_Click)
            Else
                _form.AddButton("Print group", AddressOf PrintGroup_Click)
                _form.AddButton("Reload from table", AddressOf Synchronize_Click)
            End If
        End If
        ReloadData()
        _form.Show()
        ' The parameter editor works with the host's register window beside it.
        If Not IsNothing(_host) Then _host.AddSubWindow(IL5A_Host.TypeSubWindow.RegisterWindow, Nothing)
        _form.Activate()
    End Sub

    ''' <summary>
    ''' Opens the list of the parameters of custom display screen index + 1 (index 0 to 4).
    ''' </summary>
    Public Sub ShowCustom(ByVal index As Integer) Implements IL5A_PAR.ShowCustom
        If IsOpen(_customForm) Then
            _customForm.Close()
        End If
        _customForm = New ValueListForm("Custom display " & (index + 1).ToString(), _host, False)
        _customForm.Name = "CustomDisp"
        _customKeys = ScreenKeys("PNO_MENU_CUSTOM_DISPLAY" & (index + 1).ToString() & "_TOOL")
        FillRows(_customForm, _customRowIndexes, _customKeys)
        _customForm.Show()
    End Sub

    Public Sub ReloadData() Implements IL5A_PAR.ReloadData
        If IsOpen(_form) Then
            FillRows(_form, _rowIndexes, Nothing)
        End If
        If IsOpen(_customForm) Then
            FillRows(_customForm, _customRowIndexes, _customKeys)
        End If
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_PAR.ChangeImeMode
        Dim mode As ImeMode = ImeMode.NoControl
        If Not IsNothing(_l5aStatus) AndAlso _l5aStatus.DisableImeMode Then
            mode = ImeMode.Disable
        End If
        If IsOpen(_form) Then _form.ImeMode = mode
        If IsOpen(_customForm) Then _customForm.ImeMode = mode
    End Sub

    ''' <summary>
    ''' The stand-in has no private functions to show or hide.
    ''' </summary>
    Public Sub ChangePrivateFunction() Implements IL5A_PAR.ChangePrivateFunction
    End Sub

    Public Sub Print_Init() Implements IL5A_PAR.Print_Init
        _printLine = 0
    End Sub

    ''' <summary>
    ''' Prints the title, the system data lines and then one line per parameter (sign, name,
    ''' value) between headerEnd and footerStart; the next call goes on where this page ended.
    ''' </summary>
    Public Sub GetPrintPage(ByVal data As IL5A_PAR.L5A_DataParameter, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer, ByVal printGroup As List(Of IL5A_PAR.ParameterInfomation)) Implements IL5A_PAR.GetPrintPage
        Dim lines As List(Of String) = PrintLines(data)
        Dim y As Integer = headerEnd
        Dim x As Integer = e.MarginBounds.Left
        Using font As New Font("Arial", 9)
            While _printLine < lines.Count AndAlso y + LINE_HEIGHT <= footerStart
                e.Graphics.DrawString(lines(_printLine), font, Brushes.Black, x, y)
                y += LINE_HEIGHT
                _printLine += 1
            End While
        End Using
        e.HasMorePages = _printLine < lines.Count
    End Sub

    ''' <summary>
    ''' key,value per parameter.
    ''' </summary>
    Public Function GetCSVPrintParaInfo(ByVal data As IL5A_PAR.L5A_DataParameter) As List(Of String) Implements IL5A_PAR.GetCSVPrintParaInfo
        Dim result As New List(Of String)
        If IsNothing(data) OrElse IsNothing(data.paramInfo) Then Return result
        For Each info As IL5A_PAR.ParameterInfomation In data.paramInfo
            If IsNothing(info) Then Continue For
            result.Add(info.paraKeyName & "," & CStr(IIf(IsNothing(info.ParaData), String.Empty, info.ParaData)).Trim())
        Next
        Return result
    End Function
#End Region

#Region "Private"
    Private Shared Function IsOpen(ByVal form As Form) As Boolean
        Return Not IsNothing(form) AndAlso Not form.IsDisposed
    End Function

    ''' <summary>
    ''' The rows of DataParameter; with screenKeys only those of the keys on the screen.
    ''' </summary>
    Private Sub FillRows(ByVal form As ValueListForm, ByVal indexes As List(Of Integer), ByVal screenKeys As List(Of String))
        Dim keys As New List(Of String)
        Dim values As New List(Of String)
        indexes.Clear()
        If Not IsNothing(_dataParameter) AndAlso Not IsNothing(_dataParameter.paramInfo) Then
            For i As Integer = 0 To _dataParameter.paramInfo.Length - 1
                Dim info As IL5A_PAR.ParameterInfomation = _dataParameter.paramInfo(i)
                If IsNothing(info) Then Continue For
                If Not IsNothing(screenKeys) AndAlso Not screenKeys.Contains(info.paraKeyName) Then Continue For
                keys.Add(info.paraKeyName)
                values.Add(info.ParaData)
                indexes.Add(i)
            Next
        End If
        form.SetRows(keys, values)
    End Sub

    ''' <summary>
    ''' The keys the parameter DLL lists on the screen (every display level).
    ''' </summary>
    Private Function ScreenKeys(ByVal menuName As String) As List(Of String)
        Dim keys As New List(Of String)
        Dim sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr As Integer
        If IsNothing(_host) OrElse Not _host.PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, _paraVer) Then Return keys
        For group As Integer = 1 To groupNum
            Dim pno, attr As Integer
            Dim name As String = String.Empty
            Dim count As Integer = 1
            While _host.PAR_GetParaInfoByScreen(sheetNo, menuIndex, group, _levlPara, count, pno, name, attr, _paraVer, True)
                keys.Add(name)
                count += 1
            End While
        Next
        Return keys
    End Function

    Private Sub ChangeValue(ByVal indexes As List(Of Integer), ByVal row As Integer, ByVal value As String)
        If IsNothing(_dataParameter) OrElse row < 0 OrElse row >= indexes.Count Then Exit Sub
        Dim info As IL5A_PAR.ParameterInfomation = _dataParameter.paramInfo(indexes(row))
        If info.ParaData = value Then Exit Sub
        info.ParaData = value
        info.Flg_UpDate = True
        ' The parameter DLL holds the values the host downloads and saves.
        If Not IsNothing(_host) Then _host.PAR_SetParameter(info.paramNo, value, _paraVer)
        _dataParameter.Modified = True
    End Sub

    Private Sub _form_ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String) Handles _form.ValueChanged
        ChangeValue(_rowIndexes, index, value)
    End Sub

    Private Sub _form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _form.FormClosed
        If Not IsNothing(_host) Then _host.RemoveWindow(IL5A_Host.TypeSubWindow.RegisterWindow)
    End Sub

    Private Sub _customForm_ValueChanged(ByVal index As Integer, ByVal key As String, ByVal value As String) Handles _customForm.ValueChanged
        ChangeValue(_customRowIndexes, index, value)
        If IsOpen(_form) Then FillRows(_form, _rowIndexes, Nothing)
    End Sub

    Private Sub WizardSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        _wizardSave = True
        _wizardSaveResult = False
        Try
            RaiseEvent SaveWizard()
        Finally
            _wizardSave = False
        End Try
        ' The wizard is over, unless the save failed and the program keeps it (WizardSaveResult).
        If Not _wizardSaveResult AndAlso IsOpen(_form) Then _form.Close()
    End Sub

    Private Sub WizardCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        If IsOpen(_form) Then _form.Close()
        RaiseEvent AbortWizard()
    End Sub

    Private Sub Synchronize_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SynchronizeParameterDLL()
        ReloadData()
    End Sub

    Private Sub PrintGroup_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent PrintParameterGroup(String.Empty)
    End Sub

    Private Function PrintLines(ByVal data As IL5A_PAR.L5A_DataParameter) As List(Of String)
        Dim lines As New List(Of String)
        If Not String.IsNullOrEmpty(_printTitle) Then lines.Add(_printTitle)
        If Not IsNothing(_printSystemData) Then
            For Each item As IL5A_PAR.SystemDataInformation In _printSystemData
                If IsNothing(item) Then Continue For
                lines.Add(item.Name & vbTab & item.Data)
            Next
        End If
        If Not IsNothing(data) AndAlso Not IsNothing(data.paramInfo) Then
            For Each info As IL5A_PAR.ParameterInfomation In data.paramInfo
                If IsNothing(info) Then Continue For
                lines.Add(info.ParaMark & vbTab & info.paraKeyName & vbTab & CStr(IIf(IsNothing(info.ParaData), String.Empty, info.ParaData)).Trim())
            Next
        End If
        Return lines
    End Function
#End Region

End Class
