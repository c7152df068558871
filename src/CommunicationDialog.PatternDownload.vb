' Builds the ordered list of communication entries in commexec._CommMode that writes program
' patterns and their segments from _L5ATempData to the device, then hands that list to Host and
' resets the progress bar. Entries go in a fixed order: an optional LOC/REM reset, an optional
' "NPT writing" flag set, then for each requested pattern one pattern entry followed by one entry
' per segment, and finally one holding-register entry. The final entry holds either communication
' parameters or the location ID, and always clears the writing flag. PtnNoList is kept parallel to
' _CommMode, giving each entry's pattern number, or 1 for entries that are not pattern data.
' PtnNumHXS and PtnNumTool are read at the same index, so they must be at least as long as each
' other's used range.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>NEPTUNEによるパターン転送モードデータ</summary>
    ''' <remarks>ON=NEPTUNEによるパターン転送中 off=自身のL5超からのパターン転送中</remarks>


#Region "パターンのアドレス設定"
    ''' <summary>
    ''' パターンのアドレス設定
    ''' </summary>
    ''' <param name="commexec">通信定義</param>
    ''' <param name="PtnNumHXS">転送対象のパターン番号(HXS)</param>
    ''' <param name="PtnNumTool">ツールパラメータに対するパターン番号(L5A)</param>
    ''' <remarks>Ver.1.03向け</remarks>
    Private Sub SetCommand_Download_Pattern(ByRef commexec As IL5A_Host.CommExecType, ByVal PtnNumHXS() As Integer, PtnNumTool() As Integer)
        ' ReSharper disable MergeCastWithTypeCheck
        Dim COMWR As String
        ' Index of the _CommMode entry being built; after each entry is finished it is
        ' incremented, so it also counts finished entries.
        Dim cntTarget As Integer
        ' Write position inside the current entry's AdrList; it is reset to 0 whenever a new entry
        ' starts.
        Dim idxAdr As Integer
        ' Position of the matching pattern in _L5ATempData.StepData.PatternDatas, or -1 when the
        ' requested pattern number is not there.
        Dim targetPatternIndex As Integer
        ' Pattern number per _CommMode entry, same index as the entry. It starts with one slot and
        ' is grown with ReDim Preserve in step with _CommMode.
        Dim PtnNoList(0) As Integer
        ' ReSharper restore MergeCastWithTypeCheck

        Me._PatternCommunicationMode = True
        ' Both mode flags are set before any entry is built, so they hold for the whole transfer
        ' this method prepares.
        Me._PatternCommunicationDeleteMode = False

        ' Both counters start at 0, so the first entry added, whichever branch adds it, lands at
        ' _CommMode(0).
        cntTarget = 0
        idxAdr = 0
        '通信定義クリア
        commexec.Type = IL5A_Host.CommunicationTypes.MemoryInformToL5A
        commexec.Index = 0
        ' Replaces any earlier entry list with a single empty slot, so entries from a previous
        ' call are dropped.
        commexec._CommMode = New IL5A_Host.CommType(0) {}

        '操作部 LOC/REM 変更
        If Me._RST_PRG_LOC_REM = 1 Then
            ' Entry 0 writes "0" to PNO_RST_PRG_LOC_REM. It is only added when _RST_PRG_LOC_REM is
            ' 1, and in that case it always comes before the pattern data.
            commexec._CommMode(cntTarget).Text = String.Empty
            commexec._CommMode(cntTarget).CommFuncCode = IL5A_Host.CommFuncCode.Write_Holding_Register
            commexec._CommMode(cntTarget).AdrList = New IL5A_Host.CommList(0) {}
            commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_RST_PRG_LOC_REM"
            commexec._CommMode(cntTarget).AdrList(idxAdr).Data = 0.ToString()
            ' Non-pattern entries are tagged with pattern number 1 in PtnNoList.
            PtnNoList(cntTarget) = 1
            cntTarget += 1
        End If

        'パターン一括転送以外のとき
        '「NPT で書込中」をセット

        If Me._dialogType <> CommunicationDialogType.Download_All Then
            ' For every dialog type except Download_All, PNO_NPT_WRITTING is set to "1" ahead of
            ' the pattern data. The final entry writes it back to "0".
            idxAdr = 0
            ReDim Preserve commexec._CommMode(cntTarget)
            commexec._CommMode(cntTarget).Text = String.Empty
            commexec._CommMode(cntTarget).CommFuncCode = IL5A_Host.CommFuncCode.Write_Holding_Register
            ' ReDim Preserve on a fresh slot creates a one-element AdrList, since the new array
            ' element has no list yet.
            ReDim Preserve commexec._CommMode(cntTarget).AdrList(0)
            commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_NPT_WRITTING"
            commexec._CommMode(cntTarget).AdrList(idxAdr).Data = 1.ToString()
            ReDim Preserve PtnNoList(cntTarget)
            PtnNoList(cntTarget) = 1
            cntTarget += 1
        End If


        '-----------------------------[PATTERN INFOMATION]-----------------------------
        '  ツールパラメータにファイルのパターンナンバーはあるか
        '--------------------------------------------------------------------------------
        If Not IsNothing(PtnNumTool) Then
            '■S3L TYPE N 日本向けビルドでN0/N1仕様の場合は、プログラム運転が設定可能であれば、
            '　パターンを含めた情報を転送するのではなく、GP＋エリアを意識するように0xxxを抜く。
            Dim ModelNoList As List(Of Integer)
            ' Model values 8 and 9 are compared with PNO_SYS_MODEL. When the model matches,
            ' PNO_SYS_PROG is 0 and the dialog is Download_All or Download_Pattern, patterns 3 and
            ' 4 are dropped from the request.
            ModelNoList = New List(Of Integer)(New Integer() {8, 9})
            Dim cnt As Integer
            'IF1に含まれているPTNにPTN3/PTN4が含まれているときはPTN3/PTN4を含まれていない状態にソートする（バグを修正する）
            If ModelNoList.Contains(CInt(_hxsbaseParam.Parameter("PNO_SYS_MODEL").ParaData)) And CInt(_hxsbaseParam.Parameter("PNO_SYS_PROG").ParaData) = 0 AndAlso (Me._dialogType = CommunicationDialogType.Download_All Or Me._dialogType = CommunicationDialogType.Download_Pattern) Then
                ' Array.IndexOf finds only the first 3. Array.Clear sets that slot to 0, so the >
                ' 0 test below skips it. Arrays are reference types, so the caller's PtnNumTool is
                ' changed as well. Example: {1,3,4,3} becomes {1,0,0,3}.
                cnt = Array.IndexOf(PtnNumTool, 3)
                If cnt > -1 Then
                    Array.Clear(PtnNumTool, cnt, 1)
                End If
                cnt = Array.IndexOf(PtnNumTool, 4)
                If cnt > -1 Then
                    Array.Clear(PtnNumTool, cnt, 1)
                End If

            End If

            'パターンをチェック(≠0は含まれている)
            For tIdx As Integer = 0 To PtnNumTool.Length - 1
                ' Slots of 0 or less are not requested patterns and produce no entries.
                If PtnNumTool(tIdx) > 0 Then
                    ' Linear search by PTN_No. A requested pattern missing from PatternDatas is
                    ' skipped silently, and no pattern or segment entries are built for it.
                    targetPatternIndex = -1
                    For pIdx As Integer = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
                        If _L5ATempData.StepData.PatternDatas(pIdx).PTN_No = PtnNumTool(tIdx) Then
                            targetPatternIndex = pIdx
                            Exit For
                        End If
                    Next

                    If targetPatternIndex <> -1 Then
                        Dim adrList() As IL5A_Host.CommList
                        Dim targetId As Integer
                        '-----------------------------------------------------------------------------------
                        '  PROGRAM PATTERN 転送アドレスの設定
                        '-----------------------------------------------------------------------------------
                        commexec.Index = 0
                        ' A new slot is appended for this pattern. PtnNoList grows in step and
                        ' records the tool-side pattern number, not the HXS number.
                        ReDim Preserve commexec._CommMode(cntTarget)
                        ReDim Preserve PtnNoList(cntTarget)
                        ' PtnNumTool(tIdx) is a tool-side pattern number; the entry's own
                        ' selection fields use PtnNumHXS(tIdx) at the same index.
                        PtnNoList(cntTarget) = PtnNumTool(tIdx)
                        idxAdr = 0
                        ' Pattern and segment entries use the extended write function code with a
                        ' DR start address. Pattern entries use 8001 and segment entries use 8101,
                        ' while the bracketing entries are plain holding-register writes.
                        commexec._CommMode(cntTarget).CommFuncCode = IL5A_Host.CommFuncCode.Write_通信機能拡張

                        'DR Start Addres
                        commexec._CommMode(cntTarget).DRStartAdr = 8001

                        '通信文用文字列
                        commexec._CommMode(cntTarget).Text = My.Resources.STATUS_MSG_DOWNLOAD_PATTERN.Replace("@PTN@", PtnNumHXS(tIdx).ToString)

                        '■コマンド拡張用バッファ確保
                        ReDim Preserve commexec._CommMode(cntTarget).AdrList(30)

                        'PTN Selection Number
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_PTNO_SEL"
                        ' Slot 0 selects the pattern by its HXS number and slot 1 fixes the
                        ' segment to 0. The value loop below starts at index 2, so these two
                        ' values are kept.
                        commexec._CommMode(cntTarget).AdrList(idxAdr).Data = PtnNumHXS(tIdx)
                        idxAdr += 1

                        'セグメントナンバーは常に0
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_SEGNO_SEL"
                        commexec._CommMode(cntTarget).AdrList(idxAdr).Data = 0
                        idxAdr += 1

                        'PNO_PTN_SSP1
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_SSP1"
                        ' From index 2 on, only key names are set here; each Data is filled by the
                        ' lookup loop after the list is complete.
                        idxAdr += 1

                        'PNO_PTN_SSP2
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_SSP2"
                        idxAdr += 1

                        'PNO_PTN_STC
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_STC"
                        idxAdr += 1

                        'PNO_PTN_WZS1
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZS1"
                        idxAdr += 1

                        'PNO_PTN_WZP1
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZP1"
                        idxAdr += 1

                        'PNO_PTN_WZM1
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZM1"
                        idxAdr += 1

                        'PNO_PTN_WT1
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WT1"
                        idxAdr += 1

                        'PNO_PTN_WZS2
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZS2"
                        idxAdr += 1

                        'PNO_PTN_WZP2
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZP2"
                        idxAdr += 1

                        'PNO_PTN_WZM2
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZM2"
                        idxAdr += 1

                        'PNO_PTN_WT2
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WT2"
                        idxAdr += 1

                        'PNO_PTN_WZS3
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZS3"
                        idxAdr += 1

                        'PNO_PTN_WZP3
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZP3"
                        idxAdr += 1

                        'PNO_PTN_WZM3
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZM3"
                        idxAdr += 1

                        'PNO_PTN_WT3
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WT3"
                        idxAdr += 1

                        'PNO_PTN_WZS4
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZS4"
                        idxAdr += 1

                        'PNO_PTN_WZP4
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZP4"
                        idxAdr += 1

                        'PNO_PTN_WZM4
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZM4"
                        idxAdr += 1

                        'PNO_PTN_WT4
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WT4"
                        idxAdr += 1

                        'PNO_PTN_WZS5
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZS5"
                        idxAdr += 1

                        'PNO_PTN_WZP5
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZP5"
                        idxAdr += 1

                        'PNO_PTN_WZM5
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WZM5"
                        idxAdr += 1

                        'PNO_PTN_WT5
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_WT5"
                        idxAdr += 1

                        'PNO_PTN_RCY
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_RCY"
                        idxAdr += 1

                        'PNO_PTN_RST
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_RST"
                        idxAdr += 1

                        'PNO_PTN_RED
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_RED"
                        ' After PNO_PTN_RED, slots 28 and 29 both carry the key PNO_PROG_PTNO_SEL,
                        ' and the lookup loop fills both from paramInfo like any other key.
                        idxAdr += 1

                        'PNO_PROG_PTNO_SEL
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_PTNO_SEL"
                        idxAdr += 1

                        'PNO_PROG_PTNO_SEL
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_PTNO_SEL"
                        idxAdr += 1

                        'PNO_PTN_PNAME
                        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PTN_PNAME"

                        ' By this point idxAdr is 30, the last slot of the 31-element list
                        ' (AdrList(30)), and that slot holds PNO_PTN_PNAME. A local copy of the
                        ' list is used because the lambda below reads key names from it.
                        adrList = commexec._CommMode(cntTarget).AdrList
                        ' Fills slots 2 through 30 by matching each key name against ParaID in the
                        ' pattern's PROG_STAT.paramInfo. A key with no match gets "0" rather than
                        ' keeping an empty value.
                        For idx As Integer = 2 To commexec._CommMode(cntTarget).AdrList.Length - 1
                            targetId = idx
                            ' targetId is copied from idx so the lambda reads the current slot's
                            ' key; FindIndex returns -1 when no ParaID matches.
                            Dim ix As Integer = Array.FindIndex(_L5ATempData.StepData.PatternDatas(targetPatternIndex).PROG_STAT.paramInfo,
                                                     Function(inf) inf.ParaID = adrList(targetId).KeyName)
                            If ix <> -1 Then
                                commexec._CommMode(cntTarget).AdrList(targetId).Data = _L5ATempData.StepData.PatternDatas(targetPatternIndex).PROG_STAT.paramInfo(ix).ParaData
                            Else
                                commexec._CommMode(cntTarget).AdrList(targetId).Data = "0"
                            End If
                        Next
                        'PNO_PTN_PNAME (Pattern Name)
                        commexec._CommMode(cntTarget).AdrList(idxAdr).Data = _L5ATempData.StepData.PatternDatas(targetPatternIndex).PTN_PNAME
                        ' The lookup loop also filled slot 30 (the pattern name) from paramInfo or
                        ' "0". This line overwrites it with PTN_PNAME before the entry is closed.
                        cntTarget += 1


                        '-----------------------------------------------------------------------------------
                        '  PROGRAM SEGMENT 転送アドレスの設定
                        '-----------------------------------------------------------------------------------
                        If ToolSegData(PtnNumTool(tIdx) - 1).SegNum > 0 Then
                            ' ToolSegData is indexed by tool pattern number minus 1, so pattern 1
                            ' reads ToolSegData(0). The segment count comes from there, while the
                            ' segment values come from PROG_SEG(sIdx) of the matched pattern.
                            For sIdx As Integer = 0 To ToolSegData(PtnNumTool(tIdx) - 1).SegNum - 1
                                ' Each segment gets its own entry, appended right after its
                                ' pattern entry and tagged with the same tool pattern number.
                                ReDim Preserve PtnNoList(cntTarget)
                                PtnNoList(cntTarget) = PtnNumTool(tIdx)
                                ReDim Preserve commexec._CommMode(cntTarget)
                                'セグメントに対する通信定義をおこなう
                                idxAdr = 0
                                ' Segment entries use the extended write function with DR start
                                ' address 8101. Their status text replaces both @PTN@ and @SEG@,
                                ' with segments numbered from 1.
                                commexec._CommMode(cntTarget).CommFuncCode = IL5A_Host.CommFuncCode.Write_通信機能拡張
                                'DR Start Addres
                                commexec._CommMode(cntTarget).DRStartAdr = 8101
                                '通信用文字列
                                commexec._CommMode(cntTarget).Text = My.Resources.STATUS_MSG_DOWNLOAD_PATTERNSEG.Replace("@PTN@", PtnNumHXS(tIdx).ToString).Replace("@SEG@", (sIdx + 1).ToString)

                                '■コマンド拡張用バッファ確保
                                ReDim commexec._CommMode(cntTarget).AdrList(71)

                                'PTN Selection Number
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_PTNO_SEL"
                                ' Slot 0 selects the pattern by HXS number and slot 1 selects the
                                ' segment as sIdx + 1. Example: the third segment (sIdx = 2) is
                                ' sent as segment 3.
                                commexec._CommMode(cntTarget).AdrList(idxAdr).Data = PtnNumHXS(tIdx)
                                idxAdr += 1

                                'セグメントナンバー
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_PROG_SEGNO_SEL"
                                commexec._CommMode(cntTarget).AdrList(idxAdr).Data = sIdx + 1
                                idxAdr += 1

                                'PNO_SEG_TSP
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSP"
                                ' Slots 2 to 7 hold TSP, TSP2, TIME, TMRT, P_PID and JC. Slots 8
                                ' to 23 hold eight PTY/PEV pairs, and slots 24 to 71 hold sixteen
                                ' TSC/TON/TOF triples, which fills all 72 slots of AdrList(71).
                                idxAdr += 1

                                'PNO_SEG_TSP2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSP2"
                                idxAdr += 1

                                'PNO_SEG_TIME
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TIME"
                                idxAdr += 1

                                'PNO_SEG_TMRT
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TMRT"
                                idxAdr += 1

                                'PNO_SEG_P_PID
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_P_PID"
                                idxAdr += 1

                                'PNO_SEG_JC
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_JC"
                                idxAdr += 1

                                'PNO_SEG_PTY1
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY1"
                                idxAdr += 1

                                'PNO_SEG_PEV1
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV1"
                                idxAdr += 1

                                'PNO_SEG_PTY2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY2"
                                idxAdr += 1

                                'PNO_SEG_PEV2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV2"
                                idxAdr += 1

                                'PNO_SEG_PTY3
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY3"
                                idxAdr += 1

                                'PNO_SEG_PEV3
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV3"
                                idxAdr += 1

                                'PNO_SEG_PTY4
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY4"
                                idxAdr += 1

                                'PNO_SEG_PEV4
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV4"
                                idxAdr += 1

                                'PNO_SEG_PTY5
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY5"
                                idxAdr += 1

                                'PNO_SEG_PEV5
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV5"
                                idxAdr += 1

                                'PNO_SEG_PTY6
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY6"
                                idxAdr += 1

                                'PNO_SEG_PEV6
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV6"
                                idxAdr += 1

                                'PNO_SEG_PTY7
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY7"
                                idxAdr += 1

                                'PNO_SEG_PEV7
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV7"
                                idxAdr += 1

                                'PNO_SEG_PTY8
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PTY8"
                                idxAdr += 1

                                'PNO_SEG_PEV8
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_PEV8"
                                idxAdr += 1

                                'PNO_SEG_TSC1
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC1"
                                idxAdr += 1

                                'PNO_SEG_TON1
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON1"
                                idxAdr += 1

                                'PNO_SEG_TOF1
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF1"
                                idxAdr += 1

                                'PNO_SEG_TSC2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC2"
                                idxAdr += 1

                                'PNO_SEG_TON2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON2"
                                idxAdr += 1

                                'PNO_SEG_TOF2
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF2"
                                idxAdr += 1

                                'PNO_SEG_TSC3
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC3"
                                idxAdr += 1

                                'PNO_SEG_TON3
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON3"
                                idxAdr += 1

                                'PNO_SEG_TOF3
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF3"
                                idxAdr += 1

                                'PNO_SEG_TSC4
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC4"
                                idxAdr += 1

                                'PNO_SEG_TON4
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON4"
                                idxAdr += 1

                                'PNO_SEG_TOF4
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF4"
                                idxAdr += 1

                                'PNO_SEG_TSC5
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC5"
                                idxAdr += 1

                                'PNO_SEG_TON5
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON5"
                                idxAdr += 1

                                'PNO_SEG_TOF5
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF5"
                                idxAdr += 1

                                'PNO_SEG_TSC6
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC6"
                                idxAdr += 1

                                'PNO_SEG_TON6
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON6"
                                idxAdr += 1

                                'PNO_SEG_TOF6
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF6"
                                idxAdr += 1

                                'PNO_SEG_TSC7
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC7"
                                idxAdr += 1

                                'PNO_SEG_TON7
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON7"
                                idxAdr += 1

                                'PNO_SEG_TOF7
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF7"
                                idxAdr += 1

                                'PNO_SEG_TSC8
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC8"
                                idxAdr += 1

                                'PNO_SEG_TON8
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON8"
                                idxAdr += 1

                                'PNO_SEG_TOF8
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF8"
                                idxAdr += 1

                                'PNO_SEG_TSC9
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC9"
                                idxAdr += 1

                                'PNO_SEG_TON9
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON9"
                                idxAdr += 1

                                'PNO_SEG_TOF9
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF9"
                                idxAdr += 1

                                'PNO_SEG_TSC10
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC10"
                                idxAdr += 1

                                'PNO_SEG_TON10
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON10"
                                idxAdr += 1

                                'PNO_SEG_TOF10
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF10"
                                idxAdr += 1

                                'PNO_SEG_TSC11
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC11"
                                idxAdr += 1

                                'PNO_SEG_TON11
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON11"
                                idxAdr += 1

                                'PNO_SEG_TOF11
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF11"
                                idxAdr += 1

                                'PNO_SEG_TSC12
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC12"
                                idxAdr += 1

                                'PNO_SEG_TON12
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON12"
                                idxAdr += 1

                                'PNO_SEG_TOF12
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF12"
                                idxAdr += 1

                                'PNO_SEG_TSC13
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC13"
                                idxAdr += 1

                                'PNO_SEG_TON13
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON13"
                                idxAdr += 1

                                'PNO_SEG_TOF13
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF13"
                                idxAdr += 1

                                'PNO_SEG_TSC14
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC14"
                                idxAdr += 1

                                'PNO_SEG_TON14
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON14"
                                idxAdr += 1

                                'PNO_SEG_TOF14
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF14"
                                idxAdr += 1

                                'PNO_SEG_TSC15
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC15"
                                idxAdr += 1

                                'PNO_SEG_TON15
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON15"
                                idxAdr += 1

                                'PNO_SEG_TOF15
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF15"
                                idxAdr += 1

                                'PNO_SEG_TSC16
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TSC16"
                                idxAdr += 1

                                'PNO_SEG_TON16
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TON16"
                                idxAdr += 1

                                'PNO_SEG_TOF16
                                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_SEG_TOF16"
                                ' After the last key idxAdr is 72, one past the end of the list.
                                ' It is not used again for this entry.
                                idxAdr += 1

                                'L5からPatternInfoに格納されている値をHXSに送信する 2014.02.06
                                adrList = commexec._CommMode(cntTarget).AdrList
                                ' Same lookup as for pattern entries: slots 2 through 71 are
                                ' matched by key name against this segment's paramInfo, and a
                                ' missing key is sent as "0".
                                For idx As Integer = 2 To commexec._CommMode(cntTarget).AdrList.Length - 1
                                    targetId = idx
                                    Dim ix As Integer = Array.FindIndex(_L5ATempData.StepData.PatternDatas(targetPatternIndex).PROG_SEG(sIdx).paramInfo,
                                                             Function(inf) inf.ParaID = adrList(targetId).KeyName)
                                    If ix <> -1 Then
                                        commexec._CommMode(cntTarget).AdrList(targetId).Data = _L5ATempData.StepData.PatternDatas(targetPatternIndex).PROG_SEG(sIdx).paramInfo(ix).ParaData
                                    Else
                                        commexec._CommMode(cntTarget).AdrList(targetId).Data = "0"
                                    End If
                                Next

                                ' Segment entries have no name slot, so the entry is complete once
                                ' the lookup loop ends.
                                cntTarget += 1
                            Next
                        End If
                    End If
                End If
            Next
        End If

        '-----------------------------------------------------------------------------------
        '  ALL / その他 ALARM,PARAM 設定
        '-----------------------------------------------------------------------------------
        idxAdr = 0
        ' COMWR receives text from SetCommand_Download_CommunicationParameter in the Download_All
        ' path. It is written as PNO_COMWR only when that text is non-empty.
        COMWR = String.Empty
        ' The closing entry is added at cntTarget and cntTarget is not incremented afterwards, so
        ' from here on cntTarget is the index of the last entry.
        ReDim Preserve commexec._CommMode(cntTarget)
        commexec._CommMode(cntTarget).Text = String.Empty
        commexec._CommMode(cntTarget).CommFuncCode = IL5A_Host.CommFuncCode.Write_Holding_Register
        If Me._dialogType = CommunicationDialogType.Download_All Then
            'NPT-ALL 書き込み
            cntTarget -= 1
            ' In Download_All mode the index is stepped back before the call and restored when it
            ' returns False. The entry whose list is extended below is therefore at whatever
            ' cntTarget holds after the call.
            If Not Me.SetCommand_Download_CommunicationParameter(commexec, cntTarget, COMWR, _L5ATempData.SystemData.PARA_VER) Then
                cntTarget += 1
            End If
            ' If the parameter call left an address list on this entry, further writes append
            ' after its last element; otherwise writing starts at 0.
            If Not IsNothing(commexec._CommMode(cntTarget).AdrList) Then
                idxAdr = commexec._CommMode(cntTarget).AdrList.Length
            End If
        Else
            'ALARM 書き込み

            ReDim Preserve commexec._CommMode(cntTarget).AdrList(idxAdr)
            ' Outside Download_All, the closing entry starts with the location ID from
            ' SystemData.LCID at slot 0.
            commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_LOCATION_ID"
            commexec._CommMode(cntTarget).AdrList(idxAdr).Data = _L5ATempData.SystemData.LCID.ToString
            idxAdr += 1
        End If

        ' Whatever the dialog type, the closing entry ends with PNO_NPT_WRITTING = "0". For the
        ' other dialog types this undoes the "1" written before the pattern data.
        ReDim Preserve commexec._CommMode(cntTarget).AdrList(idxAdr)
        commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_NPT_WRITTING"
        commexec._CommMode(cntTarget).AdrList(idxAdr).Data = 0.ToString

        idxAdr += 1

        '「NPT で書込中」をセット
        ReDim Preserve PtnNoList(cntTarget)
        ' The closing entry is tagged with pattern number 1, like the other non-pattern entries.
        PtnNoList(cntTarget) = 1

        'ALL転送
        If Me._dialogType = CommunicationDialogType.Download_All Then
            ' The communication parameter text is appended only when the Download_All parameter
            ' call produced some; it goes after the flag reset, at the current end of the list.
            If Not String.IsNullOrEmpty(COMWR) Then
                '通信異常文字列作成
                idxAdr = commexec._CommMode(cntTarget).AdrList.Length
                ' idxAdr is set to the current length, so the resize adds exactly one slot at the
                ' end.
                ReDim Preserve commexec._CommMode(cntTarget).AdrList(idxAdr)

                commexec._CommMode(cntTarget).AdrList(idxAdr).KeyName = "PNO_COMWR"
                commexec._CommMode(cntTarget).AdrList(idxAdr).Data = COMWR
                idxAdr += 1
            End If
        End If

        ' Host receives _CommExecType(3), the parameter version and PtnNoList, which pairs each
        ' entry index with its pattern number.
        Me.Host.SetCommunicationAddress(Me._CommExecType(3), False, _L5ATempData.SystemData.PARA_VER, Me._NeptuneDllType, PtnNoList)
        ToolStripProgressBar1.Value = 0
        ' cntTarget is the index of the last entry, so the entry count is cntTarget + 1. Example:
        ' LOC/REM, the writing flag, one pattern with two segments and the closing entry occupy
        ' indices 0 to 5, so Maximum is 6.
        ToolStripProgressBar1.Maximum = cntTarget + 1
        ToolStripProgressBar1.Step = 1


    End Sub
#End Region

End Class
