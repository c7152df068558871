' Builds the two system-code strings for an upload or download, and copies uploaded system values
' into the form's data-system record `_NPTl5adatasystem`. `ExchangeMSCode` chooses between the
' standard builders (`STD_MSCode1`/`STD_MSCode2`) and the detailed builders in this file. The
' detailed builders scan the communication address list by key name and turn each raw number into
' its selection text through `TS_PARAMETER_TABLE` entries taken from `_param` at fixed indices.
' `SetL5ADataSystem` and `SetL5ADataSystemOther` walk the same address list and store each
' recognised value through the `setSystemData` overloads, which leave a field untouched when the
' entry's `PNo` is negative. `GetExecbuttonResource` maps a dialog type to the label resource for
' its execute button.
Option Strict Off
Option Explicit On

Imports CommList = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommList, CommType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommType, TS_PARAMETER_TABLE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TS_PARAMETER_TABLE

Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.Utility
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.L5A_RAMData


Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.L5A_ROMData
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.L5A_ROMData.Parameter

Imports jp.co.welbetor.[is].LL50A.L5A_MNG.INIT_USER_DEF


Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form
#Region "variable for DataSystem"

#End Region

#Region "Method"
    ''' <summary>
    ''' 通信のアップロード・ダウンロード時にシステムコードを合成する(MSCode1版)
    ''' </summary>
    ''' <param name="CommType">通信時に取得した全端子ー＞コメント合成テーブル</param>
    ''' <returns>入力されたシステムコード１</returns>
    Private Function DTL_MSCode1(ByVal CommType As CommType) As String
        ' Pieces are appended in the order their keys appear in `AdrList`, so the output order
        ' follows the list rather than the order of the `Case` branches. A "-" goes before the
        ' `TYPE1`, `GUIDE` and `OUTPUT1` pieces to split the code into groups. For example, texts
        ' A through G in list order give "-ABC-DE-FG". With no matching key the result is the
        ' empty string.
        Dim MSCode1 As String = String.Empty '入力されたシステムコード１

        ' The loop stops as soon as `PNO_SYS_OUTPUT2` is handled, so any entry placed after it in
        ' the list is never looked at.
        For int As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(int).KeyName
                Case "PNO_SYS_TYPE1"
                    ' The separator is added even when `GetSelectionItem` returns an empty string,
                    ' for a value with no matching selection or a table without items. In that
                    ' case the result can hold a bare "-" or "--".
                    MSCode1 &= "-" & GetSelectionItem(CommType.AdrList(int).nData, _param(2))
                Case "PNO_SYS_TYPE2"
                    MSCode1 &= GetSelectionItem(CommType.AdrList(int).nData, _param(3))
                Case "PNO_SYS_TYPE3"
                    MSCode1 &= GetSelectionItem(CommType.AdrList(int).nData, _param(4))
                Case "PNO_SYS_GUIDE"
                    MSCode1 &= "-" & GetSelectionItem(CommType.AdrList(int).nData, _param(5))
                Case "PNO_SYS_FIXED"
                    MSCode1 &= GetSelectionItem(CommType.AdrList(int).nData, _param(6))
                Case "PNO_SYS_OUTPUT1"
                    MSCode1 &= "-" & GetSelectionItem(CommType.AdrList(int).nData, _param(7))
                Case "PNO_SYS_OUTPUT2"
                    MSCode1 &= GetSelectionItem(CommType.AdrList(int).nData, _param(8))
                    Exit For
            End Select
        Next
        Return MSCode1

    End Function

    ''' <summary>
    ''' 通信のアップロード・ダウンロード時にシステムコードを合成する(MSCode2版)
    ''' </summary>
    ''' <param name="CommType">通信時に取得した全端子ー＞コメント合成テーブル</param>
    ''' <returns>入力されたシステムコード２</returns>
    Private Function DTL_MSCode2(ByVal CommType As CommType) As String
        ' Each piece is kept in its own variable, so the `Return` can join them in a fixed order
        ' whatever the list order. A key that never appears leaves its piece empty.
        Dim SYS_PWR As String = String.Empty
        Dim SYS_TREAT As String = String.Empty
        Dim SYS_HBA As String = String.Empty
        Dim SYS_RET As String = String.Empty
        Dim SYS_E1 As String = String.Empty
        Dim SYS_E2 As String = String.Empty
        Dim SYS_E3 As String = String.Empty
        Dim SYS_E4 As String = String.Empty
        Dim SYS_PROG As String = String.Empty
        Dim SYS_TOKU As String = String.Empty

        ' `_param` indices are not in key order. For example, `HBA` uses 12 and `RET` uses 9, so a
        ' change to the table layout has to be matched here.
        For index As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(index).KeyName
                Case "PNO_SYS_PWR"
                    ' `GetMSCode2Item` already adds the leading "/" or returns an empty string, so
                    ' a missing or unmatched value adds no stray separator.
                    SYS_PWR = GetMSCode2Item(CommType.AdrList(index).nData, _param(13))
                Case "PNO_SYS_TREAT"
                    SYS_TREAT = GetMSCode2Item(CommType.AdrList(index).nData, _param(14))
                Case "PNO_SYS_HBA"
                    SYS_HBA = GetMSCode2Item(CommType.AdrList(index).nData, _param(12))
                Case "PNO_SYS_RET"
                    SYS_RET = GetMSCode2Item(CommType.AdrList(index).nData, _param(9))
                Case "PNO_SYS_E1"
                    SYS_E1 = GetMSCode2Item(CommType.AdrList(index).nData, _param(22))
                Case "PNO_SYS_E2"
                    SYS_E2 = GetMSCode2Item(CommType.AdrList(index).nData, _param(23))
                Case "PNO_SYS_E3"
                    SYS_E3 = GetMSCode2Item(CommType.AdrList(index).nData, _param(24))
                Case "PNO_SYS_E4"
                    SYS_E4 = GetMSCode2Item(CommType.AdrList(index).nData, _param(25))
                Case "PNO_SYS_PROG"
                    SYS_PROG = GetMSCode2Item(CommType.AdrList(index).nData, _param(34))
                    ' The scan ends at `PNO_SYS_PROG`, so `E1`–`E4` or `TOKU` entries placed after
                    ' it in the list never contribute, even though they are part of the returned
                    ' string.
                    Exit For
                Case "PNO_SYS_TOKU"
                    ' `TOKU` is free text taken from `Data`, not a selection lookup. It is skipped
                    ' when blank or whitespace-only; otherwise the untrimmed text is appended
                    ' after a "/".
                    If Not String.IsNullOrEmpty(CommType.AdrList(index).Data.Trim) Then
                        SYS_TOKU = "/" & CommType.AdrList(index).Data
                    End If

            End Select
        Next
        ' The join order is `PWR`, `TREAT`, `HBA`, `RET`, `PROG`, then `E1`–`E4` and `TOKU`, which
        ' differs from the scan order. For example, `PWR` "/X", `HBA` item "none", `PROG` "/P" and
        ' `TOKU` "T1" give "/X/P/T1".
        Return SYS_PWR & SYS_TREAT & SYS_HBA & SYS_RET & SYS_PROG & SYS_E1 & _
                    SYS_E2 & SYS_E3 & SYS_E4 & SYS_TOKU
    End Function

    ''' <summary>
    ''' システムコード１・２を合成する
    ''' </summary>
    ''' <param name="CommType">通信時に取得した全端子ー＞コメント合成テーブル</param>
    ''' <param name="sys_mstype">システムコード仕様</param>
    ''' <param name="mscode1">入力されたシステム仕様１</param>
    ''' <param name="mscode2">入力されたシステム仕様２</param>
    Private Sub ExchangeMSCode(ByVal CommType As CommType, ByVal sys_mstype As Integer, ByRef mscode1 As String, ByRef mscode2 As String)

        ' Only 0 selects the standard builders. Any other value, negative ones included, selects
        ' the detailed builders. Both results go back to the caller through the `ByRef`
        ' parameters.
        If sys_mstype = 0 Then
            '標準仕様の場合
            mscode1 = STD_MSCode1(CommType)
            '詳細データ
            mscode2 = STD_MSCode2(CommType)
        Else
            '詳細仕様の場合
            mscode1 = DTL_MSCode1(CommType)
            '詳細データ
            mscode2 = DTL_MSCode2(CommType)
        End If

    End Sub

    ''' <summary>
    ''' アップロードで取得したデータシステムをチェックコンボボックスに設定
    ''' </summary>
    Private Sub SetL5ADataSystem(ByVal CommType As CommType)
        ' Keys not listed in the `Select` are ignored. If a key appears more than once, the last
        ' occurrence wins, because every match overwrites the field.
        For intCOMB As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(intCOMB).KeyName
                Case "PNO_SYS_MSTYPE"
                    setSystemData(_NPTl5adatasystem.SYS_MSTYPE, CommType.AdrList(intCOMB))
                Case "PNO_SYS_MODEL"
                    ' Values shared by both specs, such as model, guide, power, treat, `HBA`,
                    ' program, `RET` and `TOKU`, are written into both `SYSCODE_STD` and
                    ' `SYSCODE_DTL`, so either spec shows the uploaded value.
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_MODEL, CommType.AdrList(intCOMB))
                Case "PNO_SYS_TYPE1"
                    ' `TYPE1`–`TYPE3` are stored only in the standard record. The detailed
                    ' record's copies are set only in the `PNO_SYS_FIXED` branch below.
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1, CommType.AdrList(intCOMB))
                Case "PNO_SYS_TYPE2"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_TYPE2, CommType.AdrList(intCOMB))
                Case "PNO_SYS_TYPE3"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_TYPE3, CommType.AdrList(intCOMB))
                Case "PNO_SYS_GUIDE"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_GUIDE, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_GUIDE, CommType.AdrList(intCOMB))
                Case "PNO_SYS_FIXED"
                    ' This branch assigns directly instead of going through `setSystemData`, so
                    ' `nData` is stored even when the entry's `PNo` is negative. `FIXED2` and
                    ' `FIXED3` are reset to 0, and the detailed `TYPE1`–`TYPE3` are set to -1.
                    ' Nothing else in this loop writes those three fields.
                    _NPTl5adatasystem.SYSCODE_STD.SYS_FIXED1 = CommType.AdrList(intCOMB).nData
                    _NPTl5adatasystem.SYSCODE_STD.SYS_FIXED2 = 0
                    _NPTl5adatasystem.SYSCODE_STD.SYS_FIXED3 = 0
                    _NPTl5adatasystem.SYSCODE_DTL.SYS_TYPE1 = -1
                    _NPTl5adatasystem.SYSCODE_DTL.SYS_TYPE2 = -1
                    _NPTl5adatasystem.SYSCODE_DTL.SYS_TYPE3 = -1
                    _NPTl5adatasystem.SYSCODE_DTL.SYS_FIXED = CommType.AdrList(intCOMB).nData
                Case "PNO_SYS_RSPDI"
                    ' These keys (`RSPDI`, `LPS` and, further down, `CP`, `REMOTE_AI`, `AL`, `PT`,
                    ' `MDL`, `RSP`) are stored only in the standard record.
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_RSPDI, CommType.AdrList(intCOMB))
                Case "PNO_SYS_LPS"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_LPS, CommType.AdrList(intCOMB))
                Case "PNO_SYS_PWR"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_PWR, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_PWR, CommType.AdrList(intCOMB))
                Case "PNO_SYS_TREAT"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_TREAT, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_TREAT, CommType.AdrList(intCOMB))
                Case "PNO_SYS_HBA"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_HBA, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_HBA, CommType.AdrList(intCOMB))
                Case "PNO_SYS_PROG"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_PROG, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_PROG, CommType.AdrList(intCOMB))
                Case "PNO_SYS_OUTPUT1"
                    ' `OUTPUT1`, `OUTPUT2` and `E1`–`E4` are stored only in the detailed record.
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_OUTPUT1, CommType.AdrList(intCOMB))
                Case "PNO_SYS_OUTPUT2"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_OUTPUT2, CommType.AdrList(intCOMB))
                Case "PNO_SYS_RET"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_RET, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_RET, CommType.AdrList(intCOMB))
                Case "PNO_SYS_E1"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_E1, CommType.AdrList(intCOMB))
                Case "PNO_SYS_E2"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_E2, CommType.AdrList(intCOMB))
                Case "PNO_SYS_E3"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_E3, CommType.AdrList(intCOMB))
                Case "PNO_SYS_E4"
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_E4, CommType.AdrList(intCOMB))
                Case "PNO_SYS_TOKU"
                    ' Which `setSystemData` overload runs depends on the declared type of the
                    ' target field. Integer fields take `nData` and String fields take `Data`.
                    setSystemData(_NPTl5adatasystem.SYSCODE_DTL.SYS_TOKU, CommType.AdrList(intCOMB))
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_TOKU, CommType.AdrList(intCOMB))
                Case "PNO_SYS_CP"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_CP, CommType.AdrList(intCOMB))
                Case "PNO_SYS_REMOTE_AI"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_REMOTE_AI, CommType.AdrList(intCOMB))
                Case "PNO_SYS_AL"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_AL, CommType.AdrList(intCOMB))
                Case "PNO_SYS_PT"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_PT, CommType.AdrList(intCOMB))
                Case "PNO_SYS_MDL"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_MDL, CommType.AdrList(intCOMB))
                Case "PNO_SYS_RSP"
                    setSystemData(_NPTl5adatasystem.SYSCODE_STD.SYS_RSP, CommType.AdrList(intCOMB))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' アップロードで取得したデータシステムをチェックコンボボックスに設定(その他Gr)
    ''' </summary>
    Private Sub SetL5ADataSystemOther(ByVal CommType As CommType)
        ' Same pattern as `SetL5ADataSystem` for the version, control-mode and sampling values,
        ' all of which live directly on `_NPTl5adatasystem`.
        For intCOMB As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(intCOMB).KeyName
                Case "PNO_MCU_VER"
                    setSystemData(_NPTl5adatasystem.MCU_VER, CommType.AdrList(intCOMB))
                Case "PNO_DCU_VER"
                    setSystemData(_NPTl5adatasystem.DCU_VER, CommType.AdrList(intCOMB))
                Case "PNO_ECU_VER_E1"
                    setSystemData(_NPTl5adatasystem.ECU_VER_E1, CommType.AdrList(intCOMB))
                Case "PNO_ECU_VER_E2"
                    setSystemData(_NPTl5adatasystem.ECU_VER_E2, CommType.AdrList(intCOMB))
                Case "PNO_ECU_VER_E3"
                    setSystemData(_NPTl5adatasystem.ECU_VER_E3, CommType.AdrList(intCOMB))
                Case "PNO_ECU_VER_E4"
                    setSystemData(_NPTl5adatasystem.ECU_VER_E4, CommType.AdrList(intCOMB))
                Case "PNO_PARA_VER"
                    setSystemData(_NPTl5adatasystem.PARA_VER, CommType.AdrList(intCOMB))
                Case "PNO_SYS_HVER"
                    setSystemData(_NPTl5adatasystem.SYS_HVER, CommType.AdrList(intCOMB))
                Case "PNO_CTLMD"
                    setSystemData(_NPTl5adatasystem.CTLMD, CommType.AdrList(intCOMB))
                Case "PNO_SMP"
                    setSystemData(_NPTl5adatasystem.SMP, CommType.AdrList(intCOMB))
                Case "PNO_LADDER_SELECT"
                    ' The key `PNO_LADDER_SELECT` is stored in the field named `LADDER_USE`; the
                    ' two names differ.
                    setSystemData(_NPTl5adatasystem.LADDER_USE, CommType.AdrList(intCOMB))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' オペレーション用データシステムに通信した値を設定する
    ''' </summary>
    ''' <param name="system_parameter">オペレーション用データシステム</param>
    ''' <param name="AdrList">通信データ</param>
    Private Sub setSystemData(ByRef system_parameter As Integer, ByVal AdrList As CommList)
        ' A negative `PNo` leaves the field as it was, so an entry with a negative `PNo` keeps the
        ' earlier value instead of writing its `nData`. The result reaches the caller's field
        ' through `ByRef`.
        If AdrList.PNo >= 0 Then
            system_parameter = AdrList.nData
        End If
    End Sub

    ''' <summary>
    ''' オペレーション用データシステムに通信した値を設定する
    ''' </summary>
    ''' <param name="system_parameter">オペレーション用データシステム</param>
    ''' <param name="AdrList">通信データ</param>
    Private Sub setSystemData(ByRef system_parameter As String, ByVal AdrList As CommList)
        ' Same rule as the Integer overload, but it copies the text in `Data`.
        If AdrList.PNo >= 0 Then
            system_parameter = AdrList.Data
        End If
    End Sub

    ''' <summary>
    ''' MSCode2の選択項目を返します。
    ''' </summary>
    ''' <param name="DataValue">データ</param>
    ''' <param name="param">パラメータテーブル</param>
    ''' <returns>選択項目</returns>
    Private Function GetMSCode2Item(ByVal DataValue As Integer, ByVal param As TS_PARAMETER_TABLE) As String
        ' `index` receives the position that `GetSelectionIndex` finds for the raw value; a
        ' negative position means no match.
        Dim index As Integer = 0

        ' A table without selection items yields an empty piece, so the caller's code simply omits
        ' it.
        If IsNothing(param.SelectionItems) Then Return String.Empty
        index = param.GetSelectionIndex(DataValue)

        '「-」の処理
        If index < 0 Then
            ' No matching selection for the value gives an empty piece rather than a placeholder.
            Return String.Empty 'エラー
        Else
            'PWRの「NO PWR SPLY」は表示しない
            If param.SelectionItems(index).Item.Equals("none") Then
                Return String.Empty
            Else
                ' Each shown piece carries its own "/" prefix. For example, a value whose
                ' selection item is "AB" returns "/AB", which `DTL_MSCode2` joins directly to the
                ' other pieces.
                Return "/" & CStr(param.SelectionItems(index).Item)
            End If
        End If

    End Function

    ''' <summary>
    ''' データの選択項目を取得する。
    ''' </summary>
    ''' <param name="DataValue">データ</param>
    ''' <param name="_param">選択項目を含むパラメータ</param>
    ''' <returns>選択項目</returns>
    Private Function GetSelectionItem(ByVal DataValue As Integer, ByVal _param As TS_PARAMETER_TABLE) As String
        ' Unlike `GetMSCode2Item`, this adds no prefix and does not filter "none", so every
        ' matched item text is returned as it stands.
        Dim index As Integer

        ' Without selection items the value cannot be turned into text, so the empty string is
        ' returned and the caller's code simply leaves that piece out.
        If IsNothing(_param.SelectionItems) Then Return String.Empty
        index = _param.GetSelectionIndex(DataValue)
        If index < 0 Then
            ' An unmatched value also returns the empty string, but any "-" the caller adds before
            ' it is still appended.
            Return String.Empty
        Else
            Return CStr(_param.SelectionItems(index).Item)
        End If
    End Function

    ''' <summary>
    ''' ダイアログタイプごとに表示する実行ボタンリソースを返す
    ''' </summary>
    ''' <param name="DialogType">ダイアログタイプ</param>
    ''' <returns>実行ボタンリソース</returns>
    Private Function GetExecbuttonResource(ByVal DialogType As CommunicationDialogType) As String

        ' Starts empty so that a dialog type with no matching `Case` yields an empty button label
        ' instead of a missing value.
        Dim executeResource As String = String.Empty
        Select Case DialogType
            ' Each dialog type maps to exactly one `My.Resources` string. A new
            ' `CommunicationDialogType` member needs its own `Case` here, or its button label is
            ' empty.
            Case CommunicationDialogType.Upload_Systemdata : executeResource = My.Resources.COMMDIALOG_BTN_UP_SYS
            Case CommunicationDialogType.Upload_All : executeResource = My.Resources.COMMDIALOG_BTN_UP_ALL
            Case CommunicationDialogType.Upload_Parameter : executeResource = My.Resources.COMMDIALOG_BTN_UP_PAR
            Case CommunicationDialogType.Upload_Ladder : executeResource = My.Resources.COMMDIALOG_BTN_UP_LAD
            Case CommunicationDialogType.Upload_Pattern : executeResource = My.Resources.COMMDIALOG_BTN_UP_PTN
            Case CommunicationDialogType.Download_All : executeResource = My.Resources.COMMDIALOG_BTN_DW_ALL
            Case CommunicationDialogType.Download_Parameter : executeResource = My.Resources.COMMDIALOG_BTN_DW_PAR
            Case CommunicationDialogType.Download_Ladder : executeResource = My.Resources.COMMDIALOG_BTN_DW_LAD
            Case CommunicationDialogType.Download_Pattern : executeResource = My.Resources.COMMDIALOG_BTN_DW_PTN
            Case CommunicationDialogType.Monitor_Register : executeResource = My.Resources.COMMDIALOG_BTN_MNT_REG
            Case CommunicationDialogType.Monitor_Tuning : executeResource = My.Resources.COMMDIALOG_BTN_MNT_TUN
            Case CommunicationDialogType.Monitor_Ladder : executeResource = My.Resources.COMMDIALOG_BTN_MNT_LAD
            Case CommunicationDialogType.Compare_Parameter : executeResource = My.Resources.COMMDIALOG_BTN_COMP_PAR
            Case CommunicationDialogType.Compare_Ladder : executeResource = My.Resources.COMMDIALOG_BTN_COMP_LAD
            Case CommunicationDialogType.Compare_LadderConst : executeResource = My.Resources.COMMDIALOG_BTN_COMP_LADCONST
            Case CommunicationDialogType.Compare_Pattern : executeResource = My.Resources.COMMDIALOG_BTN_COMP_PTN
            Case CommunicationDialogType.Download_UserDefault : executeResource = My.Resources.COMMDIALOG_BTN_DW_USERDEF
            Case CommunicationDialogType.Download_INIT_FACTORY : executeResource = My.Resources.COMMDIALOG_BTN_DW_INIT_FACTRY '出荷初期値
            Case CommunicationDialogType.Download_INIT_USERDEF : executeResource = My.Resources.COMMDIALOG_BTN_DW_INIT_USER 'EEPROM初期値
            ' The single-pattern download, upload and delete types have their own resources,
            ' separate from the whole-pattern versions.
            Case CommunicationDialogType.Download_Pattern_One : executeResource = My.Resources.COMMDIALOG_BTN_DW_PTN_ONE  '選択パターンのみ書込
            Case CommunicationDialogType.Upload_Pattern_One : executeResource = My.Resources.COMMDIALOG_BTN_UP_PTN_ONE    '選択パターンのみ読込
            Case CommunicationDialogType.Delete_Pattern_One : executeResource = My.Resources.COMMDIALOG_BTN_DEL_PTN_ONE 'パターン抹消
            Case CommunicationDialogType.Delete_Pattern : executeResource = My.Resources.COMMDIALOG_BTN_DEL_PTN 'パターン抹消
        End Select
        ' Returns the empty string for any dialog type not listed above.
        Return executeResource

    End Function

#End Region


End Class
