<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompileDialog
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompileDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.LabelPath = New System.Windows.Forms.Label
        Me.TextBoxPath = New System.Windows.Forms.TextBox
        Me.ButtonRef = New System.Windows.Forms.Button
        Me.TextBoxResult = New System.Windows.Forms.TextBox
        Me.LabelResult = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'LabelPath
        '
        resources.ApplyResources(Me.LabelPath, "LabelPath")
        Me.LabelPath.Name = "LabelPath"
        '
        'TextBoxPath
        '
        resources.ApplyResources(Me.TextBoxPath, "TextBoxPath")
        Me.TextBoxPath.Name = "TextBoxPath"
        '
        'ButtonRef
        '
        resources.ApplyResources(Me.ButtonRef, "ButtonRef")
        Me.ButtonRef.Name = "ButtonRef"
        Me.ButtonRef.UseVisualStyleBackColor = True
        '
        'TextBoxResult
        '
        resources.ApplyResources(Me.TextBoxResult, "TextBoxResult")
        Me.TextBoxResult.Name = "TextBoxResult"
        '
        'LabelResult
        '
        resources.ApplyResources(Me.LabelResult, "LabelResult")
        Me.LabelResult.Name = "LabelResult"
        '
        'CompileDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelResult)
        Me.Controls.Add(Me.TextBoxResult)
        Me.Controls.Add(Me.ButtonRef)
        Me.Controls.Add(Me.TextBoxPath)
        Me.Controls.Add(Me.LabelPath)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CompileDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents LabelPath As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents TextBoxResult As System.Windows.Forms.TextBox
    Friend WithEvents LabelResult As System.Windows.Forms.Label

End Class
