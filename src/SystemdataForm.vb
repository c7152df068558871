Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE, L5A_DataSystem = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------
    ' Members
    '---------------------------------------------------------------------------
    Private _host As IL5A_Host
    ''' <summary>
    ''' _host is declared with the same interface type as the one that nests this type, so the host,
    ''' the data system and the status it gives all come from that one interface.
    ''' </summary>
    Private _l5a_datasystem As IL5A_Host.L5A_DataSystem
    Private _l5aStatus As IL5A_Host.L5AStatus
    Private _l5aProperty As L5AProperty
    Private _mdi As MDIParent
    Private MSCode As IL5A_Host.TS_PARA_MSCODE
    ''' <summary>
    ''' Field initializers run in the constructor before InitializeComponent, so this flag already
    ''' reads True while the designer sets up the controls.
    ''' </summary>
    Private _InitSetting As Boolean = True
    Private flgUpload As Boolean = False
    ''' <summary>
    ''' Both column index arrays stay Nothing until code assigns them, so any loop over them needs a
    ''' Nothing check first.
    ''' </summary>
    Private NotMustInputCoulum_STD() As Integer
    Private NotMustInputCoulum_DTL() As Integer

    Private _mscodeSTD As TS_PARAMETER_TABLE()

    Private _mscodeDTL As TS_PARAMETER_TABLE()

    Private _sysParam As TS_PARAMETER_TABLE()

    ''' <summary>
    ''' Each _tmp_ field has the same element type as the field of the same name without the prefix,
    ''' so the arrays of a pair can be assigned to each other directly.
    ''' </summary>
    Private _tmp_mscodeSTD As TS_PARAMETER_TABLE()

    Private _tmp_mscodeDTL As TS_PARAMETER_TABLE()

    Private _tmp_sysParam As TS_PARAMETER_TABLE()

    Private _neptune_l5adatasystem As L5A_DataSystem

    Private _path As String

    ''' <summary>
    ''' This TextBox is declared without WithEvents, so Handles clauses cannot bind to it, and its
    ''' events need AddHandler and RemoveHandler.
    ''' </summary>
    Private txtEditBox As TextBox

    ''' <summary>
    ''' Being a Const, this value is compiled into each place that uses it, so changing it needs a
    ''' rebuild of that code.
    ''' </summary>
    Private Const MAXLENGTH_SYS_TOKU As Integer = 5

    ''' <summary>
    ''' Only code inside this class can raise the event, through RaiseEvent; other code subscribes
    ''' with AddHandler or a WithEvents field.
    ''' </summary>
    Public Event ChangeCTLMD As ChangeCTLMDEventHandler

    ''' <summary>
    ''' In a class, Dim declares a private field, so these two flags behave like the Private fields
    ''' above and both start as False.
    ''' </summary>
    Dim _ExistMessage As Boolean = False
    Dim _validationCancel As Boolean = False

    ''' <summary>
    ''' Every WithEvents control field is Nothing until InitializeComponent runs, so any new setup
    ''' code in this constructor must come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws; with
        ' disposing False only the base cleanup runs.
        Try
            ' InitializeComponent never assigns components, so this check is what keeps Dispose
            ' from raising a NullReferenceException.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SystemdataForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ButtonUpload = New System.Windows.Forms.Button()
        Me.DataGridViewDTL = New System.Windows.Forms.DataGridView()
        Me.LabelMCU_VER = New System.Windows.Forms.Label()
        Me.TxtMCU = New System.Windows.Forms.TextBox()
        Me.LabelDCU_VER = New System.Windows.Forms.Label()
        Me.TxtDCU = New System.Windows.Forms.TextBox()
        Me.TxtECU1 = New System.Windows.Forms.TextBox()
        Me.TxtECU2 = New System.Windows.Forms.TextBox()
        Me.TxtECU3 = New System.Windows.Forms.TextBox()
        Me.TxtECU4 = New System.Windows.Forms.TextBox()
        Me.LabelECU_VER_E1 = New System.Windows.Forms.Label()
        Me.LabelECU_VER_E2 = New System.Windows.Forms.Label()
        Me.LabelECU_VER_E3 = New System.Windows.Forms.Label()
        Me.LabelECU_VER_E4 = New System.Windows.Forms.Label()
        Me.LabelPARA_VER = New System.Windows.Forms.Label()
        Me.LabelCTLMD = New System.Windows.Forms.Label()
        Me.LabelSMP = New System.Windows.Forms.Label()
        Me.LabelLADDER_USE = New System.Windows.Forms.Label()
        Me.RadioButtonSTD = New System.Windows.Forms.RadioButton()
        Me.DataGridViewSTD = New System.Windows.Forms.DataGridView()
        Me.RadioButtonDTL = New System.Windows.Forms.RadioButton()
        Me.LabelSTD = New System.Windows.Forms.Label()
        Me.LabelDTL = New System.Windows.Forms.Label()
        Me.LabelHVER = New System.Windows.Forms.Label()
        Me.LabelMustInput1 = New System.Windows.Forms.Label()
        Me.LabelMustInput2 = New System.Windows.Forms.Label()
        Me.LabelMustInput3 = New System.Windows.Forms.Label()
        Me.LabelMustInput4 = New System.Windows.Forms.Label()
        Me.LabelMustInput = New System.Windows.Forms.Label()
        Me.LabelMustInputDescription = New System.Windows.Forms.Label()
        Me.TextBoxHVER = New System.Windows.Forms.TextBox()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.lblSeries = New System.Windows.Forms.Label()
        Me.cboSeries = New System.Windows.Forms.ComboBox()
        Me.NeptuneComboBoxLADDER_SELECT = New NeptuneComboBox()
        Me.NeptuneComboBoxSMP = New NeptuneComboBox()
        Me.NeptuneComboBoxPARA_VER = New NeptuneComboBox()
        Me.NeptuneComboBoxCTLMD = New NeptuneComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DataGridViewDTL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewSTD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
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
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'ButtonUpload
        '
        resources.ApplyResources(Me.ButtonUpload, "ButtonUpload")
        Me.ButtonUpload.Name = "ButtonUpload"
        Me.ButtonUpload.UseVisualStyleBackColor = True
        '
        'DataGridViewDTL
        '
        resources.ApplyResources(Me.DataGridViewDTL, "DataGridViewDTL")
        Me.DataGridViewDTL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewDTL.Name = "DataGridViewDTL"
        Me.DataGridViewDTL.RowTemplate.Height = 21
        '
        'LabelMCU_VER
        '
        resources.ApplyResources(Me.LabelMCU_VER, "LabelMCU_VER")
        Me.LabelMCU_VER.Name = "LabelMCU_VER"
        '
        'TxtMCU
        '
        resources.ApplyResources(Me.TxtMCU, "TxtMCU")
        Me.TxtMCU.Name = "TxtMCU"
        '
        'LabelDCU_VER
        '
        resources.ApplyResources(Me.LabelDCU_VER, "LabelDCU_VER")
        Me.LabelDCU_VER.Name = "LabelDCU_VER"
        '
        'TxtDCU
        '
        resources.ApplyResources(Me.TxtDCU, "TxtDCU")
        Me.TxtDCU.Name = "TxtDCU"
        '
        'TxtECU1
        '
        resources.ApplyResources(Me.TxtECU1, "TxtECU1")
        Me.TxtECU1.Name = "TxtECU1"
        '
        'TxtECU2
        '
        resources.ApplyResources(Me.TxtECU2, "TxtECU2")
        Me.TxtECU2.Name = "TxtECU2"
        '
        'TxtECU3
        '
        resources.ApplyResources(Me.TxtECU3, "TxtECU3")
        Me.TxtECU3.Name = "TxtECU3"
        '
        'TxtECU4
        '
        resources.ApplyResources(Me.TxtECU4, "TxtECU4")
        Me.TxtECU4.Name = "TxtECU4"
        '
        'LabelECU_VER_E1
        '
        resources.ApplyResources(Me.LabelECU_VER_E1, "LabelECU_VER_E1")
        Me.LabelECU_VER_E1.Name = "LabelECU_VER_E1"
        '
        'LabelECU_VER_E2
        '
        resources.ApplyResources(Me.LabelECU_VER_E2, "LabelECU_VER_E2")
        Me.LabelECU_VER_E2.Name = "LabelECU_VER_E2"
        '
        'LabelECU_VER_E3
        '
        resources.ApplyResources(Me.LabelECU_VER_E3, "LabelECU_VER_E3")
        Me.LabelECU_VER_E3.Name = "LabelECU_VER_E3"
        '
        'LabelECU_VER_E4
        '
        resources.ApplyResources(Me.LabelECU_VER_E4, "LabelECU_VER_E4")
        Me.LabelECU_VER_E4.Name = "LabelECU_VER_E4"
        '
        'LabelPARA_VER
        '
        resources.ApplyResources(Me.LabelPARA_VER, "LabelPARA_VER")
        Me.LabelPARA_VER.Name = "LabelPARA_VER"
        '
        'LabelCTLMD
        '
        resources.ApplyResources(Me.LabelCTLMD, "LabelCTLMD")
        Me.LabelCTLMD.Name = "LabelCTLMD"
        '
        'LabelSMP
        '
        resources.ApplyResources(Me.LabelSMP, "LabelSMP")
        Me.LabelSMP.Name = "LabelSMP"
        '
        'LabelLADDER_USE
        '
        resources.ApplyResources(Me.LabelLADDER_USE, "LabelLADDER_USE")
        Me.LabelLADDER_USE.Name = "LabelLADDER_USE"
        '
        'RadioButtonSTD
        '
        resources.ApplyResources(Me.RadioButtonSTD, "RadioButtonSTD")
        Me.RadioButtonSTD.Name = "RadioButtonSTD"
        Me.RadioButtonSTD.TabStop = True
        Me.RadioButtonSTD.UseVisualStyleBackColor = True
        '
        'DataGridViewSTD
        '
        Me.DataGridViewSTD.AllowUserToAddRows = False
        Me.DataGridViewSTD.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridViewSTD, "DataGridViewSTD")
        Me.DataGridViewSTD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewSTD.Name = "DataGridViewSTD"
        Me.DataGridViewSTD.RowTemplate.Height = 21
        '
        'RadioButtonDTL
        '
        resources.ApplyResources(Me.RadioButtonDTL, "RadioButtonDTL")
        Me.RadioButtonDTL.Name = "RadioButtonDTL"
        Me.RadioButtonDTL.TabStop = True
        Me.RadioButtonDTL.UseVisualStyleBackColor = True
        '
        'LabelSTD
        '
        resources.ApplyResources(Me.LabelSTD, "LabelSTD")
        Me.LabelSTD.Name = "LabelSTD"
        '
        'LabelDTL
        '
        resources.ApplyResources(Me.LabelDTL, "LabelDTL")
        Me.LabelDTL.Name = "LabelDTL"
        '
        'LabelHVER
        '
        resources.ApplyResources(Me.LabelHVER, "LabelHVER")
        Me.LabelHVER.Name = "LabelHVER"
        '
        'LabelMustInput1
        '
        resources.ApplyResources(Me.LabelMustInput1, "LabelMustInput1")
        Me.LabelMustInput1.ForeColor = System.Drawing.Color.Red
        Me.LabelMustInput1.Name = "LabelMustInput1"
        '
        'LabelMustInput2
        '
        resources.ApplyResources(Me.LabelMustInput2, "LabelMustInput2")
        Me.LabelMustInput2.ForeColor = System.Drawing.Color.Red
        Me.LabelMustInput2.Name = "LabelMustInput2"
        '
        'LabelMustInput3
        '
        resources.ApplyResources(Me.LabelMustInput3, "LabelMustInput3")
        Me.LabelMustInput3.ForeColor = System.Drawing.Color.Red
        Me.LabelMustInput3.Name = "LabelMustInput3"
        '
        'LabelMustInput4
        '
        resources.ApplyResources(Me.LabelMustInput4, "LabelMustInput4")
        Me.LabelMustInput4.ForeColor = System.Drawing.Color.Red
        Me.LabelMustInput4.Name = "LabelMustInput4"
        '
        'LabelMustInput
        '
        resources.ApplyResources(Me.LabelMustInput, "LabelMustInput")
        Me.LabelMustInput.ForeColor = System.Drawing.Color.Red
        Me.LabelMustInput.Name = "LabelMustInput"
        '
        'LabelMustInputDescription
        '
        resources.ApplyResources(Me.LabelMustInputDescription, "LabelMustInputDescription")
        Me.LabelMustInputDescription.Name = "LabelMustInputDescription"
        '
        'TextBoxHVER
        '
        resources.ApplyResources(Me.TextBoxHVER, "TextBoxHVER")
        Me.TextBoxHVER.Name = "TextBoxHVER"
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.BottomPanel, "BottomPanel")
        Me.BottomPanel.Name = "BottomPanel"
        '
        'lblSeries
        '
        resources.ApplyResources(Me.lblSeries, "lblSeries")
        Me.lblSeries.Name = "lblSeries"
        '
        'cboSeries
        '
        Me.cboSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeries.FormattingEnabled = True
        Me.cboSeries.Items.AddRange(New Object() {resources.GetString("cboSeries.Items"), resources.GetString("cboSeries.Items1"), resources.GetString("cboSeries.Items2"), resources.GetString("cboSeries.Items3"), resources.GetString("cboSeries.Items4"), resources.GetString("cboSeries.Items5"), resources.GetString("cboSeries.Items6")})
        resources.ApplyResources(Me.cboSeries, "cboSeries")
        Me.cboSeries.Name = "cboSeries"
        '
        'NeptuneComboBoxLADDER_SELECT
        '
        Me.NeptuneComboBoxLADDER_SELECT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NeptuneComboBoxLADDER_SELECT.FormattingEnabled = True
        resources.ApplyResources(Me.NeptuneComboBoxLADDER_SELECT, "NeptuneComboBoxLADDER_SELECT")
        Me.NeptuneComboBoxLADDER_SELECT.Name = "NeptuneComboBoxLADDER_SELECT"
        '
        'NeptuneComboBoxSMP
        '
        Me.NeptuneComboBoxSMP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NeptuneComboBoxSMP.FormattingEnabled = True
        resources.ApplyResources(Me.NeptuneComboBoxSMP, "NeptuneComboBoxSMP")
        Me.NeptuneComboBoxSMP.Name = "NeptuneComboBoxSMP"
        '
        'NeptuneComboBoxPARA_VER
        '
        Me.NeptuneComboBoxPARA_VER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NeptuneComboBoxPARA_VER.FormattingEnabled = True
        resources.ApplyResources(Me.NeptuneComboBoxPARA_VER, "NeptuneComboBoxPARA_VER")
        Me.NeptuneComboBoxPARA_VER.Name = "NeptuneComboBoxPARA_VER"
        '
        'NeptuneComboBoxCTLMD
        '
        Me.NeptuneComboBoxCTLMD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NeptuneComboBoxCTLMD.FormattingEnabled = True
        resources.ApplyResources(Me.NeptuneComboBoxCTLMD, "NeptuneComboBoxCTLMD")
        Me.NeptuneComboBoxCTLMD.Name = "NeptuneComboBoxCTLMD"
        '
        'SystemdataForm
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.cboSeries)
        Me.Controls.Add(Me.lblSeries)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TextBoxHVER)
        Me.Controls.Add(Me.NeptuneComboBoxLADDER_SELECT)
        Me.Controls.Add(Me.NeptuneComboBoxSMP)
        Me.Controls.Add(Me.NeptuneComboBoxPARA_VER)
        Me.Controls.Add(Me.NeptuneComboBoxCTLMD)
        Me.Controls.Add(Me.LabelMustInputDescription)
        Me.Controls.Add(Me.LabelMustInput)
        Me.Controls.Add(Me.LabelMustInput4)
        Me.Controls.Add(Me.LabelMustInput3)
        Me.Controls.Add(Me.LabelMustInput2)
        Me.Controls.Add(Me.LabelMustInput1)
        Me.Controls.Add(Me.LabelHVER)
        Me.Controls.Add(Me.LabelDTL)
        Me.Controls.Add(Me.LabelSTD)
        Me.Controls.Add(Me.DataGridViewDTL)
        Me.Controls.Add(Me.RadioButtonDTL)
        Me.Controls.Add(Me.DataGridViewSTD)
        Me.Controls.Add(Me.RadioButtonSTD)
        Me.Controls.Add(Me.LabelLADDER_USE)
        Me.Controls.Add(Me.LabelSMP)
        Me.Controls.Add(Me.LabelCTLMD)
        Me.Controls.Add(Me.LabelPARA_VER)
        Me.Controls.Add(Me.LabelECU_VER_E4)
        Me.Controls.Add(Me.LabelECU_VER_E3)
        Me.Controls.Add(Me.LabelECU_VER_E2)
        Me.Controls.Add(Me.LabelECU_VER_E1)
        Me.Controls.Add(Me.TxtECU4)
        Me.Controls.Add(Me.TxtECU3)
        Me.Controls.Add(Me.TxtECU2)
        Me.Controls.Add(Me.TxtECU1)
        Me.Controls.Add(Me.TxtDCU)
        Me.Controls.Add(Me.LabelDCU_VER)
        Me.Controls.Add(Me.TxtMCU)
        Me.Controls.Add(Me.LabelMCU_VER)
        Me.Controls.Add(Me.ButtonUpload)
        Me.Name = "SystemdataForm"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.DataGridViewDTL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewSTD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' The panel holds OK in column 0 and Cancel in column 1 of row 0, and it sits inside
    ''' BottomPanel rather than directly on the form.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' The designer gives this button no DialogResult, so although it is the AcceptButton for the
    ''' Enter key, clicking it does not close the dialog by itself.
    ''' </summary>
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    ''' <summary>
    ''' With CausesValidation off, clicking this button does not raise Validating on the control
    ''' that has focus; its DialogResult of Cancel and its role as CancelButton let both the click
    ''' and Esc close the dialog.
    ''' </summary>
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike Cancel_Button, this button has no DialogResult and is neither AcceptButton nor
    ''' CancelButton, so clicking it leaves the dialog open.
    ''' </summary>
    Friend WithEvents ButtonUpload As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the STD grid, this grid keeps the default AllowUserToAddRows and
    ''' AllowUserToDeleteRows, so users can append and remove rows here.
    ''' </summary>
    Friend WithEvents DataGridViewDTL As System.Windows.Forms.DataGridView
    Friend WithEvents LabelMCU_VER As System.Windows.Forms.Label
    Friend WithEvents TxtMCU As System.Windows.Forms.TextBox
    Friend WithEvents LabelDCU_VER As System.Windows.Forms.Label
    Friend WithEvents TxtDCU As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each of the four ECU text boxes has a label with the same digit, and their positions and
    ''' texts come from resources.
    ''' </summary>
    Friend WithEvents TxtECU1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtECU2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtECU3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtECU4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelECU_VER_E1 As System.Windows.Forms.Label
    Friend WithEvents LabelECU_VER_E2 As System.Windows.Forms.Label
    Friend WithEvents LabelECU_VER_E3 As System.Windows.Forms.Label
    Friend WithEvents LabelECU_VER_E4 As System.Windows.Forms.Label
    Friend WithEvents LabelPARA_VER As System.Windows.Forms.Label
    Friend WithEvents LabelCTLMD As System.Windows.Forms.Label
    Friend WithEvents LabelSMP As System.Windows.Forms.Label
    Friend WithEvents LabelLADDER_USE As System.Windows.Forms.Label
    ''' <summary>
    ''' Both radio buttons are added straight to the form's Controls, so they share one container,
    ''' and checking one unchecks the other.
    ''' </summary>
    Friend WithEvents RadioButtonSTD As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' BeginInit and EndInit bracket this grid's setup, and the designer turns off adding and
    ''' deleting rows here.
    ''' </summary>
    Friend WithEvents DataGridViewSTD As System.Windows.Forms.DataGridView
    Friend WithEvents RadioButtonDTL As System.Windows.Forms.RadioButton
    Friend WithEvents LabelSTD As System.Windows.Forms.Label
    Friend WithEvents LabelDTL As System.Windows.Forms.Label
    Friend WithEvents LabelHVER As System.Windows.Forms.Label
    ''' <summary>
    ''' These red labels mark the required fields.
    ''' </summary>
    Friend WithEvents LabelMustInput1 As System.Windows.Forms.Label
    Friend WithEvents LabelMustInput2 As System.Windows.Forms.Label
    Friend WithEvents LabelMustInput3 As System.Windows.Forms.Label
    Friend WithEvents LabelMustInput4 As System.Windows.Forms.Label
    ''' <summary>
    ''' LabelMustInput is also red and sits beside LabelMustInputDescription, which takes its text
    ''' from resources.
    ''' </summary>
    Friend WithEvents LabelMustInput As System.Windows.Forms.Label
    Friend WithEvents LabelMustInputDescription As System.Windows.Forms.Label
    ''' <summary>
    ''' All four of these combo boxes use DropDownList style, and InitializeComponent adds no items
    ''' to them, so their lists start empty until code fills them.
    ''' </summary>
    Friend WithEvents NeptuneComboBoxCTLMD As NeptuneComboBox
    Friend WithEvents NeptuneComboBoxPARA_VER As NeptuneComboBox
    Friend WithEvents NeptuneComboBoxSMP As NeptuneComboBox
    Friend WithEvents NeptuneComboBoxLADDER_SELECT As NeptuneComboBox
    Friend WithEvents TextBoxHVER As System.Windows.Forms.TextBox
    ''' <summary>
    ''' SuspendLayout and ResumeLayout(False) bracket this panel and the form, so the controls are
    ''' laid out only once, in the final PerformLayout call.
    ''' </summary>
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents lblSeries As System.Windows.Forms.Label
    ''' <summary>
    ''' The seven item texts come from resources (keys Items through Items6) and can differ by
    ''' culture, while DropDownList style limits the choice to those items.
    ''' </summary>
    Friend WithEvents cboSeries As System.Windows.Forms.ComboBox

End Class
