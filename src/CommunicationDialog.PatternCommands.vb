' Builds the ordered command lists that the dialog passes to the host for pattern communication.
' One method lists the base-parameter keys and, for each used pattern, selects that pattern and
' lists its name and segment keys. The other two methods erase every pattern or a single one. Each
' method fills a ByRef CommExecType as a MemoryWrite job whose _CommMode entries run in array
' order: errorset entries carry Data values, and define entries carry only key names. Each method
' sets _PatternCommunicationMode and sizes ToolStripProgressBar1 to its entry count.
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region "Private region"
#End Region

#Region "Pattern upload variable"
    ''' <summary>
    ''' Builds the upload job: entry 0 holds every base-parameter key, and each used pattern adds a
    ''' select entry and a data entry.
    ''' </summary>
    Private Sub SetCommand_Upload_PatternBaseParam(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        _PatternCommunicationMode = False
        'Pattern parameter and name(base parameter)
        Dim Statusindex As Integer = 0
        Dim prgindexDAT As Integer ' Program indexing
        ' Bit counts for each _PTN_USE group, so pattern numbers run on across groups: group 0
        ' covers 1–16, group 1 covers 17–30, and so on up to 99 in total.
        Dim PTN_USE_CNT() As Integer = New Integer() {16, 14, 16, 16, 16, 16, 5} ' Maximum number of points
        Dim PTN_Exist As Integer = 1 ' Pattern exist check
        Dim PatternIndex As Integer = 0

        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.MemoryWrite
        CommExec.Index = 0
        ReDim CommExec._CommMode(0)
        CommExec._CommMode(0).Text = My.Resources.STATUS_MSG_UPLOAD_BASEPATTERN
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.define
        ' Entry 0 gets one address per base-parameter key, in KeyNames order.
        ReDim CommExec._CommMode(0).AdrList(_hxsbaseParam.KeyNames.Length - 1)
        For loopidx As Integer = 0 To _hxsbaseParam.KeyNames.Length - 1
            CommExec._CommMode(0).AdrList(Statusindex).KeyName = _hxsbaseParam.KeyNames(loopidx)
            Statusindex += 1
        Next

        prgindexDAT = 1

        ' PatternIndex advances for every bit checked, used or not, so a pattern keeps its global
        ' number.
        For j As Integer = 0 To _PTN_USE.Count - 1
            PTN_Exist = 1
            For i As Integer = 1 To PTN_USE_CNT(j)
                PatternIndex = PatternIndex + 1
                ' Tests the current bit of the group mask. For example, _PTN_USE(0) = 5 (binary
                ' 101) selects patterns 1 and 3 and skips 2.
                If ((_PTN_USE(j) And PTN_Exist)) Then
                    ' Grows the array by two slots at once, one for the select entry and one for
                    ' the data entry that follows it.
                    ReDim Preserve CommExec._CommMode(prgindexDAT + 1)
                    Statusindex = 0
                    CommExec._CommMode(prgindexDAT).Text = My.Resources.STATUS_MSG_UPLOAD_BASEPATTERN
                    CommExec._CommMode(prgindexDAT).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.errorset
                    ReDim CommExec._CommMode(prgindexDAT).AdrList(1)
                    ' Both keys are written with the same pattern number, so the following define
                    ' entry refers to that pattern.
                    CommExec._CommMode(prgindexDAT).AdrList(0).KeyName = "PNO_PROG_PTNO_SEL"
                    CommExec._CommMode(prgindexDAT).AdrList(0).Data = PatternIndex.ToString
                    Statusindex = Statusindex + 1
                    CommExec._CommMode(prgindexDAT).AdrList(1).KeyName = "PNO_PTN_ENT_USE_SEG_D"
                    CommExec._CommMode(prgindexDAT).AdrList(1).Data = PatternIndex.ToString
                    Statusindex = Statusindex + 1
                    prgindexDAT += 1

                    Statusindex = 0
                    CommExec._CommMode(prgindexDAT).Text = My.Resources.STATUS_MSG_UPLOAD_BASEPATTERN
                    ' Lists the name and segment keys with no Data values; it must follow the
                    ' select entry above.
                    CommExec._CommMode(prgindexDAT).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.define
                    ReDim CommExec._CommMode(prgindexDAT).AdrList(1)
                    CommExec._CommMode(prgindexDAT).AdrList(0).KeyName = "PNO_PTN_PNAME"
                    Statusindex = Statusindex + 1
                    CommExec._CommMode(prgindexDAT).AdrList(1).KeyName = "PNO_PTN_USE_SEG_D"
                    Statusindex = Statusindex + 1
                    prgindexDAT += 1
                End If
                ' Doubles the mask to move to the next bit, giving 1, 2, 4 and so on.
                PTN_Exist = PTN_Exist * 2
            Next
        Next
        ' Equals the entry count, 1 + 2 × the number of used patterns, so it is 1 when no bit is
        ' set.
        ToolStripProgressBar1.Maximum = prgindexDAT
        ToolStripProgressBar1.Step = 1
    End Sub

    ''' <summary>
    ''' Pattern delete setup (all pattern)
    ''' </summary>
    ''' <param name="commexec">Command setup</param>
    Private Sub SetCommand_Delete_Pattern(ByRef commexec As L5A_MNG.IL5A_Host.CommExecType)
        ' Index of the entry being filled: 0, or 1 when a reset entry comes first.
        Dim ComCount As Integer = 0
        _PatternCommunicationMode = True
        _PatternCommunicationDeleteMode = True
        commexec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.MemoryWrite
        commexec.Index = 0
        ReDim commexec._CommMode(ComCount)

        'Reset local/remote mode
        Dim StatusIndex As Integer = 0
        ' When the flag is 1, an entry writing 0 to PNO_RST_PRG_LOC_REM goes before the erase.
        If (_RST_PRG_LOC_REM = 1) Then
            commexec._CommMode(ComCount).Text = My.Resources.STATUS_MSG_ERASING_PATTERN
            commexec._CommMode(ComCount).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.errorset
            ReDim commexec._CommMode(ComCount).AdrList(0)
            commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_RST_PRG_LOC_REM"
            commexec._CommMode(ComCount).AdrList(StatusIndex).Data = 0.ToString
            ComCount = ComCount + 1
        End If

        'Delete pattern
        StatusIndex = 0
        ' Preserve keeps the reset entry, if any, ahead of the erase entry.
        ReDim Preserve commexec._CommMode(ComCount)
        commexec._CommMode(ComCount).Text = My.Resources.STATUS_MSG_ERASING_PATTERN
        commexec._CommMode(ComCount).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.errorset
        ReDim Preserve commexec._CommMode(ComCount).AdrList(0)
        commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_PRG_PTN_INIT"
        ' The literal is written as given.
        commexec._CommMode(ComCount).AdrList(StatusIndex).Data = "13579"
        ' Registers addresses through _CommExecType(3), not the commexec built here.
        Host.SetCommunicationAddress(_CommExecType(3), False, _NPTl5adatasystem.PARA_VER, _NeptuneDllType, Nothing)
        ToolStripProgressBar1.Value = 0
        ' One step per entry: 1 without reset, 2 with it.
        ToolStripProgressBar1.Maximum = ComCount + 1
        ToolStripProgressBar1.Step = 1
    End Sub
    ''' <summary>
    ''' Builds a job that erases the pattern PtnNumHXS and then lists its error flag key.
    ''' </summary>
    Private Sub SetCommand_Delete_Pattern_One(ByRef commexec As L5A_MNG.IL5A_Host.CommExecType, ByVal PtnNumHXS As Integer)
        _PatternCommunicationMode = True
        _PatternCommunicationDeleteMode = True
        Dim ComCount As Integer = 0
        commexec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.MemoryWrite
        commexec.Index = 0
        ' Two entries, erase and error-flag, by default; the array is reallocated to three when a
        ' reset entry is needed.
        ReDim commexec._CommMode(1)

        'Reset Local/Remote mode.
        Dim StatusIndex As Integer = 0
        If (_RST_PRG_LOC_REM = 1) Then
            ReDim commexec._CommMode(2)
            commexec._CommMode(ComCount).Text = My.Resources.STATUS_MSG_ERASING_PATTERN
            commexec._CommMode(ComCount).Text = String.Empty
            commexec._CommMode(ComCount).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.errorset
            ReDim commexec._CommMode(ComCount).AdrList(0)
            commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_RST_PRG_LOC_REM"
            commexec._CommMode(ComCount).AdrList(StatusIndex).Data = 0.ToString
            ComCount = ComCount + 1
            ' Clears the flag so a later job built from it does not repeat the reset.
            _RST_PRG_LOC_REM = 0
        End If

        'Delete pattern
        StatusIndex = 0
        commexec._CommMode(ComCount).Text = My.Resources.STATUS_MSG_ERASING_PATTERN
        commexec._CommMode(ComCount).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.errorset
        ' Sets the pattern number and the trigger in one entry, number first.
        ReDim commexec._CommMode(ComCount).AdrList(1)
        commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_ERASE_PTNO"
        commexec._CommMode(ComCount).AdrList(StatusIndex).Data = PtnNumHXS
        StatusIndex += 1
        commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_PTN_ERASE_TRG"
        commexec._CommMode(ComCount).AdrList(StatusIndex).Data = 1
        StatusIndex += 1
        ComCount = ComCount + 1

        'Upload pattern error flag.
        StatusIndex = 0
        ' Follows the erase so the error flag key is listed after the trigger.
        commexec._CommMode(ComCount).Text = String.Empty
        commexec._CommMode(ComCount).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.define
        ReDim commexec._CommMode(ComCount).AdrList(0)
        commexec._CommMode(ComCount).AdrList(StatusIndex).KeyName = "PNO_PROG_PTN_ERR"
        StatusIndex += 1

        Host.SetCommunicationAddress(_CommExecType(3), False, _NPTl5adatasystem.PARA_VER, _NeptuneDllType, Nothing)
        ToolStripProgressBar1.Value = 0
        ' Equals the entry count: 2, or 3 with the reset entry.
        ToolStripProgressBar1.Maximum = ComCount + 1
        ToolStripProgressBar1.Step = 1
    End Sub

#End Region
End Class
