<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSelectionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSelectionDialog))
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.CheckBoxAll = New System.Windows.Forms.CheckBox
        Me.CheckBoxFileInfo = New System.Windows.Forms.CheckBox
        Me.CheckBoxParameter = New System.Windows.Forms.CheckBox
        Me.CheckBoxLadder = New System.Windows.Forms.CheckBox
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonPreview = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoSelPTN = New System.Windows.Forms.RadioButton
        Me.rdoAllPTN = New System.Windows.Forms.RadioButton
        Me.CheckBoxPattern = New System.Windows.Forms.CheckBox
        Me.GroupBoxParameter = New System.Windows.Forms.GroupBox
        Me.RadioButtonParameterGroup = New System.Windows.Forms.RadioButton
        Me.RadioButtonParameterALL = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxParameter.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelDescription
        '
        resources.ApplyResources(Me.LabelDescription, "LabelDescription")
        Me.LabelDescription.Name = "LabelDescription"
        '
        'CheckBoxAll
        '
        resources.ApplyResources(Me.CheckBoxAll, "CheckBoxAll")
        Me.CheckBoxAll.Name = "CheckBoxAll"
        Me.CheckBoxAll.UseVisualStyleBackColor = True
        '
        'CheckBoxFileInfo
        '
        resources.ApplyResources(Me.CheckBoxFileInfo, "CheckBoxFileInfo")
        Me.CheckBoxFileInfo.Name = "CheckBoxFileInfo"
        Me.CheckBoxFileInfo.UseVisualStyleBackColor = True
        '
        'CheckBoxParameter
        '
        resources.ApplyResources(Me.CheckBoxParameter, "CheckBoxParameter")
        Me.CheckBoxParameter.Name = "CheckBoxParameter"
        Me.CheckBoxParameter.UseVisualStyleBackColor = True
        '
        'CheckBoxLadder
        '
        resources.ApplyResources(Me.CheckBoxLadder, "CheckBoxLadder")
        Me.CheckBoxLadder.Name = "CheckBoxLadder"
        Me.CheckBoxLadder.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        resources.ApplyResources(Me.ButtonPrint, "ButtonPrint")
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'ButtonPreview
        '
        resources.ApplyResources(Me.ButtonPreview, "ButtonPreview")
        Me.ButtonPreview.Name = "ButtonPreview"
        Me.ButtonPreview.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoSelPTN)
        Me.GroupBox1.Controls.Add(Me.rdoAllPTN)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoSelPTN
        '
        resources.ApplyResources(Me.rdoSelPTN, "rdoSelPTN")
        Me.rdoSelPTN.Name = "rdoSelPTN"
        Me.rdoSelPTN.TabStop = True
        Me.rdoSelPTN.UseVisualStyleBackColor = True
        '
        'rdoAllPTN
        '
        resources.ApplyResources(Me.rdoAllPTN, "rdoAllPTN")
        Me.rdoAllPTN.Name = "rdoAllPTN"
        Me.rdoAllPTN.TabStop = True
        Me.rdoAllPTN.UseVisualStyleBackColor = True
        '
        'CheckBoxPattern
        '
        resources.ApplyResources(Me.CheckBoxPattern, "CheckBoxPattern")
        Me.CheckBoxPattern.Name = "CheckBoxPattern"
        Me.CheckBoxPattern.UseVisualStyleBackColor = True
        '
        'GroupBoxParameter
        '
        Me.GroupBoxParameter.Controls.Add(Me.RadioButtonParameterGroup)
        Me.GroupBoxParameter.Controls.Add(Me.RadioButtonParameterALL)
        resources.ApplyResources(Me.GroupBoxParameter, "GroupBoxParameter")
        Me.GroupBoxParameter.Name = "GroupBoxParameter"
        Me.GroupBoxParameter.TabStop = False
        '
        'RadioButtonParameterGroup
        '
        resources.ApplyResources(Me.RadioButtonParameterGroup, "RadioButtonParameterGroup")
        Me.RadioButtonParameterGroup.Name = "RadioButtonParameterGroup"
        Me.RadioButtonParameterGroup.TabStop = True
        Me.RadioButtonParameterGroup.UseVisualStyleBackColor = True
        '
        'RadioButtonParameterALL
        '
        resources.ApplyResources(Me.RadioButtonParameterALL, "RadioButtonParameterALL")
        Me.RadioButtonParameterALL.Name = "RadioButtonParameterALL"
        Me.RadioButtonParameterALL.TabStop = True
        Me.RadioButtonParameterALL.UseVisualStyleBackColor = True
        '
        'PrintSelectionDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBoxParameter)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.CheckBoxPattern)
        Me.Controls.Add(Me.ButtonPreview)
        Me.Controls.Add(Me.CheckBoxLadder)
        Me.Controls.Add(Me.CheckBoxParameter)
        Me.Controls.Add(Me.CheckBoxFileInfo)
        Me.Controls.Add(Me.CheckBoxAll)
        Me.Controls.Add(Me.LabelDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintSelectionDialog"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxParameter.ResumeLayout(False)
        Me.GroupBoxParameter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAll As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFileInfo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxParameter As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLadder As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonPreview As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSelPTN As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAllPTN As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxPattern As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxParameter As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonParameterGroup As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonParameterALL As System.Windows.Forms.RadioButton
End Class
