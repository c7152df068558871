''' <summary>
''' 通信状態を表示するステータスバー
''' </summary>
''' <remarks>
''' The first item shows the communication status; the second shows the poll interval and is
''' hidden with VisibleCommunicationInterval. Items added by the form follow these two.
''' </remarks>
Public Class StatusStripMonitor
    Inherits StatusStrip

    ''' <summary>通信状態</summary>
    Public Enum CommunicationStatus
        ''' <summary>未接続</summary>
        OFF
        ''' <summary>送信中</summary>
        Send
        ''' <summary>受信待ち</summary>
        Wait
        ''' <summary>応答遅延</summary>
        Delay
    End Enum

    ''' <summary>通信周期の既定値（秒）</summary>
    Private Const DEFAULT_INTERVAL As Double = 1.0

    ''' <summary>
    ''' First item on the strip. It has a fixed 60×17 size with a border on all sides, so the box
    ''' does not resize as the status text changes.
    ''' </summary>
    Private _statusLabel As ToolStripStatusLabel
    Private _intervalLabel As ToolStripStatusLabel

    Public Sub New()
        _statusLabel = New ToolStripStatusLabel()
        _statusLabel.AutoSize = False
        _statusLabel.Size = New Size(60, 17)
        _statusLabel.BorderSides = ToolStripStatusLabelBorderSides.All
        _intervalLabel = New ToolStripStatusLabel()
        ' Both labels are added before anything else, so they are items 0 and 1 and any items the
        ' form adds come after them.
        Me.Items.AddRange(New ToolStripItem() {_statusLabel, _intervalLabel})
        ShowStatus(CommunicationStatus.OFF)
        ' The "0.0" format follows the current culture, so the label reads "1.0 s" or "1,0 s"
        ' depending on its decimal separator.
        _intervalLabel.Text = DEFAULT_INTERVAL.ToString("0.0") & " s"
    End Sub

    ''' <summary>通信状態</summary>
    Public WriteOnly Property Status() As CommunicationStatus
        Set(ByVal value As CommunicationStatus)
            ShowStatus(value)
        End Set
    End Property

    ''' <summary>通信周期（秒）</summary>
    Public ReadOnly Property CommunicationInterval() As Double
        Get
            ' Returns the constant, so it always matches the text the constructor put in the
            ' interval label.
            Return DEFAULT_INTERVAL
        End Get
    End Property

    ''' <summary>通信周期の表示／非表示</summary>
    Public WriteOnly Property VisibleCommunicationInterval() As Boolean
        Set(ByVal value As Boolean)
            ' Only visibility changes; the interval text is kept.
            _intervalLabel.Visible = value
        End Set
    End Property

    ''' <summary>通信状態を表示します。</summary>
    Private Sub ShowStatus(ByVal status As CommunicationStatus)
        ' OFF, and any value not listed below, keeps the system control colour.
        Dim backColor As Color = SystemColors.Control
        Select Case status
            Case CommunicationStatus.Send
                backColor = Color.LightGreen
            Case CommunicationStatus.Wait
                backColor = Color.Yellow
            Case CommunicationStatus.Delay
                backColor = Color.Orange
        End Select
        ' The label shows the enum member name. For example, Wait gives "Wait" on a yellow
        ' background.
        _statusLabel.Text = status.ToString()
        _statusLabel.BackColor = backColor
    End Sub

End Class
