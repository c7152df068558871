' Lets the caller hand in the host, the data objects and a status record, then turns the STD or
' DTL entry grids into the shared MSCode record and checks it before closing the dialog. SetMSCode
' fills MSCode from _mscodeSTD and _mscodeDTL. OKButunCheckIsComplete then has the host check that
' code and runs a CTLMD check against the year in _sysParam. UpdateData runs
' CheckSystemData_OKButtonClick, keeps a path only in one mode, and closes the form with OK.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.IO
Imports System.ComponentModel

Partial Public Class SystemdataForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' プロパティ
    ''' </summary>
    Public Property Host() As IL5A_Host
        Get
            ' _host is used by OKButunCheckIsComplete for validation and message boxes, so it must
            ' be set before that check runs.
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' プロパティ
    ''' </summary>
    Public Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem
        Get
            Return _l5a_datasystem
        End Get
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            _l5a_datasystem = value
        End Set
    End Property

    ''' <summary>
    ''' プロパティ
    ''' </summary>
    Public WriteOnly Property L5AStatus() As IL5A_Host.L5AStatus
        Set(ByVal value As IL5A_Host.L5AStatus)
            ' Write-only, so callers can supply the status but only the form reads _l5aStatus
            ' back.
            _l5aStatus = value
        End Set
    End Property

    ''' <summary>
    ''' プロパティ
    ''' </summary>
    Public WriteOnly Property L5AProperty() As L5AProperty
        Set(ByVal value As L5AProperty)
            _l5aProperty = value
        End Set
    End Property

    ''' <summary>
    ''' プロパティ(Neptuneのデータクラス)
    ''' </summary>
    Public Property Neptune_L5ADataSystem() As IL5A_Host.L5A_DataSystem
        Get
            Return _neptune_l5adatasystem
        End Get
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            _neptune_l5adatasystem = value
        End Set
    End Property

    ''' <summary>
    ''' プロパティ(保存パス)
    ''' </summary>
    Public ReadOnly Property SavePath() As String
        Get
            ' _path is set only by UpdateData, and only when no save or communication was
            ' requested; otherwise it stays empty.
            Return _path
        End Get
    End Property

    ''' <summary>
    ''' プロパティ(キャンセル)
    ''' </summary>
    Public ReadOnly Property ValidationCancel() As Boolean
        Get
            ' Read-only to callers; _validationCancel is not assigned anywhere in this file.
            Return _validationCancel
        End Get
    End Property

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   DataGridViewの既定の設定を行う処理
    ''' </summary>
    ''' <param name="DataGridView">
    '''   デフォルト設定を行うDataGridViewオブジェクトを指定します。
    ''' </param>
    ''' --------------------------------------------------------------------------------
    Private Sub DataGridViewDefaultSetting(ByVal DataGridView As DataGridView)
        '列ヘッダー・行ヘッダーサイズ変更禁止
        DataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        ' Columns keep fixed widths, while rows grow in height to fit their cell contents.
        DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        '複数行選択不可
        DataGridView.MultiSelect = False

        'セル選択モード
        DataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect

        '行の追加・削除を無効にする
        DataGridView.AllowUserToAddRows = False
        ' With adding and deleting disabled, the row count stays at whatever the code loaded.
        DataGridView.AllowUserToDeleteRows = False

        '列ヘッダーの文字を折りたたまなくする
        DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        'ユーザーに列の並び替えをさせない
        For col As Integer = 0 To DataGridView.Columns.Count - 1
            ' Only columns that exist when this runs are made non-sortable, so call it after the
            ' grid's columns are created.
            DataGridView.Columns(col).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' EditOnEnter opens a cell for editing as soon as it gets focus, with no extra click or
        ' key press.
        DataGridView.EditMode = DataGridViewEditMode.EditOnEnter

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     OKボタンが押されたときのチェックを行う処理
    ''' </summary>
    ''' <returns>
    '''     True:OKボタンが押されたときのチェックを行った 
    ''' </returns>
    ''' --------------------------------------------------------------------------------
    Private Function OKButunCheckIsComplete(ByVal DLLVersion As String) As Boolean

        ' SetMSCode must run first, because the host validation and the CTLMD branch below both
        ' read the MSCode it fills.
        SetMSCode(DLLVersion)
        If Not _host.PAR_IsValidityMSCode(MSCode, DLLVersion) Then
            ' //NeptuneMsgBoxに変更
            _host.NeptuneMsgBox(My.Resources.MSG_N_Err_MXCode, MsgBoxStyle.Exclamation)
            ' Returning here skips the CTLMD check, so the user sees only one message per OK
            ' press.
            Return False
        End If

        'CTLMDのチェック
        Dim yyyy As Integer = CInt(_sysParam(paramIndex.CTLMD).Data)
        ' yyyy comes from CInt, which throws on non-numeric CTLMD text rather than failing the
        ' check.
        Dim ctlmdRet As Boolean = False
        ' sys_mstype 0 means the STD radio button was checked in SetMSCode. STD passes numeric
        ' model and type codes, while DTL passes the selected text of the platform and output
        ' combos.
        If MSCode.sys_mstype = 0 Then
            ctlmdRet = CTLMDCheckSTD(MSCode.sys_msmodel, yyyy, MSCode.sys_type1, MSCode.sys_type2)
        Else
            Dim platform As String = GetSelectionString(_mscodeDTL(mscodeIndexDTL.SYS_E1))
            Dim output1 As String = GetSelectionString(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT1))
            Dim output2 As String = GetSelectionString(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT2))
            ctlmdRet = CTLMDCheck(MSCode.sys_msmodel, yyyy, platform, output1, output2, MSCode.sys_type1)
        End If
        If Not ctlmdRet Then
            _host.NeptuneMsgBox(My.Resources.MSG_N_CTLMDCHECK_NG, MsgBoxStyle.Exclamation)
            ' Focus moves to the CTLMD combo so the user can correct the value that failed.
            NeptuneComboBoxCTLMD.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' MXコード用変数に入力値をセットする
    ''' </summary>
    Private Sub SetMSCode(ByVal DLLVersion As String)
        Dim t As Integer = 0

        ' ReDim without Preserve replaces sys_toku with a fresh seven-element array (indices 0 to
        ' 6) on every call, so earlier contents are lost.
        ReDim MSCode.sys_toku(6)
        If Me.RadioButtonSTD.Checked Then
            MSCode.sys_mstype = 0
            ' Each field follows the same rule. TryParse writes into t before IIf chooses a
            ' branch, so "12" stores 12. "" or "A" keeps the field's previous MSCode value rather
            ' than the 0 that TryParse leaves in t.
            MSCode.sys_msmodel = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MODEL).Data, t), t, MSCode.sys_msmodel)
            MSCode.sys_type1 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE1).Data, t), t, MSCode.sys_type1)
            MSCode.sys_type2 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE2).Data, t), t, MSCode.sys_type2)
            MSCode.sys_type3 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE3).Data, t), t, MSCode.sys_type3)
            MSCode.sys_guide = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_GUIDE).Data, t), t, MSCode.sys_guide)
            MSCode.sys_fixed = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_FIXED1).Data, t), t, MSCode.sys_fixed)
            ' Even in STD mode, output1, output2 and e1 to e4 are read from the DTL grid, not the
            ' STD grid.
            MSCode.sys_output1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT1).Data, t), t, MSCode.sys_output1)
            MSCode.sys_output2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT2).Data, t), t, MSCode.sys_output2)
            MSCode.sys_ret = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RET).Data, t), t, MSCode.sys_ret)
            MSCode.sys_rspdi = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RSPDI).Data, t), t, MSCode.sys_rspdi)
            MSCode.sys_lps = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_LPS).Data, t), t, MSCode.sys_lps)
            MSCode.sys_hba = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_HBA).Data, t), t, MSCode.sys_hba)
            MSCode.sys_e1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E1).Data, t), t, MSCode.sys_e1)
            MSCode.sys_e2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E2).Data, t), t, MSCode.sys_e2)
            MSCode.sys_e3 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E3).Data, t), t, MSCode.sys_e3)
            MSCode.sys_e4 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E4).Data, t), t, MSCode.sys_e4)
            MSCode.sys_pwr = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PWR).Data, t), t, MSCode.sys_pwr)
            MSCode.sys_prog = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PROG).Data, t), t, MSCode.sys_prog)
            MSCode.sys_treat = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TREAT).Data, t), t, MSCode.sys_treat)

            ' The six series-specific fields are zeroed first, so values from an earlier series
            ' cannot survive. Only the matching Case below refills any of them.
            MSCode.sys_cp = 0
            MSCode.sys_remote_ai = 0
            MSCode.sys_al = 0
            MSCode.sys_pt = 0
            MSCode.sys_rsp = 0
            MSCode.sys_mdl = 0


            ' シリーズ種別
            Dim dtype As IL5A_Host.DLLType = convertSeriesToDLLType(Me.cboSeries.Text)
            ' The series is taken from the combo text, not from DLLVersion; the version only
            ' decides the X1 and R1 cases.
            Select Case (dtype)
                Case IL5A_Host.DLLType.R6
                    MSCode.sys_cp = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_CP).Data, t), t, MSCode.sys_cp)            'CP

                Case IL5A_Host.DLLType.R7
                    MSCode.sys_remote_ai = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_REMOTE_AI).Data, t), t, MSCode.sys_remote_ai)   'リモートAI
                    MSCode.sys_al = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_AL).Data, t), t, MSCode.sys_al)     'AL
                    MSCode.sys_pt = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_PT).Data, t), t, MSCode.sys_pt)     'PT

                Case IL5A_Host.DLLType.R8
                    MSCode.sys_mdl = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, t), t, MSCode.sys_mdl)   'Modbus sWb(★)

                Case IL5A_Host.DLLType.X1
                    ' sys_mdl is read only when CompareVersion returns a positive result for
                    ' DLLVersion against "R1.02.03"; otherwise it stays 0 from the reset above.
                    If (LL50ACommon.CompareVersion(DLLVersion, "R1.02.03") > 0) Then
                        MSCode.sys_mdl = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, t), t, MSCode.sys_mdl)   'Modbus sWb(★)
                    Else
                        'X1.01.05の場合、Modbus sWbが無く、X1.02.03ではある。
                        'なのだが、3つコントロールの中に入っていなく、隠しコントロールがある。
                        'そして実はX1.01.05の場合3つコントロールの中にRSP（RSP1としてあるがRSPと読み替えるコントロール）がある。
                        'つまりX1.02.03になった場合にModbus sWbとRSPとが入れ替わっている。（X1.01.05ではRSPへの入力を解析に採用）
                    End If

                Case IL5A_Host.DLLType.R1
                    If (LL50ACommon.CompareVersion(DLLVersion, "R1.03.01") > 0) Then
                        ' For R1, RSP and Modbus are filled only past "R1.03.01"; at or below it,
                        ' both stay 0.
                        MSCode.sys_rsp = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RSP).Data, t), t, MSCode.sys_rsp)   'RSP
                        MSCode.sys_mdl = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_MDL).Data, t), t, MSCode.sys_mdl)   'Modbus sWb(★)
                    End If

                ' R2 to R5 add no series-specific input, so all six fields stay 0.
                Case IL5A_Host.DLLType.R2, IL5A_Host.DLLType.R3, IL5A_Host.DLLType.R4, IL5A_Host.DLLType.R5

            End Select
        Else
            ' Unlike the STD path, the DTL path does not reset sys_cp, sys_remote_ai, sys_al,
            ' sys_pt, sys_rsp or sys_mdl, so they keep whatever MSCode already held.
            MSCode.sys_mstype = 1
            ' Model, guide, fixed, ret, hba, pwr, prog and treat come from the DTL grid here,
            ' while type1 to type3, rspdi and lps still come from the STD grid.
            MSCode.sys_msmodel = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_MODEL).Data, t), t, MSCode.sys_msmodel)
            MSCode.sys_type1 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE1).Data, t), t, MSCode.sys_type1)
            MSCode.sys_type2 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE2).Data, t), t, MSCode.sys_type2)
            MSCode.sys_type3 = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_TYPE3).Data, t), t, MSCode.sys_type3)
            MSCode.sys_guide = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_GUIDE).Data, t), t, MSCode.sys_guide)
            MSCode.sys_fixed = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_FIXED).Data, t), t, MSCode.sys_fixed)
            MSCode.sys_output1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT1).Data, t), t, MSCode.sys_output1)
            MSCode.sys_output2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_OUTPUT2).Data, t), t, MSCode.sys_output2)
            MSCode.sys_ret = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_RET).Data, t), t, MSCode.sys_ret)
            MSCode.sys_rspdi = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_RSPDI).Data, t), t, MSCode.sys_rspdi)
            MSCode.sys_lps = IIf(Integer.TryParse(_mscodeSTD(mscodeIndexSTD.SYS_LPS).Data, t), t, MSCode.sys_lps)
            MSCode.sys_hba = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_HBA).Data, t), t, MSCode.sys_hba)
            MSCode.sys_e1 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E1).Data, t), t, MSCode.sys_e1)
            MSCode.sys_e2 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E2).Data, t), t, MSCode.sys_e2)
            MSCode.sys_e3 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E3).Data, t), t, MSCode.sys_e3)
            MSCode.sys_e4 = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_E4).Data, t), t, MSCode.sys_e4)
            MSCode.sys_pwr = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_PWR).Data, t), t, MSCode.sys_pwr)
            MSCode.sys_prog = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_PROG).Data, t), t, MSCode.sys_prog)     'Note:B#8465 - Integerパース失敗時に値保持するよう変更
            MSCode.sys_treat = IIf(Integer.TryParse(_mscodeDTL(mscodeIndexDTL.SYS_TREAT).Data, t), t, MSCode.sys_treat)
        End If

    End Sub

    ''------------------------------------------------------------------------------
    ''' <summary>
    '''     データの更新.
    ''' </summary>
    ''------------------------------------------------------------------------------
    Public Function UpdateData(ByVal IsCommunication As Boolean, ByVal IsDataSave As Boolean, ByRef Path As String) As Boolean

        'システムデータ画面データ格納処理まで完了したか
        Path = String.Empty
        ' CheckSystemData_OKButtonClick fills Path by reference. Path is cleared first, so a
        ' failed check returns False with an empty Path.
        If Not CheckSystemData_OKButtonClick(Path, IsCommunication, IsDataSave) Then
            Return False
        End If

        _path = String.Empty
        ' Not binds tighter than And, so the path is kept only when both flags are False and Path
        ' is not empty. For example, flags False and False with Path "a.dat" makes SavePath
        ' "a.dat", while IsDataSave True leaves it empty.
        If (Not IsDataSave And Not IsCommunication) AndAlso (Not String.IsNullOrEmpty(Path)) Then
            _path = Path
        End If

        ' DialogResult is set before Close, so a caller waiting on ShowDialog receives OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        '画面を閉じる
        Me.Close()
        ' True is returned only after the form has been told to close; every failure returns
        ' earlier without closing it.
        Return True

    End Function

End Class
