''' <summary>
''' Windows Forms dialog that offers seven start actions as radio buttons, shows a resource text
''' describing each one, and on OK saves the guide-visibility setting and records the chosen action
''' for the caller to read through StartFunction. L5AProperty must be set before the form loads,
''' because Load reads VisibleGuide from it and OK writes that value back and saves it. Clicking a
''' button makes its Tag the remembered description id. Hovering over a button shows its text for
''' the moment, and leaving restores the text of the clicked one.
''' </summary>
Public Class StartGuideDialog

#Region "Fields"

    ''' <summary>Li5AProeprty オブジェクト</summary>
    Private _l5aProperty As L5AProperty

    ''' <summary>リソースＩＤ</summary>
    Private _resID As String

    ''' <summary>スタート機能</summary>
    Private _startFunc As StartFunctions

#End Region

#Region "Enumerators"

    ''' <summary>
    ''' <para>スタート関数</para>
    ''' </summary>
    Public Enum StartFunctions As Integer
        ''' <summary>
        ''' Values run from 0 in the same order as RadioButton1 through RadioButton7, matching the
        ''' mapping in OK_Button_Click.
        ''' </summary>
        NewWizard = 0
        NewFile
        OpenFile
        Upload
        Tuning
        RegisterMonitor
        LadderMonitor
    End Enum

#End Region

#Region "Property"

    ''' <summary>L5AProperty オブジェクト取得/設定</summary>
    Public Property L5AProperty() As L5AProperty
        Set(ByVal value As L5AProperty)
            _l5aProperty = value
        End Set
        Get
            Return _l5aProperty
        End Get
    End Property

    ''' <summary>スタートファンクション取得/設定</summary>
    Public Property StartFunction() As StartFunctions
        Set(ByVal value As StartFunctions)
            _startFunc = value
        End Set
        Get
            Return _startFunc
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>初期化</summary>
    Private Sub Initialize()

        Me.CheckBoxProperty.Checked = _l5aProperty.VisibleGuide
        Me.TextBoxDescription.ReadOnly = True
        Me.TextBoxDescription.TabStop = False
        Me.TextBoxDescription.Text = String.Empty

        ' Setting Checked in code raises no Click event, so _resID stays Nothing and the
        ' description stays empty until the user clicks a button.
        Me.RadioButton1.Checked = True

    End Sub

    ''' <summary>ディスクリプション取得</summary>
    ''' <param name="ResourceID">リソースＩＤ</param>
    Private Sub ShowDescription(ByVal ResourceID As String)
        ' A null or empty id leaves the current text as it is rather than clearing it. So if the
        ' user hovers before any click, leaving the button calls this with Nothing and the hovered
        ' text stays.
        If String.IsNullOrEmpty(ResourceID) Then
            Exit Sub
        End If

        ' The button's Tag is used as the name of a string in the project's resources.
        Me.TextBoxDescription.Text = My.Resources.ResourceManager.GetString(ResourceID)

    End Sub

#End Region

#Region "Events"

    Private Sub StartGuideDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Initialize()
    End Sub

    Private Sub RadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                Handles RadioButton1.Click, RadioButton2.Click, RadioButton3.Click, _
                                        RadioButton4.Click, RadioButton5.Click, RadioButton6.Click, _
                                        RadioButton7.Click
        Dim rb As RadioButton = CType(sender, RadioButton)
        ' The Tag must be a String or Nothing, or the conversion throws. It is kept in _resID so
        ' that MouseLeave can restore this text.
        _resID = CType(rb.Tag, String)
        ShowDescription(_resID)
    End Sub

    Private Sub RadioButton_Click_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles RadioButton1.MouseHover, RadioButton2.MouseHover, RadioButton3.MouseHover, _
                                    RadioButton4.MouseHover, RadioButton5.MouseHover, RadioButton6.MouseHover, _
                                    RadioButton7.MouseHover
        Dim rb As RadioButton = CType(sender, RadioButton)
        ' A local is used so that hovering never changes the remembered selection.
        Dim id As String = CType(rb.Tag, String)
        ShowDescription(id)
    End Sub

    Private Sub RadioButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles RadioButton1.MouseLeave, RadioButton2.MouseLeave, RadioButton3.MouseLeave, _
                                    RadioButton4.MouseLeave, RadioButton5.MouseLeave, RadioButton6.MouseLeave, _
                                    RadioButton7.MouseLeave
        ShowDescription(_resID)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The checkbox state is saved only here, so Cancel discards any change to it.
        _l5aProperty.VisibleGuide = CheckBoxProperty.Checked
        _l5aProperty.Save()

        ' Each test is independent, so if several buttons were checked the last match would win.
        ' If none is checked, _startFunc keeps its earlier value.
        If RadioButton1.Checked Then _startFunc = StartFunctions.NewWizard
        If RadioButton2.Checked Then _startFunc = StartFunctions.NewFile
        If RadioButton3.Checked Then _startFunc = StartFunctions.OpenFile
        If RadioButton4.Checked Then _startFunc = StartFunctions.Upload
        If RadioButton5.Checked Then _startFunc = StartFunctions.Tuning
        If RadioButton6.Checked Then _startFunc = StartFunctions.RegisterMonitor
        If RadioButton7.Checked Then _startFunc = StartFunctions.LadderMonitor

        ' The caller reads DialogResult and then StartFunction. On Cancel, StartFunction keeps its
        ' previous value.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
