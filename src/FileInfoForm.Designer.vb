<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileInfoForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileInfoForm))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtRow0 = New System.Windows.Forms.TextBox
        Me.txtRow6 = New System.Windows.Forms.TextBox
        Me.txtRow5 = New System.Windows.Forms.TextBox
        Me.txtRow13_col1 = New System.Windows.Forms.TextBox
        Me.txtRow12_col1 = New System.Windows.Forms.TextBox
        Me.txtRow11_col1 = New System.Windows.Forms.TextBox
        Me.txtRow10_col1 = New System.Windows.Forms.TextBox
        Me.txtRow9_col1 = New System.Windows.Forms.TextBox
        Me.txtRow8_col1 = New System.Windows.Forms.TextBox
        Me.txtRow7_col1 = New System.Windows.Forms.TextBox
        Me.txtRow4_col1 = New System.Windows.Forms.TextBox
        Me.txtRow3_col1 = New System.Windows.Forms.TextBox
        Me.txtRow2_col1 = New System.Windows.Forms.TextBox
        Me.txtRow13_col0 = New System.Windows.Forms.TextBox
        Me.txtRow12_col0 = New System.Windows.Forms.TextBox
        Me.txtRow11_col0 = New System.Windows.Forms.TextBox
        Me.txtRow10_col0 = New System.Windows.Forms.TextBox
        Me.txtRow9_col0 = New System.Windows.Forms.TextBox
        Me.txtRow8_col0 = New System.Windows.Forms.TextBox
        Me.txtRow7_col0 = New System.Windows.Forms.TextBox
        Me.txtRow4_col0 = New System.Windows.Forms.TextBox
        Me.txtRow3_col0 = New System.Windows.Forms.TextBox
        Me.txtRow2_col0 = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.txtRow0)
        Me.Panel1.Controls.Add(Me.txtRow6)
        Me.Panel1.Controls.Add(Me.txtRow5)
        Me.Panel1.Controls.Add(Me.txtRow13_col1)
        Me.Panel1.Controls.Add(Me.txtRow12_col1)
        Me.Panel1.Controls.Add(Me.txtRow11_col1)
        Me.Panel1.Controls.Add(Me.txtRow10_col1)
        Me.Panel1.Controls.Add(Me.txtRow9_col1)
        Me.Panel1.Controls.Add(Me.txtRow8_col1)
        Me.Panel1.Controls.Add(Me.txtRow7_col1)
        Me.Panel1.Controls.Add(Me.txtRow4_col1)
        Me.Panel1.Controls.Add(Me.txtRow3_col1)
        Me.Panel1.Controls.Add(Me.txtRow2_col1)
        Me.Panel1.Controls.Add(Me.txtRow13_col0)
        Me.Panel1.Controls.Add(Me.txtRow12_col0)
        Me.Panel1.Controls.Add(Me.txtRow11_col0)
        Me.Panel1.Controls.Add(Me.txtRow10_col0)
        Me.Panel1.Controls.Add(Me.txtRow9_col0)
        Me.Panel1.Controls.Add(Me.txtRow8_col0)
        Me.Panel1.Controls.Add(Me.txtRow7_col0)
        Me.Panel1.Controls.Add(Me.txtRow4_col0)
        Me.Panel1.Controls.Add(Me.txtRow3_col0)
        Me.Panel1.Controls.Add(Me.txtRow2_col0)
        Me.Panel1.Name = "Panel1"
        '
        'txtRow0
        '
        resources.ApplyResources(Me.txtRow0, "txtRow0")
        Me.txtRow0.Name = "txtRow0"
        '
        'txtRow6
        '
        Me.txtRow6.AcceptsReturn = True
        resources.ApplyResources(Me.txtRow6, "txtRow6")
        Me.txtRow6.MinimumSize = New System.Drawing.Size(546, 136)
        Me.txtRow6.Name = "txtRow6"
        '
        'txtRow5
        '
        resources.ApplyResources(Me.txtRow5, "txtRow5")
        Me.txtRow5.Name = "txtRow5"
        '
        'txtRow13_col1
        '
        resources.ApplyResources(Me.txtRow13_col1, "txtRow13_col1")
        Me.txtRow13_col1.Name = "txtRow13_col1"
        '
        'txtRow12_col1
        '
        resources.ApplyResources(Me.txtRow12_col1, "txtRow12_col1")
        Me.txtRow12_col1.Name = "txtRow12_col1"
        '
        'txtRow11_col1
        '
        resources.ApplyResources(Me.txtRow11_col1, "txtRow11_col1")
        Me.txtRow11_col1.Name = "txtRow11_col1"
        '
        'txtRow10_col1
        '
        resources.ApplyResources(Me.txtRow10_col1, "txtRow10_col1")
        Me.txtRow10_col1.Name = "txtRow10_col1"
        '
        'txtRow9_col1
        '
        resources.ApplyResources(Me.txtRow9_col1, "txtRow9_col1")
        Me.txtRow9_col1.Name = "txtRow9_col1"
        '
        'txtRow8_col1
        '
        resources.ApplyResources(Me.txtRow8_col1, "txtRow8_col1")
        Me.txtRow8_col1.Name = "txtRow8_col1"
        '
        'txtRow7_col1
        '
        resources.ApplyResources(Me.txtRow7_col1, "txtRow7_col1")
        Me.txtRow7_col1.Name = "txtRow7_col1"
        '
        'txtRow4_col1
        '
        resources.ApplyResources(Me.txtRow4_col1, "txtRow4_col1")
        Me.txtRow4_col1.Name = "txtRow4_col1"
        '
        'txtRow3_col1
        '
        resources.ApplyResources(Me.txtRow3_col1, "txtRow3_col1")
        Me.txtRow3_col1.Name = "txtRow3_col1"
        '
        'txtRow2_col1
        '
        resources.ApplyResources(Me.txtRow2_col1, "txtRow2_col1")
        Me.txtRow2_col1.Name = "txtRow2_col1"
        '
        'txtRow13_col0
        '
        resources.ApplyResources(Me.txtRow13_col0, "txtRow13_col0")
        Me.txtRow13_col0.Name = "txtRow13_col0"
        '
        'txtRow12_col0
        '
        resources.ApplyResources(Me.txtRow12_col0, "txtRow12_col0")
        Me.txtRow12_col0.Name = "txtRow12_col0"
        '
        'txtRow11_col0
        '
        resources.ApplyResources(Me.txtRow11_col0, "txtRow11_col0")
        Me.txtRow11_col0.Name = "txtRow11_col0"
        '
        'txtRow10_col0
        '
        resources.ApplyResources(Me.txtRow10_col0, "txtRow10_col0")
        Me.txtRow10_col0.Name = "txtRow10_col0"
        '
        'txtRow9_col0
        '
        resources.ApplyResources(Me.txtRow9_col0, "txtRow9_col0")
        Me.txtRow9_col0.Name = "txtRow9_col0"
        '
        'txtRow8_col0
        '
        resources.ApplyResources(Me.txtRow8_col0, "txtRow8_col0")
        Me.txtRow8_col0.Name = "txtRow8_col0"
        '
        'txtRow7_col0
        '
        resources.ApplyResources(Me.txtRow7_col0, "txtRow7_col0")
        Me.txtRow7_col0.Name = "txtRow7_col0"
        '
        'txtRow4_col0
        '
        resources.ApplyResources(Me.txtRow4_col0, "txtRow4_col0")
        Me.txtRow4_col0.Name = "txtRow4_col0"
        '
        'txtRow3_col0
        '
        resources.ApplyResources(Me.txtRow3_col0, "txtRow3_col0")
        Me.txtRow3_col0.Name = "txtRow3_col0"
        '
        'txtRow2_col0
        '
        resources.ApplyResources(Me.txtRow2_col0, "txtRow2_col0")
        Me.txtRow2_col0.Name = "txtRow2_col0"
        '
        'FileInfoForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FileInfoForm"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtRow4_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow5 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow6 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow3_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow2_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow13_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow12_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow11_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow10_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow9_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow2_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow8_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow3_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow7_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow13_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow4_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow7_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow12_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow8_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow9_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow11_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow10_col0 As System.Windows.Forms.TextBox
End Class
