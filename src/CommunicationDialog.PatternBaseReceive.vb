' Handles each reply of the pattern-base stage, which runs through the modes of _CommExecType(3)
' in order, and then sets up whichever pattern operation the dialog was opened for. Mode 0 fills
' _hxsbaseParam and sizes the segment tables. Each later even mode records one HXS pattern's name
' and segment count. After the last mode, the user's tool and HXS selections are turned into
' pattern-number arrays, which are kept in the two fields. Those arrays decide the upload,
' download or delete command list that replaces the stage's commands. Any rejected check or
' declined prompt sets _quitDialog and disconnects.
Option Strict Off
Option Explicit On
Imports SegCheckType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.SegCheckType

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-based tool pattern numbers chosen for the current operation, or Nothing when none were
    ''' chosen or Upload_All clears it.
    ''' </summary>
    Private ToolSelectPtnNo() As Integer
    ''' <summary>
    ''' One-based HXS pattern numbers chosen for the current operation, or built from every HXS
    ''' pattern that has segments.
    ''' </summary>
    Private TempSelectPtnNo() As Integer

    Private Function Recived_PatternBaseParam() As Boolean

        ' The current mode index tells which reply has just arrived; mode 0 is the parameter
        ' block.
        Dim TempType As Integer = _CommExecType(3).Index
        Communication_Progress()
        Select Case TempType
            Case 0 'Parameter start
                ' Each base parameter takes the first received address with the same key name;
                ' string-typed addresses supply Data, all others supply nData as text, and keys
                ' with no match keep their old value.
                For i As Integer = 0 To _hxsbaseParam.KeyNames.Length - 1
                    For j As Integer = 0 To _CommExecType(3)._CommMode(TempType).AdrList.Length - 1
                        If _hxsbaseParam.KeyNames(i).Equals(_CommExecType(3)._CommMode(TempType).AdrList(j).KeyName) Then
                            If _CommExecType(3)._CommMode(TempType).AdrList(j).DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.TPT_STRING_CHARACTER Then
                                _hxsbaseParam.Parameter(_hxsbaseParam.KeyNames(i)).ParaData = _CommExecType(3)._CommMode(TempType).AdrList(j).Data
                            Else
                                _hxsbaseParam.Parameter(_hxsbaseParam.KeyNames(i)).ParaData = _CommExecType(3)._CommMode(TempType).AdrList(j).nData.ToString
                            End If
                            Exit For
                        End If
                    Next
                Next
                ' The HXS table holds _Ptn_Max entries, while the tool table is sized from the
                ' PNO_PRG_PTN_MAX parameter, so the two can differ in length.
                ReDim HXSSegData(_Ptn_Max - 1)
                Dim ptn_Max_No As Integer = 0
                Dim Ptn_Max_Dat As String = Nothing
                Dim tool_Ptn_Max As Integer
                Host.PAR_GetParameterNoByName("PNO_PRG_PTN_MAX", ptn_Max_No, _L5ATempData.SystemData.PARA_VER)
                Host.PAR_GetParameter(ptn_Max_No, Ptn_Max_Dat, _L5ATempData.SystemData.PARA_VER)
                tool_Ptn_Max = LL50ACommon.ConvertPRG_PTN_MAX(Ptn_Max_Dat)
                ReDim ToolSegData(tool_Ptn_Max - 1)

            Case Else
                ' Odd modes give no data of their own here: the odd mode just before an even one
                ' carries the pattern number as text in its first address. For example, if mode 1
                ' holds "3", then mode 2's name and last-address count go to HXSSegData(2).
                If TempType Mod 2 = 0 Then
                    HXSSegData(CInt(_CommExecType(3)._CommMode(TempType - 1).AdrList(0).Data) - 1).PatternName = _CommExecType(3)._CommMode(TempType).AdrList(0).Data
                    HXSSegData(CInt(_CommExecType(3)._CommMode(TempType - 1).AdrList(0).Data) - 1).SegNum = _CommExecType(3)._CommMode(TempType).AdrList(_CommExecType(3)._CommMode(TempType).AdrList.Length - 1).nData
                End If
        End Select


        ' Selection and command setup run only once, after the reply to the final mode.
        If TempType = _CommExecType(3)._CommMode.Length - 1 Then
            If (_L5AStatus.HasSystemdata) Then
                _toolbaseParam = New L5A_MNG.IL5A_STP.BaseParameter
                ' Delete dialogs skip loading tool data, so ToolSegData keeps the empty entries
                ' sized in mode 0.
                If _dialogType <> CommunicationDialogType.Delete_Pattern_One And _dialogType <> CommunicationDialogType.Delete_Pattern Then
                    _mdi.GetToolBaseParameter(_toolbaseParam, _L5ATempData.SystemData.PARA_VER)
                    _mdi.GetToolSetData(ToolSegData, _L5ATempData.SystemData)
                End If
            End If
            Dim selecttool As New List(Of Boolean)
            Dim selectHxs As New List(Of Boolean)
            ' CheckPatternSelectDialog fills both selection lists; a False result ends the
            ' session.
            If Not CheckPatternSelectDialog(selecttool, selectHxs) Then
                _quitDialog = True
                Me.ButtonDisconnect.PerformClick()
                Exit Function
            End If

            If _dialogType = CommunicationDialogType.Upload_Pattern_One Or _dialogType = CommunicationDialogType.Compare_Pattern Then 'upload

                ToolSelectPtnNo = GetCommPtnNo(selecttool)
                TempSelectPtnNo = GetCommPtnNo(selectHxs)
                If IsNothing(ToolSelectPtnNo) Or IsNothing(TempSelectPtnNo) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                GetUploadPatternDataFrame(TempSelectPtnNo, CInt(_hxsbaseParam.Parameter("PNO_PV_DP_L1").ParaData))

                ' Upload stores the tool-side number in the pattern data, while Compare stores the
                ' HXS number and reports the tool number through an event.
                If _dialogType = CommunicationDialogType.Upload_Pattern_One Then
                    Me._L5ATempData.StepData.PatternDatas(0).PTN_No = ToolSelectPtnNo(0)
                Else
                    Me._L5ATempData.StepData.PatternDatas(0).PTN_No = TempSelectPtnNo(0)
                    RaiseEvent SetCompareToolSelectPtnNo(ToolSelectPtnNo(0))
                End If
                If _dialogType = CommunicationDialogType.Upload_Pattern_One Then
                    ' An existing tool pattern is deleted before it is overwritten. Removing the
                    ' number and then adding it back keeps it in PatternNum exactly once.
                    If ToolSegData(ToolSelectPtnNo(0) - 1).SegNum > 0 Then
                        _mdi.DeletePattern(ToolSelectPtnNo(0), False, True)
                    End If
                    _L5ATempData.StepData.PatternNum.Remove(ToolSelectPtnNo(0))
                    _L5ATempData.StepData.PatternNum.Add(ToolSelectPtnNo(0))
                    _L5ATempData.StepData.PatternNum.Sort()
                End If

                SetCommand_Upload_Pattern(_CommExecType(3), TempSelectPtnNo)
                ' Every branch that goes on communicating steps Index back by one after rebuilding
                ' the command list.
                _CommExecType(3).Index -= 1

            ElseIf _dialogType = CommunicationDialogType.Upload_Pattern Or _dialogType = CommunicationDialogType.Upload_All Then 'upload
                If _dialogType = CommunicationDialogType.Upload_All Then
                    ToolSelectPtnNo = Nothing
                    Dim j As Integer = 0
                    For i As Integer = 0 To HXSSegData.Length - 1
                        If HXSSegData(i).SegNum > 0 Then
                            ' With HXS segment counts of 0, 5 and 2, this builds {2, 3}. ReDim
                            ' Preserve grows the array from the first slot, so earlier contents
                            ' are overwritten.
                            ReDim Preserve TempSelectPtnNo(j)
                            TempSelectPtnNo(j) = i + 1
                            j += 1
                        End If
                    Next
                Else
                    ToolSelectPtnNo = GetCommPtnNo(selecttool)
                    TempSelectPtnNo = GetCommPtnNo(selectHxs)
                End If
                ' With nothing to upload, the dialog closes as OK and sends no commands.
                If IsNothing(TempSelectPtnNo) Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                    Exit Function
                End If
                GetUploadPatternDataFrame(TempSelectPtnNo, CInt(_hxsbaseParam.Parameter("PNO_PV_DP_L1").ParaData))
                For i As Integer = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
                    _L5ATempData.StepData.PatternDatas(i).PTN_No = TempSelectPtnNo(i)
                Next

                _L5ATempData.StepData.PatternNum.Clear()
                If (_L5AStatus.HasSystemdata) Then
                    ' A full upload deletes every tool pattern before adding the uploaded numbers;
                    ' only the first call gets True as its third argument.
                    For i As Integer = 1 To ToolSegData.Length
                        _mdi.DeletePattern(i, False, i = 1)
                    Next
                End If
                For i As Integer = 0 To TempSelectPtnNo.Length - 1
                    _L5ATempData.StepData.PatternNum.Add(TempSelectPtnNo(i))
                Next
                _L5ATempData.StepData.PatternNum.Sort()


                SetCommand_Upload_Pattern(_CommExecType(3), TempSelectPtnNo)
                _CommExecType(3).Index -= 1

            ElseIf _dialogType = CommunicationDialogType.Download_Pattern_One Then
                ToolSelectPtnNo = GetCommPtnNo(selecttool)
                TempSelectPtnNo = GetCommPtnNo(selectHxs)
                If IsNothing(ToolSelectPtnNo) Or IsNothing(TempSelectPtnNo) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                If Not Check_UP_MoveMode(True) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                _L5ATempData.StepData = _mdi.GetParaDataDLLByStep(False, _L5ATempData.SystemData.PARA_VER, True, Nothing)
                ' A target HXS pattern that already has segments is deleted first, and the
                ' download is not queued in this call.
                If HXSSegData(TempSelectPtnNo(0) - 1).SegNum > 0 Then 'delete hxs pattern
                    SetCommand_Delete_Pattern_One(_CommExecType(3), TempSelectPtnNo(0))

                Else 'download to HXS
                    SetCommand_Download_Pattern(_CommExecType(3), TempSelectPtnNo, ToolSelectPtnNo)
                End If
                _CommExecType(3).Index -= 1

            ElseIf _dialogType = CommunicationDialogType.Download_Pattern Then
                ToolSelectPtnNo = GetCommPtnNo(selecttool)
                TempSelectPtnNo = GetCommPtnNo(selectHxs)
                If Not Check_UP_MoveMode(True) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                _L5ATempData.StepData = _mdi.GetParaDataDLLByStep(False, _L5ATempData.SystemData.PARA_VER, True, Nothing)
                ' If any HXS pattern was selected, all HXS patterns are deleted first; otherwise
                ' the tool patterns download to the same numbers.
                If Not IsNothing(TempSelectPtnNo) Then 'delete all pattern data in HXS
                    SetCommand_Delete_Pattern(_CommExecType(3))

                Else 'download to HXS
                    SetCommand_Download_Pattern(_CommExecType(3), ToolSelectPtnNo, ToolSelectPtnNo)
                End If
                _CommExecType(3).Index -= 1

            ElseIf _dialogType = CommunicationDialogType.Download_All Then
                Dim SumSegNum As Integer = 0
                Dim SelectToolPtnCount As Integer = 0
                For i As Integer = 0 To ToolSegData.Length - 1
                    If ToolSegData(i).SegNum > 0 Then
                        ' Every tool pattern with segments is listed for download, but only those
                        ' below _Ptn_Max count toward the total and get the per-pattern segment
                        ' check.
                        ReDim Preserve ToolSelectPtnNo(SelectToolPtnCount)
                        ToolSelectPtnNo(SelectToolPtnCount) = i + 1
                        SelectToolPtnCount += 1
                        If i < _Ptn_Max Then
                            SumSegNum += ToolSegData(i).SegNum
                            If Not _mdi.CheckOnePatternSegNum(SegCheckType.Download_Pattern, ToolSegData(i).SegNum, i + 1, 0, _PRG_1PTN_SEG_MAX) Then
                                _quitDialog = True
                                Me.ButtonDisconnect.PerformClick()
                                Exit Function
                            End If
                        End If
                    End If
                Next
                ' The summed segment count of the checked patterns must pass the overall
                ' _PRG_SEG_MAX check before anything is sent.
                If Not _mdi.CheckOneSegNum(MaxSegCheckType.PRG_SEG_MAX, 1, _PRG_SEG_MAX, SumSegNum, 0) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                SelectToolPtnCount = 0
                For i As Integer = 0 To HXSSegData.Length - 1
                    If HXSSegData(i).SegNum > 0 Then
                        ReDim Preserve TempSelectPtnNo(SelectToolPtnCount)
                        TempSelectPtnNo(SelectToolPtnCount) = i + 1
                        SelectToolPtnCount += 1
                    End If
                Next
                _L5ATempData.StepData = _mdi.GetParaDataDLLByStep(False, _L5ATempData.SystemData.PARA_VER, True, Nothing)
                ' A full download sends the parameter data first. The mode switch and
                ' _PatternCommunicationMode mark that patterns still follow, and the stage's
                ' commands are replaced by the parameter-download commands.
                _allCommunicationMode = CommunicationDialogType.Download_Parameter
                _PatternCommunicationMode = True

                'download parameter data
                _CommExecType(3) = SetCommand_Download_Parameter(_CommExecType(3), _L5ATempData.SystemData.PARA_VER)
                Host.SetCommunicationAddress(_CommExecType(3), False, _L5ATempData.SystemData.PARA_VER, , Nothing)
                _CommExecType(3).Index -= 1
            ElseIf _dialogType = CommunicationDialogType.Delete_Pattern Or _dialogType = CommunicationDialogType.Delete_Pattern_One Then
                ' Both delete dialogs delete only the first selected HXS pattern in this call.
                TempSelectPtnNo = GetCommPtnNo(selectHxs)
                If IsNothing(TempSelectPtnNo) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                If Not Check_UP_MoveMode(False) Then
                    _quitDialog = True
                    Me.ButtonDisconnect.PerformClick()
                    Exit Function
                End If
                SetCommand_Delete_Pattern_One(_CommExecType(3), TempSelectPtnNo(0))
                _CommExecType(3).Index -= 1
            End If
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns True without prompting unless _RST_PRG_LOC_REM is 1. In that case the user is asked
    ''' to confirm a download or a delete, and any answer but Yes returns False.
    ''' </summary>
    Private Function Check_UP_MoveMode(ByVal IsDownLoad As Boolean) As Boolean
        Check_UP_MoveMode = True
        If _RST_PRG_LOC_REM <> 1 Then Exit Function
        'check transition mode
        If IsDownLoad Then
            If Host.NeptuneMsgBox(My.Resources.MSG_Q_DOWNLOAD_PTN, vbYesNo + vbQuestion) <> vbYes Then
                Return False
            End If
        Else
            If Host.NeptuneMsgBox(My.Resources.MSG_Q_DEL_PTN, vbYesNo + vbQuestion) <> vbYes Then
                Return False
            End If
        End If
    End Function



End Class
