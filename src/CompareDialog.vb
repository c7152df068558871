' Modal OK/Cancel dialog offering four mutually exclusive comparison choices, whose visibility
' depends on the target system. Host and L5A_DataSystem must be set before the form loads, because
' the Load handler reads the data system and the DLL type derived from it. The click handler keeps
' only one of the four buttons checked, whatever container each one sits in.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class CompareDialog
    Private _host As L5A_MNG.IL5A_Host
    Private _l5a_datasystem As IL5A_Host.L5A_DataSystem
    Private _radioCollection() As RadioButton
    Private _dlltype As L5A_MNG.IL5A_Host.DLLType = IL5A_Host.DLLType.NONE

    Public WriteOnly Property Host() As L5A_MNG.IL5A_Host
        Set(ByVal value As L5A_MNG.IL5A_Host)
            _host = value
        End Set
    End Property

    Public WriteOnly Property L5A_DataSystem() As L5A_MNG.IL5A_Host.L5A_DataSystem
        Set(ByVal value As L5A_MNG.IL5A_Host.L5A_DataSystem)
            _l5a_datasystem = value
            ' The DLL type is worked out from the model and SYS_TYPE1 when the data system is
            ' assigned; until then it stays NONE, which hides RadioButton2.
            _dlltype = IL5A_Host.ModelDLLReference.GetSeriesByModel(_l5a_datasystem.GetModel(), _l5a_datasystem.GetSYS_TYPE1())
        End Set
    End Property


    Private Sub CompareDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.RadioButton1.Checked = True
        ' The collection is used only for mutual exclusion, so any new radio button must be added
        ' here and to the Click handler.
        ReDim _radioCollection(3)
        _radioCollection(0) = Me.RadioButton1
        _radioCollection(1) = Me.RadioButton2
        _radioCollection(2) = Me.RadioButton3
        _radioCollection(3) = Me.RadioButton4
        Call VisibleSetting_Pattern()
        VisibleSetting_Ladder()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub RadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.Click, RadioButton3.Click, RadioButton2.Click, RadioButton1.Click
        Dim targetRadio As RadioButton = CType(sender, RadioButton)
        If targetRadio.Checked = True Then
            Call CheckOFF_OtherRadioButton(targetRadio)
        End If
    End Sub

    Private Sub VisibleSetting_Pattern()
        ' RadioButton2 is shown only for the SPDC50 and SPDC20R3 types.
        Me.RadioButton2.Visible = _dlltype = L5A_MNG.IL5A_Host.DLLType.SPDC50 Or _dlltype = L5A_MNG.IL5A_Host.DLLType.SPDC20R3
        If _dlltype = L5A_MNG.IL5A_Host.DLLType.SPDC50 Or _dlltype = L5A_MNG.IL5A_Host.DLLType.SPDC20R3 Then
            Dim flg As Boolean = False
            Dim Rmodel As Integer
            Dim Rprog As Integer
            Dim isResend As Boolean = False

            Rmodel = _l5a_datasystem.SYSCODE_STD.SYS_MODEL
            Rprog = _l5a_datasystem.SYSCODE_STD.SYS_PROG
            isResend = False
            ' When SYS_MSTYPE is 1, the detail system codes replace the standard ones; the program
            ' code is read but not used in the decision.
            If _l5a_datasystem.SYS_MSTYPE = 1 Then
                Rmodel = _l5a_datasystem.SYSCODE_DTL.SYS_MODEL
                Rprog = _l5a_datasystem.SYSCODE_DTL.SYS_PROG
            End If
            ' A model code of 5 hides RadioButton2 again; any other code leaves it visible and
            ' enabled.
            isResend = (Rmodel = 5) 'これによりDDC用のロジックの副系は送信可能に
            If isResend = False Then
                flg = True
                'フラグ成立
            Else
                Me.RadioButton2.Visible = False
            End If

            Me.RadioButton2.Enabled = flg
        End If
    End Sub

    Private Sub VisibleSetting_Ladder()
        ' GroupBox1 and RadioButtons 3 and 4 appear only when LADDER_USE equals 1.
        Dim flg As Boolean = (_l5a_datasystem.LADDER_USE = 1)
        Me.GroupBox1.Visible = flg
        Me.RadioButton3.Visible = flg
        Me.RadioButton4.Visible = flg
    End Sub

    ''' <summary>
    ''' Unchecks every collected button except the one passed in.
    ''' </summary>
    Private Sub CheckOFF_OtherRadioButton(ByVal objRadioButton As RadioButton)
        For Index As Integer = 0 To Me._radioCollection.Length - 1
            If Me._radioCollection(Index).Equals(objRadioButton) = False Then
                Me._radioCollection(Index).Checked = False
            End If
        Next Index
    End Sub

End Class
