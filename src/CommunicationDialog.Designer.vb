Partial Class CommunicationDialog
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
    'コントロールの宣言は CommunicationDialog.vb、CommunicationDialog.CommSequence.vb、CommunicationDialog.DialogSetup.vb にあります。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommunicationDialog))
        Me.RadioButtonFront = New System.Windows.Forms.RadioButton()
        Me.GroupBoxFront = New System.Windows.Forms.GroupBox()
        Me.ComboBoxFront_Serial = New System.Windows.Forms.ComboBox()
        Me.RadioButtonRS485 = New System.Windows.Forms.RadioButton()
        Me.GroupBoxRS485 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBoxRS485_Serial = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxBoud_Rate = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxParity = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxStop_Bit = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxAddress = New System.Windows.Forms.ComboBox()
        Me.RadioButtonEthernet = New System.Windows.Forms.RadioButton()
        Me.GroupBoxEthernet = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBoxIP = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBoxSerialaddress = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonDec = New System.Windows.Forms.RadioButton()
        Me.TextBoxDecimal = New System.Windows.Forms.TextBox()
        Me.RadioButtonHex = New System.Windows.Forms.RadioButton()
        Me.TextBoxHex = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBoxAlarm = New System.Windows.Forms.GroupBox()
        Me.LabelALM_PA = New System.Windows.Forms.Label()
        Me.LabelALM_AD = New System.Windows.Forms.Label()
        Me.LabelALM_PV = New System.Windows.Forms.Label()
        Me.UsePasswordCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSelectPatternNumber = New System.Windows.Forms.CheckBox()
        Me.ButtonConnect = New System.Windows.Forms.Button()
        Me.ButtonDisconnect = New System.Windows.Forms.Button()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.TimerSequence = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStripMonitor1 = New StatusStripMonitor()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelMSG = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBoxFront.SuspendLayout()
        Me.GroupBoxRS485.SuspendLayout()
        Me.GroupBoxEthernet.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxAlarm.SuspendLayout()
        Me.StatusStripMonitor1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButtonFront
        '
        resources.ApplyResources(Me.RadioButtonFront, "RadioButtonFront")
        Me.RadioButtonFront.Name = "RadioButtonFront"
        Me.RadioButtonFront.TabStop = True
        Me.RadioButtonFront.UseVisualStyleBackColor = True
        '
        'GroupBoxFront
        '
        Me.GroupBoxFront.Controls.Add(Me.ComboBoxFront_Serial)
        resources.ApplyResources(Me.GroupBoxFront, "GroupBoxFront")
        Me.GroupBoxFront.Name = "GroupBoxFront"
        Me.GroupBoxFront.TabStop = False
        '
        'ComboBoxFront_Serial
        '
        Me.ComboBoxFront_Serial.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxFront_Serial, "ComboBoxFront_Serial")
        Me.ComboBoxFront_Serial.Name = "ComboBoxFront_Serial"
        '
        'RadioButtonRS485
        '
        resources.ApplyResources(Me.RadioButtonRS485, "RadioButtonRS485")
        Me.RadioButtonRS485.Name = "RadioButtonRS485"
        Me.RadioButtonRS485.TabStop = True
        Me.RadioButtonRS485.UseVisualStyleBackColor = True
        '
        'GroupBoxRS485
        '
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxAddress)
        Me.GroupBoxRS485.Controls.Add(Me.Label7)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxStop_Bit)
        Me.GroupBoxRS485.Controls.Add(Me.Label3)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxParity)
        Me.GroupBoxRS485.Controls.Add(Me.Label4)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxBoud_Rate)
        Me.GroupBoxRS485.Controls.Add(Me.Label5)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxRS485_Serial)
        Me.GroupBoxRS485.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBoxRS485, "GroupBoxRS485")
        Me.GroupBoxRS485.Name = "GroupBoxRS485"
        Me.GroupBoxRS485.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'ComboBoxRS485_Serial
        '
        Me.ComboBoxRS485_Serial.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxRS485_Serial, "ComboBoxRS485_Serial")
        Me.ComboBoxRS485_Serial.Name = "ComboBoxRS485_Serial"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ComboBoxBoud_Rate
        '
        Me.ComboBoxBoud_Rate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBoud_Rate.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxBoud_Rate, "ComboBoxBoud_Rate")
        Me.ComboBoxBoud_Rate.Name = "ComboBoxBoud_Rate"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'ComboBoxParity
        '
        Me.ComboBoxParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxParity.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxParity, "ComboBoxParity")
        Me.ComboBoxParity.Name = "ComboBoxParity"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ComboBoxStop_Bit
        '
        Me.ComboBoxStop_Bit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxStop_Bit.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxStop_Bit, "ComboBoxStop_Bit")
        Me.ComboBoxStop_Bit.Name = "ComboBoxStop_Bit"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ComboBoxAddress
        '
        Me.ComboBoxAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAddress.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxAddress, "ComboBoxAddress")
        Me.ComboBoxAddress.Name = "ComboBoxAddress"
        '
        'RadioButtonEthernet
        '
        resources.ApplyResources(Me.RadioButtonEthernet, "RadioButtonEthernet")
        Me.RadioButtonEthernet.Name = "RadioButtonEthernet"
        Me.RadioButtonEthernet.TabStop = True
        Me.RadioButtonEthernet.UseVisualStyleBackColor = True
        '
        'GroupBoxEthernet
        '
        Me.GroupBoxEthernet.Controls.Add(Me.GroupBox4)
        Me.GroupBoxEthernet.Controls.Add(Me.ComboBoxSerialaddress)
        Me.GroupBoxEthernet.Controls.Add(Me.Label9)
        Me.GroupBoxEthernet.Controls.Add(Me.TextBoxIP)
        Me.GroupBoxEthernet.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.GroupBoxEthernet, "GroupBoxEthernet")
        Me.GroupBoxEthernet.Name = "GroupBoxEthernet"
        Me.GroupBoxEthernet.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'TextBoxIP
        '
        resources.ApplyResources(Me.TextBoxIP, "TextBoxIP")
        Me.TextBoxIP.Name = "TextBoxIP"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'ComboBoxSerialaddress
        '
        Me.ComboBoxSerialaddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSerialaddress.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSerialaddress, "ComboBoxSerialaddress")
        Me.ComboBoxSerialaddress.Name = "ComboBoxSerialaddress"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxHex)
        Me.GroupBox4.Controls.Add(Me.RadioButtonHex)
        Me.GroupBox4.Controls.Add(Me.TextBoxDecimal)
        Me.GroupBox4.Controls.Add(Me.RadioButtonDec)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'RadioButtonDec
        '
        resources.ApplyResources(Me.RadioButtonDec, "RadioButtonDec")
        Me.RadioButtonDec.Name = "RadioButtonDec"
        Me.RadioButtonDec.TabStop = True
        Me.RadioButtonDec.UseVisualStyleBackColor = True
        '
        'TextBoxDecimal
        '
        resources.ApplyResources(Me.TextBoxDecimal, "TextBoxDecimal")
        Me.TextBoxDecimal.Name = "TextBoxDecimal"
        '
        'RadioButtonHex
        '
        resources.ApplyResources(Me.RadioButtonHex, "RadioButtonHex")
        Me.RadioButtonHex.Name = "RadioButtonHex"
        Me.RadioButtonHex.TabStop = True
        Me.RadioButtonHex.UseVisualStyleBackColor = True
        '
        'TextBoxHex
        '
        resources.ApplyResources(Me.TextBoxHex, "TextBoxHex")
        Me.TextBoxHex.Name = "TextBoxHex"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Name = "ListView1"
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.MultiSelect = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'GroupBoxAlarm
        '
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_PV)
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_AD)
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_PA)
        resources.ApplyResources(Me.GroupBoxAlarm, "GroupBoxAlarm")
        Me.GroupBoxAlarm.Name = "GroupBoxAlarm"
        Me.GroupBoxAlarm.TabStop = False
        '
        'LabelALM_PA
        '
        resources.ApplyResources(Me.LabelALM_PA, "LabelALM_PA")
        Me.LabelALM_PA.Name = "LabelALM_PA"
        Me.LabelALM_PA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelALM_PA.ForeColor = System.Drawing.Color.Gray
        '
        'LabelALM_AD
        '
        resources.ApplyResources(Me.LabelALM_AD, "LabelALM_AD")
        Me.LabelALM_AD.Name = "LabelALM_AD"
        Me.LabelALM_AD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelALM_AD.ForeColor = System.Drawing.Color.Gray
        '
        'LabelALM_PV
        '
        resources.ApplyResources(Me.LabelALM_PV, "LabelALM_PV")
        Me.LabelALM_PV.Name = "LabelALM_PV"
        Me.LabelALM_PV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelALM_PV.ForeColor = System.Drawing.Color.Gray
        '
        'UsePasswordCheckBox
        '
        resources.ApplyResources(Me.UsePasswordCheckBox, "UsePasswordCheckBox")
        Me.UsePasswordCheckBox.Name = "UsePasswordCheckBox"
        Me.UsePasswordCheckBox.UseVisualStyleBackColor = True
        '
        'CheckBoxSelectPatternNumber
        '
        resources.ApplyResources(Me.CheckBoxSelectPatternNumber, "CheckBoxSelectPatternNumber")
        Me.CheckBoxSelectPatternNumber.Name = "CheckBoxSelectPatternNumber"
        Me.CheckBoxSelectPatternNumber.UseVisualStyleBackColor = True
        '
        'ButtonConnect
        '
        resources.ApplyResources(Me.ButtonConnect, "ButtonConnect")
        Me.ButtonConnect.Name = "ButtonConnect"
        Me.ButtonConnect.UseVisualStyleBackColor = True
        '
        'ButtonDisconnect
        '
        resources.ApplyResources(Me.ButtonDisconnect, "ButtonDisconnect")
        Me.ButtonDisconnect.Name = "ButtonDisconnect"
        Me.ButtonDisconnect.UseVisualStyleBackColor = True
        '
        'ButtonExec
        '
        resources.ApplyResources(Me.ButtonExec, "ButtonExec")
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'StatusStripMonitor1
        '
        Me.StatusStripMonitor1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabelMSG})
        resources.ApplyResources(Me.StatusStripMonitor1, "StatusStripMonitor1")
        Me.StatusStripMonitor1.Name = "StatusStripMonitor1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ToolStripStatusLabelMSG
        '
        Me.ToolStripStatusLabelMSG.Name = "ToolStripStatusLabelMSG"
        resources.ApplyResources(Me.ToolStripStatusLabelMSG, "ToolStripStatusLabelMSG")
        Me.ToolStripStatusLabelMSG.Spring = True
        '
        'CommunicationDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StatusStripMonitor1)
        Me.Controls.Add(Me.ButtonExec)
        Me.Controls.Add(Me.ButtonDisconnect)
        Me.Controls.Add(Me.ButtonConnect)
        Me.Controls.Add(Me.CheckBoxSelectPatternNumber)
        Me.Controls.Add(Me.UsePasswordCheckBox)
        Me.Controls.Add(Me.GroupBoxAlarm)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.GroupBoxEthernet)
        Me.Controls.Add(Me.RadioButtonEthernet)
        Me.Controls.Add(Me.GroupBoxRS485)
        Me.Controls.Add(Me.RadioButtonRS485)
        Me.Controls.Add(Me.GroupBoxFront)
        Me.Controls.Add(Me.RadioButtonFront)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CommunicationDialog"
        Me.ShowInTaskbar = False
        Me.GroupBoxFront.ResumeLayout(False)
        Me.GroupBoxFront.PerformLayout()
        Me.GroupBoxRS485.ResumeLayout(False)
        Me.GroupBoxRS485.PerformLayout()
        Me.GroupBoxEthernet.ResumeLayout(False)
        Me.GroupBoxEthernet.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxAlarm.ResumeLayout(False)
        Me.GroupBoxAlarm.PerformLayout()
        Me.StatusStripMonitor1.ResumeLayout(False)
        Me.StatusStripMonitor1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
