' Keeps the application's user settings in memory and persists them as an XML file named by
' FILENAME in the settings folder, using XmlSerializer on the class itself. Initialize gives every
' value a default, and the constructor runs it before building the file path from the folder info
' it has just initialized. Load deserializes the file into a second instance and copies each value
' across through the public properties, adjusting some on the way, then calls Save again when the
' file was missing, a value was raised, or the stored program version differs from the running
' one. Colors and enums are exposed as Integer properties so the file holds plain numbers while
' the typed fields stay private.
Imports ModelDLLReference = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ModelDLLReference, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Drawing
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Windows.Forms

Public Class L5AProperty
    ''' <summary>
    ''' Values follow on from OFF = 0, so LogFile is 1 and Message is 2; the file stores these
    ''' numbers through CommunicationDRegisterCheck.
    ''' </summary>
    Public Enum CommDRegisterCheck
        OFF = 0
        LogFile
        Message
    End Enum
#Region "変数宣言"

    ''' <summary>
    ''' Program version that last wrote the file. Save stamps it with ProductVersion, and Load
    ''' compares it against the running version to decide whether to keep the stored DLL series and
    ''' whether to rewrite the file.
    ''' </summary>
    Private _ll50Aversion As Version
    'ユーザーフォルダ情報
    Private _folderInfo As New L5A_MNG.IL5A_Host.FolderInfo()
    '案内接続の有無
    Private _visibleGuide As Boolean

    '通信ログ
    Private _useCommunicationLog As Boolean
    'レベル定数
    Private _levl_parameter As L5A_MNG.IL5A_Host.LEVL_PARAMETER
    'MSTYPE
    Private _sys_mstype As L5A_DataSystem.SYS_MSTYPES
    'PreviousMSTYPE
    Private _previous_sys_mstypes As L5A_DataSystem.SYS_MSTYPES
    ' 通信条件
    Private _commCondition As New CommCondition

    Private _language As Integer

    ''' <summary>
    ''' Created at declaration, as are the other nested settings objects, so that Initialize, run
    ''' from the constructor, can call their Initialize methods on existing instances.
    ''' </summary>
    Private _ladderSettings As New LadderSettings()

    'Dレジスタの背景色
    Private _dreg_backcolor As Color
    'カスタムディスプレイ選択項目だけよう 2016/08/02 Add
    Private _customdisp_selectionitemcolor As Color
    'カスタムディスプレイマウスオーバー項目だけよう 2016/08/02 Add
    Private _customdisp_mouseoveritemcolor As Color
    '内部リレーの背景色
    Private _irelay_backcolor As Color

    Private _monitorSettings As New MonitorSettings()

    Private _xmlFilePath As String
    ''' <summary>
    ''' Combined with SettingsFolder in the constructor; Save and Load both use that one path.
    ''' </summary>
    Private Const FILENAME As String = "LL50ASettings.xml"

    ' ラダー回路印刷単位
    Private _printLadderUnit As Integer

    Private _ladderDebugStep As Integer
    Private _selectedDLLSeries As Integer

    ''' <summary>
    ''' Never written to the file, because its property carries XmlIgnore; Load decides whether to
    ''' keep or reinitialize it.
    ''' </summary>
    Private _dllSeries As New ModelDLLReference()

    Private _PatternSettings As New PatternSettings

    '通信Dレジスタチェック
    Private _communicationDRegisterCheck As CommDRegisterCheck

    'SPPTNLP1、2カラーバー用ベース色
    Private _spptnLP1Color As Color
    Private _spptnLP2Color As Color

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' Hidden from the serializer; the folder values reach the file only through FolderInfoElement.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public Property FolderInfo() As L5A_MNG.IL5A_Host.FolderInfo
        Get
            Return Me._folderInfo
        End Get
        Set
            Me._folderInfo = value
        End Set
    End Property

    ''' <summary>
    ''' FolderInfo as it is written to the file. XmlSerializer refuses a type nested in an interface,
    ''' so the folders are written as one element per public property of FolderInfo.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("FolderInfo", Order:=1)>
    Public Property FolderInfoElement() As XElement
        Get
            ' The getter writes one child element per public property, named after the property
            ' and holding its current value.
            Dim result As New XElement("FolderInfo")
            For Each p As Reflection.PropertyInfo In GetType(L5A_MNG.IL5A_Host.FolderInfo).GetProperties()
                result.Add(New XElement(p.Name, p.GetValue(Me._folderInfo, Nothing)))
            Next
            Return result
        End Get
        Set
            ' Elements whose name matches no property are skipped, and properties with no element
            ' keep their current value. Because e.Value is always a String, each matched property
            ' must accept a string.
            For Each e As XElement In value.Elements()
                Dim p As Reflection.PropertyInfo = GetType(L5A_MNG.IL5A_Host.FolderInfo).GetProperty(e.Name.LocalName)
                If p IsNot Nothing Then p.SetValue(Me._folderInfo, e.Value, Nothing)
            Next
        End Set
    End Property


    <System.Xml.Serialization.XmlElement(Order:=2)>
    Public Property LEVL_PARAMETER() As Integer
        Get
            ' The enum is stored as its number. The cast back does no range check, so a number in
            ' the file that names no member is kept as is.
            Return CInt(Me._levl_parameter)
        End Get
        Set
            Me._levl_parameter = CType(value, L5A_MNG.IL5A_Host.LEVL_PARAMETER)
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(Order:=3)>
    Public Property UseCommunicationLog() As Boolean
        Get
            Return Me._useCommunicationLog
        End Get
        Set
            Me._useCommunicationLog = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(Order:=4)>
    Public Property SYS_MSTYPE() As Integer
        Get
            Return CInt(Me._sys_mstype)
        End Get
        Set
            Me._sys_mstype = CType(value, L5A_DataSystem.SYS_MSTYPES)
        End Set
    End Property

    '案内接続の有無
    <System.Xml.Serialization.XmlElement(Order:=5)>
    Public Property VisibleGuide() As Boolean
        Get
            Return Me._visibleGuide
        End Get
        Set
            Me._visibleGuide = value
        End Set
    End Property


    <XmlElement(Order:=6)>
    Public Property CommunicationCondition() As CommCondition
        Get
            Return Me._commCondition
        End Get
        Set
            Me._commCondition = value
        End Set
    End Property

    <XmlElement(Order:=7)>
    Public Property Language() As Integer
        Get
            Return Me._language
        End Get
        Set
            Me._language = value
        End Set
    End Property

    <XmlElement(Order:=8)>
    Public Property LadderSettings() As LadderSettings
        Get
            Return Me._ladderSettings
        End Get
        Set
            Me._ladderSettings = value
        End Set
    End Property

    <XmlElement(Order:=9)>
    Public Property IRELAY_BACKCOLOR() As Integer
        Get
            Return Me._irelay_backcolor.ToArgb()
        End Get
        Set
            ' Stored as a 32-bit ARGB number. A color rebuilt with FromArgb keeps the same ARGB
            ' but is no longer a named color, so comparing it with = to, say, Color.LightBlue
            ' gives False.
            Me._irelay_backcolor = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=10)>
    Public Property MonitorSettings() As MonitorSettings
        Get
            Return Me._monitorSettings
        End Get
        Set
            ' An object whose trend color array has exactly 8 entries is taken as is. Any other
            ' length starts from a fresh MonitorSettings and copies the register monitor settings,
            ' the standard and back colors, and then the colors index by index. For example, 6
            ' incoming colors fill indexes 0 to 5 and leave the other slots as the new object
            ' holds them. The loops run over the incoming lengths, so they rely on the fresh
            ' arrays being at least that long.
            If value.TuningSetting.TrendColors.Colors.Length = 8 Then
                Me._monitorSettings = value
            Else
                Me._monitorSettings = New MonitorSettings
                Me._monitorSettings.RegisterMonitorSetting = value.RegisterMonitorSetting
                Me._monitorSettings.TuningSetting.Standard = value.TuningSetting.Standard
                Me._monitorSettings.TuningSetting.BackColor = value.TuningSetting.BackColor
                Me._monitorSettings.TuningSetting.BackColor_UP = value.TuningSetting.BackColor_UP
                For i As Integer = 0 To value.TuningSetting.TrendColors.Colors.Length - 1
                    Me._monitorSettings.TuningSetting.TrendColors.Colors(i) = value.TuningSetting.TrendColors.Colors(i)
                Next

                ' TrendColors_UP is copied without a length check of its own; only the length of
                ' TrendColors chooses the branch.
                For i As Integer = 0 To value.TuningSetting.TrendColors_UP.Colors.Length - 1
                    Me._monitorSettings.TuningSetting.TrendColors_UP.Colors(i) = value.TuningSetting.TrendColors_UP.Colors(i)
                Next
            End If
        End Set
    End Property

    <XmlElement(Order:=11)>
    Public Property PrintLadderUnit() As Integer
        Get
            Return Me._printLadderUnit
        End Get
        Set
            Me._printLadderUnit = value
        End Set
    End Property

    <XmlElement(Order:=12)>
    Public Property LadderDebugStep() As Integer
        Get
            Return Me._ladderDebugStep
        End Get
        Set
            Me._ladderDebugStep = value
        End Set
    End Property

    <XmlElement(Order:=13)>
    Public Property SelectedDLLSeries() As Integer
        Get
            Return Me._selectedDLLSeries
        End Get
        Set
            Me._selectedDLLSeries = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this out of the file, so after deserialization it holds whatever the
    ''' constructor gave it.
    ''' </summary>
    <XmlIgnore()>
    Public Property DLLSeries() As ModelDLLReference
        Get
            Return Me._dllSeries
        End Get
        Set
            Me._dllSeries = value
        End Set
    End Property

    <XmlElement(Order:=15)>
    Public Property PreviousMSTYPE() As Integer
        Get
            Return CInt(Me._previous_sys_mstypes)
        End Get
        Set
            Me._previous_sys_mstypes = CType(value, L5A_DataSystem.SYS_MSTYPES)
        End Set
    End Property

    <XmlElement(Order:=16)>
    Public Property LL50AVersion() As String
        Get
            ' The setter parses with New Version, which throws on an empty, malformed or Nothing
            ' string. During Load such an exception ends the copy early.
            Return Me._ll50Aversion.ToString
        End Get
        Set
            Me._ll50Aversion = New Version(value)
        End Set
    End Property

    <XmlElement(Order:=17)>
    Public Property PatternSettings() As PatternSettings
        Get
            Return Me._PatternSettings
        End Get
        Set
            Me._PatternSettings = value
        End Set
    End Property

    <XmlElement(Order:=18)>
    Public Property CommunicationDRegisterCheck() As Integer
        Get
            ' The enum is handed out as its number, matching the Integer values the file holds.
            Return Int(Me._communicationDRegisterCheck)
        End Get
        Set
            Me._communicationDRegisterCheck = CType(value, CommDRegisterCheck)
        End Set
    End Property

    <XmlElement(Order:=19)>
    Public Property DREG_BACKCOLOR() As Integer
        Get
            Return Me._dreg_backcolor.ToArgb()
        End Get
        Set
            Me._dreg_backcolor = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=20)>
    Public Property CUSTOMDISP_SELECTIONITEMCOLOR() As Integer
        Get
            Return Me._customdisp_selectionitemcolor.ToArgb()
        End Get
        Set
            Me._customdisp_selectionitemcolor = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=21)>
    Public Property CUSTOMDISP_MOUSEOVERITEMCOLOR() As Integer
        Get
            Return Me._customdisp_mouseoveritemcolor.ToArgb()
        End Get
        Set
            Me._customdisp_mouseoveritemcolor = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=22)>
    Public Property SPPTNLP1Color() As Integer
        Get
            Return Me._spptnLP1Color.ToArgb()
        End Get
        Set
            Me._spptnLP1Color = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=23)>
    Public Property SPPTNLP2Color() As Integer
        Get
            Return Me._spptnLP2Color.ToArgb()
        End Get
        Set
            Me._spptnLP2Color = Color.FromArgb(value)
        End Set
    End Property

    <XmlElement(Order:=24)>
    Public Property EnabledUT35J() As Boolean
        Get
            Return Me._enabledUT35J
        End Get
        Set
            Me._enabledUT35J = value
        End Set
    End Property

    <XmlElement(Order:=25)>
    Public Property EnabledMSCodeCheck() As Boolean
        Get
            Return Me._enabledMSCodeCheck
        End Get
        Set
            Me._enabledMSCodeCheck = value
        End Set
    End Property
    Private _enabledUT35J As Boolean
    Private _enabledMSCodeCheck As Boolean
    Private _enabledCustomParameter As Boolean
    <XmlElement(Order:=26)>
    Public Property EnabledCustomParameter() As Boolean
        Get
            Return Me._enabledCustomParameter
        End Get
        Set
            Me._enabledCustomParameter = value
        End Set
    End Property
    Private _debugPassword As String
    ''' <summary>
    ''' MD5 hash of the debug mode password. Unset, no password opens the debug menu.
    ''' </summary>
    <XmlElement(Order:=27)>
    Public Property DebugPassword() As String
        Get
            Return Me._debugPassword
        End Get
        Set
            Me._debugPassword = value
        End Set
    End Property


#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        Me.Initialize()
        ' Runs after Initialize so that SettingsFolder has already been set by the folder info's
        ' own Initialize.
        Me._xmlFilePath = System.IO.Path.Combine(Me._folderInfo.SettingsFolder, L5AProperty.FILENAME)

        _enabledUT35J = False
        _enabledMSCodeCheck = True
        _enabledCustomParameter = False
    End Sub

#End Region

#Region "設定内容の初期化"

    ''' <summary>
    ''' 設定内容を初期化します。
    ''' </summary>
    Public Sub Initialize()

        Me._folderInfo.Initialize()
        '案内接続の有無
        Me._visibleGuide = True

        '通信ログ
        Me._useCommunicationLog = False

        'レベル定数
        Me._levl_parameter = L5A_MNG.IL5A_Host.LEVL_PARAMETER.LEV0

        'MSTYPE
        Me._sys_mstype = L5A_DataSystem.SYS_MSTYPES.MS1

        '通信条件
        Me._commCondition.Initialize()

        ' Default language is the LCID of the application's UI culture, for example 1033 for
        ' English (United States).
        Me._language = My.Application.UICulture.LCID

        Me._ladderSettings.Initialize()

        Me._irelay_backcolor = Color.LightBlue
        Me._dreg_backcolor = Color.LightPink
        'カスタムディスプレイ選択項目だけよう 2016/08/02 Add
        Me._customdisp_selectionitemcolor = Color.RoyalBlue
        'カスタムディスプレイマウスオーバー項目だけよう 2016/08/02 Add
        Me._customdisp_mouseoveritemcolor = Color.PaleGoldenrod
        Me._monitorSettings.Initialize()

        ' ラダー回路印刷単位 
        Me._printLadderUnit = 0

        Me._ladderDebugStep = 1000

        Me._selectedDLLSeries = 7

        Me._dllSeries.Initialize()

        ' Set through the property, so 0 is cast to the enum type just as a value read from the
        ' file would be.
        Me.PreviousMSTYPE = 0

        Me._ll50Aversion = New Version(0, 0, 0, 0)

        Me._PatternSettings.Initialize()

        Me._communicationDRegisterCheck = CommDRegisterCheck.OFF

        Me._spptnLP1Color = Color.Black
        Me._spptnLP2Color = Color.Green

        _enabledUT35J = False
        _enabledMSCodeCheck = True
        _enabledCustomParameter = False

    End Sub

#End Region

#Region "保存"
    ''' <summary>
    ''' 設定内容をXmlファイルへ保存します。
    ''' </summary>
    Public Sub Save()
        ' Stamped before serializing so the next Load can tell whether the file came from this
        ' program version.
        Me.LL50AVersion = System.Windows.Forms.Application.ProductVersion

        ' Declared outside Try so that Finally can close it. It stays Nothing if opening the file
        ' throws.
        Dim writer As System.IO.StreamWriter = Nothing
        ' Exceptions end in the empty Catch, so Save returns normally whether or not the file was
        ' written.
        Try
            'XmlSerializerオブジェクトを作成
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(L5AProperty))
            '書き込むファイルを開く（UTF-8 BOM無し）
            writer = New System.IO.StreamWriter(Me._xmlFilePath)
            'シリアル化し、XMLファイルに保存する
            serializer.Serialize(writer, Me)

        Catch ex As System.Exception

        Finally
            If Not IsNothing(writer) Then
                'ファイルを閉じる
                Call writer.Close()
            End If
        End Try

    End Sub
#End Region

#Region "復元"
    Public Sub Load()
        ' When no file exists, defaults are restored and written first, so the deserialization
        ' below always has a file to read. This also drops any values set on this instance before
        ' Load.
        If Not File.Exists(_xmlFilePath) Then
            Initialize()
            Save()
        End If

        Dim reader As System.IO.StreamReader = Nothing
        ' XmlSerializer builds its result through New, which runs Initialize, so any element
        ' missing from the file leaves that setting at its default.
        Dim OutputL5AProperty As New L5AProperty()
        OutputL5AProperty.LL50AVersion = New Version(0, 0, 0, 0).ToString()
        Dim needSave As Boolean = False
        Dim serializer As XmlSerializer
        Try
            'XmlSerializerオブジェクトを作成します
            serializer = New XmlSerializer(GetType(L5AProperty))

            '読み込むファイルを開く
            reader = New System.IO.StreamReader(Me._xmlFilePath)
            'XMLファイルから読み込み、逆シリアル化する
            OutputL5AProperty = CType(serializer.Deserialize(reader), L5AProperty)
            ' Values are copied one by one through the properties instead of replacing this
            ' object, so their setters run again, for example the trend color length check in
            ' MonitorSettings.
            LL50AVersion = OutputL5AProperty.LL50AVersion
            FolderInfo = OutputL5AProperty.FolderInfo
            VisibleGuide = OutputL5AProperty.VisibleGuide
            LEVL_PARAMETER = OutputL5AProperty.LEVL_PARAMETER

            SYS_MSTYPE = OutputL5AProperty.SYS_MSTYPE


            ' The timeout can only go up. The in-memory value, normally the Initialize default,
            ' wins when it is larger. For example, a default of 3000 against 1000 in the file
            ' keeps 3000 and marks the file for rewriting, while 5000 in the file is kept as read.
            If CommunicationCondition.TimeOut > OutputL5AProperty.CommunicationCondition.TimeOut Then
                needSave = True
                OutputL5AProperty.CommunicationCondition.TimeOut = CommunicationCondition.TimeOut
            End If

            CommunicationCondition = OutputL5AProperty.CommunicationCondition

            Language = OutputL5AProperty.Language

            ' A count of zero or less is treated as unset. It is replaced by the current count,
            ' and DoubleUT75A is reset to the value a freshly initialized LadderSettings gives.
            If OutputL5AProperty.LadderSettings.MaxCustomLadderCommand <= 0 Then
                OutputL5AProperty.LadderSettings.MaxCustomLadderCommand = _ladderSettings.MaxCustomLadderCommand
                Dim MonitorSettingTemp As New LadderSettings
                MonitorSettingTemp.Initialize()
                OutputL5AProperty.LadderSettings.LadderOption.DoubleUT75A = MonitorSettingTemp.LadderOption.DoubleUT75A
            End If
            _ladderSettings = OutputL5AProperty.LadderSettings

            IRELAY_BACKCOLOR = OutputL5AProperty.IRELAY_BACKCOLOR
            DREG_BACKCOLOR = OutputL5AProperty.DREG_BACKCOLOR
            CUSTOMDISP_SELECTIONITEMCOLOR = OutputL5AProperty.CUSTOMDISP_SELECTIONITEMCOLOR
            CUSTOMDISP_MOUSEOVERITEMCOLOR = OutputL5AProperty.CUSTOMDISP_MOUSEOVERITEMCOLOR
            MonitorSettings = OutputL5AProperty.MonitorSettings

            PrintLadderUnit = OutputL5AProperty.PrintLadderUnit
            LadderDebugStep = OutputL5AProperty.LadderDebugStep

            SelectedDLLSeries = OutputL5AProperty.SelectedDLLSeries
            If Not IsNothing(OutputL5AProperty.DLLSeries) AndAlso Not IsNothing(OutputL5AProperty.DLLSeries.DLLNameSeries) AndAlso Not New Version(OutputL5AProperty.LL50AVersion).Equals(New Version(0, 0, 0, 0)) Then
                If New Version(OutputL5AProperty.LL50AVersion).Equals(New Version(System.Windows.Forms.Application.ProductVersion)) Then
                    DLLSeries = OutputL5AProperty.DLLSeries
                Else
                    DLLSeries.Initialize()
                End If
            Else
                DLLSeries.Initialize()
            End If
            'get previous MSTYPE : 2018 / 05 / 14 Update
            PreviousMSTYPE = OutputL5AProperty.PreviousMSTYPE
            PatternSettings = OutputL5AProperty.PatternSettings

            CommunicationDRegisterCheck = OutputL5AProperty.CommunicationDRegisterCheck

            SPPTNLP1Color = OutputL5AProperty.SPPTNLP1Color
            SPPTNLP2Color = OutputL5AProperty.SPPTNLP2Color
            EnabledUT35J = OutputL5AProperty.EnabledUT35J
            EnabledMSCodeCheck = OutputL5AProperty.EnabledMSCodeCheck

            EnabledCustomParameter = OutputL5AProperty.EnabledCustomParameter
            DebugPassword = OutputL5AProperty.DebugPassword

            ' A version mismatch forces a rewrite. Save then stamps the running version, so the
            ' next Load finds the two equal.
            Dim versionInFile As Version = New Version(OutputL5AProperty.LL50AVersion)
            Dim versionInProgram As Version = New Version(System.Windows.Forms.Application.ProductVersion)
            If Not versionInFile.Equals(versionInProgram) Then
                needSave = True
            End If

        Catch ex As System.Exception

        Finally
            ' The reader is closed before Save runs, so the same file can be reopened for writing.
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
            serializer = Nothing
            OutputL5AProperty = Nothing
            ' This runs even when an exception cut the copy short. A raised timeout found before
            ' the failure is still saved, together with whatever values had been copied by then.
            If needSave Then
                Me.Save()
            End If
        End Try

    End Sub
#End Region

End Class
