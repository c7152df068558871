<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxPath = New System.Windows.Forms.TextBox()
        Me.ButtonRef = New System.Windows.Forms.Button()
        Me.CheckBoxGuide = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLog = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMSTypeDetail = New System.Windows.Forms.CheckBox()
        Me.LabelTimeout = New System.Windows.Forms.Label()
        Me.ComboBoxTimeout = New System.Windows.Forms.ComboBox()
        Me.LabelTimeoutUnit = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxPath_Pattern = New System.Windows.Forms.TextBox()
        Me.ButtonRef_Pattern = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxCustomLadderPath = New System.Windows.Forms.TextBox()
        Me.ButtonRef_CustomLadder = New System.Windows.Forms.Button()
        Me.TextBoxColorDReg = New System.Windows.Forms.TextBox()
        Me.LabelDRegColor = New System.Windows.Forms.Label()
        Me.LabelColorIRelay = New System.Windows.Forms.Label()
        Me.TextBoxColorIRelay = New System.Windows.Forms.TextBox()
        Me.ButtonBackColorD = New System.Windows.Forms.Button()
        Me.ButtonBackColorI = New System.Windows.Forms.Button()
        Me.CheckBoxUT35J = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMSCodeCheck = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCustomParameter = New System.Windows.Forms.CheckBox()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.ComboBoxLanguage = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'CheckBoxGuide
        '
        resources.ApplyResources(Me.CheckBoxGuide, "CheckBoxGuide")
        Me.CheckBoxGuide.Name = "CheckBoxGuide"
        Me.CheckBoxGuide.UseVisualStyleBackColor = True
        '
        'CheckBoxLog
        '
        resources.ApplyResources(Me.CheckBoxLog, "CheckBoxLog")
        Me.CheckBoxLog.Name = "CheckBoxLog"
        Me.CheckBoxLog.UseVisualStyleBackColor = True
        '
        'CheckBoxMSTypeDetail
        '
        resources.ApplyResources(Me.CheckBoxMSTypeDetail, "CheckBoxMSTypeDetail")
        Me.CheckBoxMSTypeDetail.Name = "CheckBoxMSTypeDetail"
        Me.CheckBoxMSTypeDetail.UseVisualStyleBackColor = True
        '
        'LabelTimeout
        '
        resources.ApplyResources(Me.LabelTimeout, "LabelTimeout")
        Me.LabelTimeout.Name = "LabelTimeout"
        '
        'ComboBoxTimeout
        '
        Me.ComboBoxTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTimeout.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxTimeout, "ComboBoxTimeout")
        Me.ComboBoxTimeout.Name = "ComboBoxTimeout"
        '
        'LabelTimeoutUnit
        '
        resources.ApplyResources(Me.LabelTimeoutUnit, "LabelTimeoutUnit")
        Me.LabelTimeoutUnit.Name = "LabelTimeoutUnit"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TextBoxPath_Pattern
        '
        resources.ApplyResources(Me.TextBoxPath_Pattern, "TextBoxPath_Pattern")
        Me.TextBoxPath_Pattern.Name = "TextBoxPath_Pattern"
        '
        'ButtonRef_Pattern
        '
        resources.ApplyResources(Me.ButtonRef_Pattern, "ButtonRef_Pattern")
        Me.ButtonRef_Pattern.Name = "ButtonRef_Pattern"
        Me.ButtonRef_Pattern.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TextBoxCustomLadderPath
        '
        resources.ApplyResources(Me.TextBoxCustomLadderPath, "TextBoxCustomLadderPath")
        Me.TextBoxCustomLadderPath.Name = "TextBoxCustomLadderPath"
        '
        'ButtonRef_CustomLadder
        '
        resources.ApplyResources(Me.ButtonRef_CustomLadder, "ButtonRef_CustomLadder")
        Me.ButtonRef_CustomLadder.Name = "ButtonRef_CustomLadder"
        Me.ButtonRef_CustomLadder.UseVisualStyleBackColor = True
        '
        'TextBoxColorDReg
        '
        resources.ApplyResources(Me.TextBoxColorDReg, "TextBoxColorDReg")
        Me.TextBoxColorDReg.Name = "TextBoxColorDReg"
        Me.TextBoxColorDReg.ReadOnly = True
        Me.TextBoxColorDReg.TabStop = False
        '
        'LabelDRegColor
        '
        resources.ApplyResources(Me.LabelDRegColor, "LabelDRegColor")
        Me.LabelDRegColor.Name = "LabelDRegColor"
        '
        'LabelColorIRelay
        '
        resources.ApplyResources(Me.LabelColorIRelay, "LabelColorIRelay")
        Me.LabelColorIRelay.Name = "LabelColorIRelay"
        '
        'TextBoxColorIRelay
        '
        resources.ApplyResources(Me.TextBoxColorIRelay, "TextBoxColorIRelay")
        Me.TextBoxColorIRelay.Name = "TextBoxColorIRelay"
        Me.TextBoxColorIRelay.ReadOnly = True
        Me.TextBoxColorIRelay.TabStop = False
        '
        'ButtonBackColorD
        '
        resources.ApplyResources(Me.ButtonBackColorD, "ButtonBackColorD")
        Me.ButtonBackColorD.Name = "ButtonBackColorD"
        Me.ButtonBackColorD.UseVisualStyleBackColor = True
        '
        'ButtonBackColorI
        '
        resources.ApplyResources(Me.ButtonBackColorI, "ButtonBackColorI")
        Me.ButtonBackColorI.Name = "ButtonBackColorI"
        Me.ButtonBackColorI.UseVisualStyleBackColor = True
        '
        'CheckBoxUT35J
        '
        resources.ApplyResources(Me.CheckBoxUT35J, "CheckBoxUT35J")
        Me.CheckBoxUT35J.Name = "CheckBoxUT35J"
        Me.CheckBoxUT35J.UseVisualStyleBackColor = True
        '
        'CheckBoxMSCodeCheck
        '
        resources.ApplyResources(Me.CheckBoxMSCodeCheck, "CheckBoxMSCodeCheck")
        Me.CheckBoxMSCodeCheck.Name = "CheckBoxMSCodeCheck"
        Me.CheckBoxMSCodeCheck.UseVisualStyleBackColor = True
        '
        'CheckBoxCustomParameter
        '
        resources.ApplyResources(Me.CheckBoxCustomParameter, "CheckBoxCustomParameter")
        Me.CheckBoxCustomParameter.Name = "CheckBoxCustomParameter"
        Me.CheckBoxCustomParameter.UseVisualStyleBackColor = True
        '
        'LabelLanguage
        '
        resources.ApplyResources(Me.LabelLanguage, "LabelLanguage")
        Me.LabelLanguage.Name = "LabelLanguage"
        '
        'ComboBoxLanguage
        '
        Me.ComboBoxLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxLanguage, "ComboBoxLanguage")
        Me.ComboBoxLanguage.Name = "ComboBoxLanguage"
        '
        'OptionDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.ComboBoxLanguage)
        Me.Controls.Add(Me.LabelLanguage)
        Me.Controls.Add(Me.CheckBoxCustomParameter)
        Me.Controls.Add(Me.CheckBoxMSCodeCheck)
        Me.Controls.Add(Me.CheckBoxUT35J)
        Me.Controls.Add(Me.ButtonBackColorI)
        Me.Controls.Add(Me.ButtonBackColorD)
        Me.Controls.Add(Me.TextBoxColorIRelay)
        Me.Controls.Add(Me.LabelColorIRelay)
        Me.Controls.Add(Me.LabelDRegColor)
        Me.Controls.Add(Me.TextBoxColorDReg)
        Me.Controls.Add(Me.ButtonRef_CustomLadder)
        Me.Controls.Add(Me.TextBoxCustomLadderPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonRef_Pattern)
        Me.Controls.Add(Me.TextBoxPath_Pattern)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelTimeoutUnit)
        Me.Controls.Add(Me.ComboBoxTimeout)
        Me.Controls.Add(Me.LabelTimeout)
        Me.Controls.Add(Me.CheckBoxMSTypeDetail)
        Me.Controls.Add(Me.CheckBoxLog)
        Me.Controls.Add(Me.CheckBoxGuide)
        Me.Controls.Add(Me.ButtonRef)
        Me.Controls.Add(Me.TextBoxPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents CheckBoxGuide As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLog As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMSTypeDetail As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTimeout As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTimeout As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTimeoutUnit As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath_Pattern As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef_Pattern As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCustomLadderPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef_CustomLadder As System.Windows.Forms.Button
    Friend WithEvents TextBoxColorDReg As System.Windows.Forms.TextBox
    Friend WithEvents LabelDRegColor As System.Windows.Forms.Label
    Friend WithEvents LabelColorIRelay As System.Windows.Forms.Label
    Friend WithEvents TextBoxColorIRelay As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBackColorD As System.Windows.Forms.Button
    Friend WithEvents ButtonBackColorI As System.Windows.Forms.Button
    Friend WithEvents CheckBoxUT35J As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMSCodeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCustomParameter As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLanguage As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLanguage As System.Windows.Forms.ComboBox

End Class
