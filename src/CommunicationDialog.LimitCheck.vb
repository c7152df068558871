' Decides, per kind of communication operation in this dialog, how the operation responds when the
' connected device's system data and the project's system data do not line up. One helper turns
' the current dialog type into the host's system-data check category, with -1 when no category
' applies. The other builds and shows the matching message, then returns whether the operation may
' go on. For some types that result is always a refusal, and for others it is the user's answer to
' a yes/no prompt. Both read the dialog type field, and the message check also compares the
' temporary device data in _L5ATempData.SystemData with _NPTl5adatasystem.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits Form

#Region "ATODELETE"
    ''' <summary>
    ''' Maps _dialogType one-to-one onto SystemdataCheckType, except that two dialog types share one
    ''' category in two places. Compare_LadderConst reports as Compare_Ladder, and
    ''' Upload_Pattern_One reports as Upload_Pattern. Any dialog type not listed gives the sentinel
    ''' -1.
    ''' </summary>
    Private Function GetSystemdataCheckType() As IL5A_Host.L5A_DataSystem.SystemdataCheckType
        ' Seeded with -1 cast to the enum so the variable already holds the "no category"
        ' sentinel. The Case Else branch assigns the same value again.
        Dim EconomizedFlg As IL5A_Host.L5A_DataSystem.SystemdataCheckType = CType(-1, IL5A_Host.L5A_DataSystem.SystemdataCheckType)
        Select Case Me._dialogType
            Case CommunicationDialogType.Upload_Parameter
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Upload_Parameter
            Case CommunicationDialogType.Compare_Parameter
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Compare_Parameter
            Case CommunicationDialogType.Upload_Ladder
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Upload_Ladder
            ' The constant-compare dialog shares the ladder compare category, so callers cannot
            ' tell these two dialog types apart from this result.
            Case CommunicationDialogType.Compare_Ladder, CommunicationDialogType.Compare_LadderConst
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Compare_Ladder
            Case CommunicationDialogType.Upload_Pattern, CommunicationDialogType.Upload_Pattern_One
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Upload_Pattern
            Case CommunicationDialogType.Compare_Pattern
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Compare_Pattern
            Case CommunicationDialogType.Download_All
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Download_All
            Case CommunicationDialogType.Download_Parameter
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Download_Parameter
            Case CommunicationDialogType.Download_Ladder
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Download_Ladder
            ' Unlike upload, single-pattern download and delete keep their own categories
            ' (Download_Pattern_One, Delete_Pattern_One) rather than folding into the
            ' whole-pattern ones.
            Case CommunicationDialogType.Download_Pattern_One
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Download_Pattern_One
            Case CommunicationDialogType.Download_Pattern
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Download_Pattern
            Case CommunicationDialogType.Delete_Pattern
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Delete_Pattern
            Case CommunicationDialogType.Delete_Pattern_One
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Delete_Pattern_One
            Case CommunicationDialogType.Monitor_Ladder
                EconomizedFlg = IL5A_Host.L5A_DataSystem.SystemdataCheckType.Monitor_Ladder
            ' For example, a dialog type absent from the list above returns CType(-1,
            ' SystemdataCheckType).
            Case Else
                EconomizedFlg = CType(-1, IL5A_Host.L5A_DataSystem.SystemdataCheckType)
        End Select
        Return EconomizedFlg
    End Function
#End Region

    ''' <summary>
    ''' 通信したコマンドの通信条件を満たしているか検証する
    ''' </summary>
    ''' <returns>通信可否</returns>
    Private Function LimitCheckMessage() As Boolean
        ' MsCode and Unit stay empty unless device system data is present. In that case the
        ' @MSCODE@ and @CTLMD@ placeholders below are replaced with empty text.
        Dim message As String = String.Empty
        Dim MsCode As String = String.Empty
        Dim Unit As String = String.Empty
        ' The model-code and unit strings are formatted by the MDI parent from the device's system
        ' data, not from the project's system data.
        If _L5AStatus.HasSystemdata Then
            MsCode = _mdi.GetMSCodeString(Me._L5ATempData.SystemData)
            Unit = _mdi.GetCTLMDString(Me._L5ATempData.SystemData)
        End If
        ' Each branch ends in one of two ways. It either shows an exclamation box and returns
        ' False, or it shows a yes/no box and turns the answer into the result. Which answer
        ' counts as "go on" differs between branches, so check each one before changing a prompt's
        ' wording.
        Select Case Me._dialogType
            Case CommunicationDialogType.Upload_Parameter
                '<-[LM-1703][UT3]-Change Start
                If _L5ATempData.SystemData.IsEqualsDLLType(_NPTl5adatasystem.GetModel, _NPTl5adatasystem.GetSYS_TYPE1) Then
                    ' The DLL types listed here receive the UT3-specific wording. Any other
                    ' matching DLL type falls back to the generic text.
                    Dim Veneto_DllTypes() As IL5A_Host.DLLType = {IL5A_Host.DLLType.BC10, IL5A_Host.DLLType.UT35, IL5A_Host.DLLType.UT3A, IL5A_Host.DLLType.UM33, IL5A_Host.DLLType.UM32, IL5A_Host.DLLType.UT35, IL5A_Host.DLLType.GM10, IL5A_Host.DLLType.GF20}
                    If Veneto_DllTypes.Contains(_NeptuneDllType) Then '[UT3LES-272][UT3][Veneto]-Change
                        message = Host.ReplaceCRLF(My.Resources.MSG_N_NOTEQUALS_SYSTEMDATA_UT3) '<-[LM-1703][UT3]-Change
                    Else
                        message = Host.ReplaceCRLF(My.Resources.MSG_N_NOTEQUALS_SYSTEMDATA) '<-[LM-1703][UT3]-Change
                    End If
                Else
                    ' This message is not passed through ReplaceCRLF, unlike the two texts in the
                    ' branch above.
                    message = My.Resources.MSG_N_NOTUPLOAD_SERIES
                End If
                '<-[LM-1703][UT3]-Change End
                message = message.Replace("@MSCODE@", MsCode).Replace("@CTLMD@", Unit)
                ' Parameter upload never proceeds from this check. Whatever the text, it is shown
                ' once and the result is False.
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation) '<-[LM-1703][UT3]-Change
                Return False
            ' Parameter compare and pattern compare are refused outright, with the same series
            ' message and no inspection of system data.
            Case CommunicationDialogType.Compare_Parameter                      '<-[LM-1703][UT3]-Change
                message = My.Resources.MSG_N_NOTCOMPARE_SERIES                      '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            Case CommunicationDialogType.Compare_Pattern                        '<-[LM-1703][UT3]-Change
                message = My.Resources.MSG_N_NOTCOMPARE_SERIES                      '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            Case CommunicationDialogType.Upload_Ladder                          '<-[LM-1703][UT3]-Change
                ' Three outcomes exist for ladder upload. No ladder support gives a refusal. A
                ' unit (CTLMD) mismatch gives a size refusal. Otherwise the user is asked to
                ' confirm.
                If Not IsSupportLadderFunction() Then                               '<-[LM-1703][UT3]-Change
                    message = My.Resources.MSG_N_NOTSUPPORT_LADDER                  '<-[LM-1703][UT3]-Change
                Else                                                                '<-[LM-1703][UT3]-Change
                    ' Compares the device's CTLMD with the project's CTLMD. Any difference blocks
                    ' the upload.
                    If Me._L5ATempData.SystemData.CTLMD <> _NPTl5adatasystem.CTLMD Then
                        message = My.Resources.MSG_N_NOTUPLOAD_LADDER_SIZE              '<-[LM-1703][UT3]-Change
                    Else                                                            '<-[LM-1703][UT3]-Change
                        message = Host.ReplaceCRLF(My.Resources.MSG_N_CHECKUPLOAD_LADDER)   '<-[LM-1703][UT3]-Change
                        message = message.Replace("@MSCODE@", MsCode)
                        ' Here Yes means proceed. Only the model code is substituted into this
                        ' text, not the unit.
                        Return (_host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.Yes)   '<-[LM-1703][UT3]-Change
                    End If                                                          '<-[LM-1703][UT3]-Change
                End If                                                              '<-[LM-1703][UT3]-Change
                ' Reached only from the two refusal paths above, because the confirm path has
                ' already returned.
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            Case CommunicationDialogType.Compare_Ladder, CommunicationDialogType.Compare_LadderConst                    '<-[LM-1703][UT3]-Change
                If Not IsSupportLadderFunction() Then                               '<-[LM-1703][UT3]-Change
                    message = My.Resources.MSG_N_LIMT_COMPARE_LADDER_UM33           '<-[LM-1703][UT3]-Change
                Else                                                                '<-[LM-1703][UT3]-Change
                    ' Compare proceeds to a prompt only when the project's LADDER_USE equals
                    ' exactly 1. Any other value, including 0, gives the "select ladder" message.
                    If _NPTl5adatasystem.LADDER_USE <> 1 Then                       '<-[LM-1703][UT3]-Change
                        message = My.Resources.MSG_N_LIMT_COMPARE_LADDER_SELECT     '<-[LM-1703][UT3]-Change
                    Else                                                            '<-[LM-1703][UT3]-Change
                        message = Host.ReplaceCRLF(My.Resources.MSG_N_CHECKSERIAS_COMPARE) '<-[LM-1703][UT3]-Change
                        ' Yes lets the compare go on. No returns False.
                        Return (_host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.Yes)   '<-[LM-1703][UT3]-Change
                    End If                                                          '<-[LM-1703][UT3]-Change
                End If                                                              '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            Case CommunicationDialogType.Download_All, CommunicationDialogType.Download_Parameter                     '<-[LM-1703][UT3]-Change
                ' Full and parameter downloads use the same DLL-type comparison as parameter
                ' upload. A mismatch gives a plain refusal with the model code filled in.
                If _L5ATempData.SystemData.IsEqualsDLLType(_NPTl5adatasystem.GetModel, _NPTl5adatasystem.GetSYS_TYPE1) Then '<-[UT3LES-272][UT3][Veneto]-Change
                    message = Host.ReplaceCRLF(My.Resources.MSG_N_CHECKMSCODE_DOWNLOAD)    '<-[LM-1703][UT3]-Change
                    message = message.Replace("@MSCODE@", MsCode)
                    ' The result is True only when the user answers No. Yes, or closing the box
                    ' with any other result, gives False.
                    Return (_host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No)     '<-[LM-1703][UT3]-Change
                Else                                                                '<-[LM-1703][UT3]-Change
                    ' The VB Replace function substitutes the model code directly into the series
                    ' text. This text is not passed through ReplaceCRLF.
                    message = Replace(My.Resources.MSG_N_NOTDOWNLOAD_SERIES, "@MSCODE@", MsCode)   '<-[LM-1703][UT3]-Change
                End If                                                              '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change

            Case CommunicationDialogType.Upload_Pattern, CommunicationDialogType.Upload_Pattern_One                     '<-[LM-1703][UT3]-Change
                ' PatternDataCompare is called with False against the project data. A failed
                ' comparison refuses the upload, and a passing one leads to a prompt.
                If Not Me._L5ATempData.SystemData.PatternDataCompare(_NPTl5adatasystem, False) Then
                    message = Replace(My.Resources.MSG_N_NOTUPLOAD_PETTERN, "@MSCODE@", MsCode)   '<-[LM-1703][UT3]-Change
                    _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                    Return False                                                        '<-[LM-1703][UT3]-Change
                Else
                    message = Host.ReplaceCRLF(My.Resources.MSG_N_CHECKUPLOAD_PETTERN)    '<-[LM-1703][UT3]-Change
                    message = message.Replace("@MSCODE@", MsCode)                                        '<-[LM-1703][UT3]-Change
                    ' As with download, only a No answer gives True here.
                    Return _host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No   '<-[LM-1703][UT3]-Change
                End If                                                              '<-[LM-1703][UT3]-Change

            Case CommunicationDialogType.Download_Pattern, CommunicationDialogType.Download_Pattern_One                   '<-[LM-1703][UT3]-Change
                ' Download pattern checks mirror the upload pattern checks, using the download
                ' message resources.
                If Not Me._L5ATempData.SystemData.PatternDataCompare(_NPTl5adatasystem, False) Then
                    message = Replace(My.Resources.MSG_N_NOTDOWNLOAD_PETTERN, "@MSCODE@", MsCode) '<-[LM-1703][UT3]-Change
                    _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                    Return False                                                        '<-[LM-1703][UT3]-Change
                Else                                                                '<-[LM-1703][UT3]-Change
                    message = Host.ReplaceCRLF(My.Resources.MSG_N_CHECKDOWNLOAD_PETTERN) '<-[LM-1703][UT3]-Change
                    message = message.Replace("@MSCODE@", MsCode)
                    ' Only No gives True, the same as the pattern upload prompt.
                    Return _host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No   '<-[LM-1703][UT3]-Change
                End If

            Case CommunicationDialogType.Download_Ladder                        '<-[LM-1703][UT3]-Change
                ' Without ladder support the download stops before the CTLMD comparison is
                ' reached.
                If Not IsSupportLadderFunction() Then                               '<-[LM-1703][UT3]-Change
                    message = My.Resources.MSG_N_NOTSUPPORT_LADDER                  '<-[LM-1703][UT3]-Change
                    _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)           '<-[LM-1703][UT3]-Change
                    Return False                                                    '<-[LM-1703][UT3]-Change
                End If                                                          '<-[LM-1703][UT3]-Change
                ' A unit mismatch does not block the download by itself. The user is asked, and
                ' Yes gives False while No lets the download go on.
                If Me._L5ATempData.SystemData.CTLMD <> _NPTl5adatasystem.CTLMD Then
                    message = My.Resources.MSG_N_DIFF_CTLMD  '<-[LM-1703][UT3]-Change
                    If _host.NeptuneMsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then '<-[LM-1703][UT3]-Change
                        Return False
                    End If
                End If
                ' Reached when the units match, or when the user answered No to the mismatch
                ' prompt.
                Return True

            ' Pattern deletion, whole or single, is always refused with the same message.
            Case CommunicationDialogType.Delete_Pattern, CommunicationDialogType.Delete_Pattern_One                     '<-[LM-1703][UT3]-Change
                message = My.Resources.MSG_N_NOTDELETE_PETTERN                      '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            Case CommunicationDialogType.Monitor_Ladder                         '<-[LM-1703][UT3]-Change
                ' The refusal text for ladder monitoring comes from a helper keyed on the current
                ' DLL type. The result is False whichever message it returns.
                message = getLimitcheckMessage_MonitorLadder(_NeptuneDllType)             '<-[LM-1703][UT3]-Change
                _host.NeptuneMsgBox(message, MsgBoxStyle.Exclamation)               '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
            ' Unlisted dialog types are refused silently, with no message box shown.
            Case Else                                                           '<-[LM-1703][UT3]-Change
                Return False                                                        '<-[LM-1703][UT3]-Change
        End Select
    End Function

End Class
