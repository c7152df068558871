''' <summary>
''' Modal confirmation form for a pattern upload or download. ShowDialog(PatternNumberDialogType)
''' loads the title, group box and label texts for the chosen direction and then shows the form. The
''' OK and Cancel buttons each set their matching result and close it. Only the displayed texts
''' differ between the two directions.
''' </summary>
Public Class PatternNumberDialog

#Region "フィールド・定数定義"
    Public Enum PatternNumberDialogType
        Upload
        Douwnload
    End Enum

    Private _dialogType As PatternNumberDialogType

#End Region

#Region "New"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

    Public Overloads Function ShowDialog(ByVal PatternNumberDialogType As PatternNumberDialogType) As System.Windows.Forms.DialogResult
        ' Anything other than Upload, which here can only be Douwnload, gets the download texts.
        If (PatternNumberDialogType = PatternNumberDialogType.Upload) Then
            Me.Text = My.Resources.PTNDIALOG_TITLE_UPLOAD
            Me.GroupBox1.Text = My.Resources.PTNDIALOG_GRPBOX1_UPLOAD
            Me.Label1.Text = My.Resources.PTNDIALOG_LABEL1_UPLOAD
            Me.GroupBox2.Text = My.Resources.PTNDIALOG_GRPBOX2_UPLOAD
            Me.Label2.Text = My.Resources.PTNDIALOG_LABEL2_UPLOAD
        Else
            Me.Text = My.Resources.PTNDIALOG_TITLE_DOWNLOAD
            Me.GroupBox1.Text = My.Resources.PTNDIALOG_GRPBOX1_DOWNLOAD
            Me.Label1.Text = My.Resources.PTNDIALOG_LABEL1_DOWNLOAD
            Me.GroupBox2.Text = My.Resources.PTNDIALOG_GRPBOX2_DOWNLOAD
            Me.Label2.Text = My.Resources.PTNDIALOG_LABEL2_DOWNLOAD
        End If

        ' Preset to Cancel before showing; both button handlers overwrite it with their own
        ' result.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Dim ret As DialogResult = MyBase.ShowDialog()

        Return ret
    End Function


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
