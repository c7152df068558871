Namespace L5A_MNG

    ''' <summary>
    ''' Plug-in contract MNT (tuning and register monitor). The host sets the properties before
    ''' Show, passes device replies through CommReturn and handles the events.
    ''' </summary>
    Public Interface IL5A_MNT

#Region "Enum"
        ''' <summary>
        ''' モニタの種類
        ''' </summary>
        Enum MonitorType
            'チューニング
            Tuning = 0
            'レジスタモニタ
            Register = 1
        End Enum
#End Region

#Region "Event"
        ''' <summary>通信要求. The host queues the request and sets result.</summary>
        Event CommRequest(ByVal CommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
        ''' <summary>モニタ画面の[終了]メニュー</summary>
        Event ExitToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>モニタ画面の[環境設定]メニュー</summary>
        Event EnvironmentalSettingToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>モニタ画面が閉じられた</summary>
        Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus)
#End Region

#Region "Property"
        ''' <summary>プラグイン情報</summary>
        ReadOnly Property PluginInfo() As PluginInformation
        ''' <summary>ホスト</summary>
        Property Host() As IL5A_Host
        ''' <summary>コンディション</summary>
        Property L5AStatus() As IL5A_Host.L5AStatus
        ''' <summary>接続先のパラメータバージョン</summary>
        Property USE_PARA_VER() As String
        ''' <summary>色情報</summary>
        Property MonitorSetting() As MonitorSettings
        ''' <summary>形式</summary>
        Property SYS_MODEL() As String
        ''' <summary>MSコード</summary>
        Property MSCode1() As String
        ''' <summary>フォルダ情報</summary>
        Property FolderInfo() As IL5A_Host.FolderInfo
        ''' <summary>DLLタイプ</summary>
        Property DLLType() As IL5A_Host.DLLType
        ''' <summary>通信アドレス</summary>
        Property SerialAddress() As String
        ''' <summary>IPアドレス</summary>
        Property IPAddress() As String
        ''' <summary>制御モード</summary>
        Property CTLMD() As Integer
        ''' <summary>モニタ画面が表示中</summary>
        ReadOnly Property IsExecute() As Boolean
#End Region

#Region "Method"
        ''' <summary>モニタ画面の表示</summary>
        Sub Show(ByVal type As MonitorType)
        ''' <summary>通信結果の通知</summary>
        Sub CommReturn(ByVal CommReturn As IL5A_Host.uCommReceive)
        ''' <summary>MDI子画面の再配置</summary>
        Sub RegisterTuningResize()
        ''' <summary>ツールバー[印刷]</summary>
        Sub ToolbarPrintAction()
        ''' <summary>IMEモードの切替え</summary>
        Sub ChangeImeMode()
        ''' <summary>プライベート機能の切替え</summary>
        Sub ChangePrivateFunction()
#End Region

#Region "Structure"
        ''' <summary>
        ''' プラグイン情報
        ''' </summary>
        Structure PluginInformation
            'プラグイン名
            Public Name As String
            'バージョン
            Public Version As Version
            '説明
            Public Description As String
        End Structure
#End Region

    End Interface

    ''' <summary>
    ''' Monitor colours, saved by XmlSerializer inside L5AProperty. Colours are signed ARGB
    ''' integers, because Color itself does not serialize. The constructor sets the defaults,
    ''' so a file without an element keeps them; arrays read from a file replace the default
    ''' arrays.
    ''' </summary>
    Public Class MonitorSettings

        Sub New()
            Initialize()
        End Sub

        'チューニング
        Public Property TuningSetting() As TuningSettings
        'レジスタモニタ
        Public Property RegisterMonitorSetting() As RegisterMonitorSettings

        ''' <summary>
        ''' 設定内容を初期化します。
        ''' </summary>
        Public Sub Initialize()
            TuningSetting = New TuningSettings()
            TuningSetting.Initialize()
            RegisterMonitorSetting = New RegisterMonitorSettings()
        End Sub
    End Class

    ''' <summary>
    ''' Tuning screen colours: trend pen colours (8 each, for standard and UP models) and the
    ''' background colours.
    ''' </summary>
    Public Class TuningSettings
        '標準表示
        Public Property Standard() As Boolean
        '背景色
        Public Property BackColor() As Integer
        '背景色(UP)
        Public Property BackColor_UP() As Integer
        'トレンド色
        Public Property TrendColors() As TrendColorSettings
        'トレンド色(UP)
        Public Property TrendColors_UP() As TrendColorSettings

        Sub New()
            TrendColors = New TrendColorSettings()
            TrendColors_UP = New TrendColorSettings()
        End Sub

        ''' <summary>
        ''' 設定内容を初期化します。
        ''' </summary>
        Public Sub Initialize()
            Standard = True
            BackColor = Color.Black.ToArgb()
            BackColor_UP = Color.Black.ToArgb()
            TrendColors.Colors = DefaultTrendColors()
            TrendColors_UP.Colors = DefaultTrendColors()
        End Sub

        Private Shared Function DefaultTrendColors() As Integer()
            Return New Integer() {Color.Red.ToArgb(), Color.Lime.ToArgb(), Color.Yellow.ToArgb(), Color.Cyan.ToArgb(), _
                                  Color.Magenta.ToArgb(), Color.Orange.ToArgb(), Color.White.ToArgb(), Color.DodgerBlue.ToArgb()}
        End Function
    End Class

    ''' <summary>
    ''' トレンド色 (ARGB)
    ''' </summary>
    Public Class TrendColorSettings
        Public Property Colors() As Integer()

        Sub New()
            Colors = New Integer() {}
        End Sub
    End Class

    ''' <summary>
    ''' レジスタモニタの設定. The host only stores and passes it on.
    ''' </summary>
    Public Class RegisterMonitorSettings
    End Class

End Namespace
