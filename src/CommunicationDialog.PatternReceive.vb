' Builds the empty parameter tables for an upload and handles the replies that end the pattern
' delete and pattern download command sequences. GetUploadPatternDataFrame gives _L5ATempData one
' pattern entry per selected pattern number, each with a fixed set of keyed slots and one keyed
' slot set per segment. It then raises CommunicationDialog_GetTempPatternParaInfo, and after that
' stamps the decimal point on one segment slot. GetCommPtnNo turns a list of check states into
' 1-based pattern numbers. The three Recived_ handlers work on the command sequence in
' _CommExecType(3) after each reply: they update progress and check result codes. At the last
' command they either close the dialog or put download commands into that sequence and step its
' Index back by one.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports ErrListDataType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.ErrListDataType

Partial Public Class CommunicationDialog
    Inherits Form

#Region "変数"

#End Region

#Region "プロパティー"
  
#End Region

#Region "パターンデータ"
    ''' <summary>
    ''' 登録のパラメータをセットする。
    ''' </summary>
    ''' <param name="PtnCount"></param>
    ''' <param name="DP"></param>
    ''' <remarks>工具、操作盤両方でコールされる。</remarks>
    Private Sub GetUploadPatternDataFrame(ByVal PtnCount() As Integer, ByVal DP As Integer)

        ' Running slot index, reset to 0 for each pattern and each segment so every key lands at
        ' the same fixed position in every entry.
        Dim PTN_Count As Integer = 0
        ' Ends up as 3, the slot keyed PNO_SEG_TMRT, and is the only slot that later receives DP.
        Dim TSP_Count As Integer = 0

        ' Loop index shared by the frame-building pass and the later decimal-point pass.
        Dim PatternCount As Integer

        ' Row indexes used only to create an object in every slot before any key is named.
        Dim Pattern_Row, Seg_Row As Integer
        '追加 Start
        '9, 10パラメータ追加 2010/11/19
        ReDim _L5ATempData.StepData.PatternDatas(PtnCount.Length - 1)

        'パターンカウントループ
        For PatternCount = 0 To _L5ATempData.StepData.PatternDatas.Length - 1

            ' One PatternData per element of PtnCount, so the order of PtnCount is the order of
            ' PatternDatas.
            _L5ATempData.StepData.PatternDatas(PatternCount) = New IL5A_STP.PatternData

            ' The pattern-level keys start again from slot 0.
            PTN_Count = 0
            '9, 10パラメータ追加
            ReDim Preserve _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(25)

            ' paramInfo now has 26 slots (0–25), and each one is created here, so the key
            ' assignments below never hit a Nothing slot.
            For Pattern_Row = 0 To _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo.Length - 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(Pattern_Row) = New IL5A_PAR.ParameterInfomation
            Next
            ' The fixed pattern layout is SSP1=0, SSP2=1, STC=2, then five groups of four (WZS,
            ' WZP, WZM, WT). Group n starts at 3+4(n-1); for example, WZS2 is at 7 and WT5 at 22.
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_SSP1"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_SSP2"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_STC"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZS1"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZP1"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZM1"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WT1"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZS2"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZP2"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZM2"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WT2"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZS3"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZP3"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZM3"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WT3"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZS4"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZP4"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZM4"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WT4"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZS5"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZP5"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WZM5"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_WT5"
            PTN_Count += 1
            ' RCY, RST and RED take slots 23–25, so PTN_Count finishes at 26, exactly the slot
            ' count. Another key would need the 25 in the ReDim raised.
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_RCY"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_RST"
            PTN_Count += 1
            _L5ATempData.StepData.PatternDatas(PatternCount).PROG_STAT.paramInfo(PTN_Count).paraKeyName = "PNO_PTN_RED"
            PTN_Count += 1

            'SegSPをパターンパラの個数にする
            'Panel1に表示されているセグメント数分の配列を用意する：
            '　→SegNumプロパティから取得する。
            ReDim _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(HXSSegData(PtnCount(PatternCount) - 1).SegNum - 1)

            'セグメントカウントループ
            For SegCount = 0 To _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG.Length - 1

                ' The segment array was just sized from HXSSegData at PtnCount(PatternCount)-1,
                ' because PtnCount holds 1-based pattern numbers. Pattern number 3 with SegNum 5
                ' gives segments 0–4, and SegNum 0 gives an empty array that skips this loop.
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount) = New IL5A_STP.DataSEG
                ' The per-segment keys restart at slot 0, apart from the pattern keys above.
                PTN_Count = 0


                ' 70 slots per segment (0–69), matching the 70 keys named below.
                ReDim _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(69)

                ' Every segment slot is created before naming, as with the pattern slots.
                For Seg_Row = 0 To _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo.Length - 1
                    _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(Seg_Row) = New IL5A_PAR.ParameterInfomation
                Next

                ' The segment layout is TSP=0, TSP2=1, TIME=2, TMRT=3, P_PID=4, JC=5, then eight
                ' PTY/PEV pairs from 6 and sixteen TSC/TON/TOF triples from 22.
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSP"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSP2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TIME"
                PTN_Count += 1
                ' TSP_Count is captured after three increments, so it holds 3, the slot about to
                ' get PNO_SEG_TMRT. Moving the lines above it would shift which slot gets the
                ' decimal point.
                TSP_Count = PTN_Count
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TMRT"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_P_PID"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_JC"
                PTN_Count += 1
                ' PTYn sits at 6+2(n-1) with PEVn right after it; for example, PTY3 is at 10, PEV3
                ' at 11, and PEV8 at 21.
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY1"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV1"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY3"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV3"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY4"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV4"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY5"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV5"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY6"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV6"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY7"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV7"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PTY8"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_PEV8"
                PTN_Count += 1
                ' TSCn sits at 22+3(n-1), with TONn and TOFn at the next two slots; for example,
                ' TSC2 is at 25, TON2 at 26 and TOF2 at 27.
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC1"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON1"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF1"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF2"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC3"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON3"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF3"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC4"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON4"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF4"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC5"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON5"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF5"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC6"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON6"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF6"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC7"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON7"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF7"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC8"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON8"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF8"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC9"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON9"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF9"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC10"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON10"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF10"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC11"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON11"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF11"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC12"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON12"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF12"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC13"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON13"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF13"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC14"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON14"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF14"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC15"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON15"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF15"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TSC16"
                PTN_Count += 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TON16"
                PTN_Count += 1
                ' TOF16 is at 22+45+2 = 69, the last slot, so PTN_Count ends at 70.
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(PTN_Count).paraKeyName = "PNO_SEG_TOF16"
                PTN_Count += 1
            Next

        Next

        'ベースパラメータセット
        If IsNothing(_toolbaseParam) Then
            ' The base parameter is stored only on the first pattern entry; _toolbaseParam is used
            ' whenever it is set, and _hxsbaseParam only when it is Nothing.
            _L5ATempData.StepData.PatternDatas(0).BaseParameter = DirectCast(_hxsbaseParam.Clone, IL5A_STP.BaseParameter)
        Else
            _L5ATempData.StepData.PatternDatas(0).BaseParameter = DirectCast(_toolbaseParam.Clone, IL5A_STP.BaseParameter)
        End If

        ' Raised only after every pattern and segment slot exists and is keyed, so a handler sees
        ' the full frame. The DP loop runs afterwards, so anything a handler puts into
        ' ParaDecimalPoint at slot 3 is overwritten.
        RaiseEvent CommunicationDialog_GetTempPatternParaInfo(_NPTl5adatasystem.PARA_VER)
        '必要パラメータをセットする
        For PatternCount = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
            ' A pattern with zero segments has an empty PROG_SEG, so it is skipped here.
            For SegCount = 0 To _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG.Length - 1
                _L5ATempData.StepData.PatternDatas(PatternCount).PROG_SEG(SegCount).paramInfo(TSP_Count).ParaDecimalPoint = DP
            Next
        Next
    End Sub

    ''' <summary>
    ''' 工具、操作盤ともにコールされる。
    ''' </summary>
    ''' <param name="PtnNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCommPtnNo(ByVal PtnNo As List(Of Boolean)) As Integer()
        ' rtn stays Nothing when no entry is True, so callers get Nothing, not an empty array.
        Dim rtn As Integer()
        Dim PatternCount As Integer
        rtn = Nothing
        PatternCount = 0
        '巡回してチェックされているPatternPanelを探す
        For i As Integer = 1 To PtnNo.Count
            If PtnNo(i - 1) = True Then
                ' The array grows by one element per checked entry, keeping the ascending order of
                ' the list.
                ReDim Preserve rtn(PatternCount)
                rtn(PatternCount) = i
                PatternCount += 1
            End If
        Next
        Return rtn
    End Function
#End Region

#Region "パターン　 削除　初期化　完了時処理"
    ''' <summary>
    ''' Recived_PaternDelete 削除　完了処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>工具、操作盤でコールされる</remarks>
    Private Function Recived_PaternDelete() As Boolean

        '通信中ダイアログの表示を更新
        Communication_Progress()

        '***通信処理中***
        If _CommExecType(3).Index = _CommExecType(3)._CommMode.Length - 1 Then

            ' Reached only when Index is on the last command of sequence 3. A delete-only dialog
            ' shows the all-deleted message and closes, and False stops the sequence.
            If _dialogType = CommunicationDialogType.Delete_Pattern Then
                Host.NeptuneMsgBox(My.Resources.MSG_I_COMPLETE_DEL_PTN_ALL, MsgBoxStyle.Information)
                DialogResult = DialogResult.OK
                Me.Close()
                ' Returning False tells the caller not to move to another command, since the
                ' dialog is already closing.
                Return False
            End If


            ' For any other dialog type, the delete is a step before a download. The download
            ' commands are set into the same sequence 3, with ToolSelectPtnNo passed as both
            ' pattern arguments, and Index is then stepped back by one.
            SetCommand_Download_Pattern(_CommExecType(3), ToolSelectPtnNo, ToolSelectPtnNo)
            _CommExecType(3).Index -= 1

        End If

        ' True lets the caller carry on with the next command of the sequence.
        Return True

    End Function

    ''' <summary>
    ''' Recived_PaternDelete_One 選択パターン　削除完了時処理
    ''' </summary>
    ''' <returns>次のコマンドへ移行するならTrue</returns>
    ''' <remarks>工具、操作盤でコールされる。</remarks>
    Private Function Recived_PaternDelete_One() As Boolean
        ' Index of the command whose reply has just arrived.
        Dim CommTypeCount As Integer
        ' Selects sequence 3 in _CommExecType, the same sequence the other handlers in this region
        ' use.
        Dim ErrorType As Integer = 3

        '通信中ダイアログの表示を更新
        Communication_Progress()
        CommTypeCount = _CommExecType(ErrorType).Index

        ' Only the reply at index 1 is checked. Its AdrList(0).nData is a result code where 0
        ' means the delete succeeded, and any other index falls through to the end-of-sequence
        ' check.
        Select Case CommTypeCount
            Case 1
                If _CommExecType(ErrorType)._CommMode(CommTypeCount).AdrList(0).nData = 0 Then
                    ' The success message is shown only for the delete-one dialog. Other dialog
                    ' types go on to the download without it.
                    If _dialogType = CommunicationDialogType.Delete_Pattern_One Then
                        Host.NeptuneMsgBox(My.Resources.MSG_I_COMPLETE_DEL_PTN_SELECT, MsgBoxStyle.Information)
                    End If

                Else
                    ' On failure, the result code comes from index 1 and the pattern number text
                    ' from AdrList(0).Data of the command before it, index 0.
                    Dim ErrorMsg As String = My.Resources.MSG_E_FAIL_DEL_PTN_SELECT
                    ' Each placeholder in the resource text is replaced in place; for example, a
                    ' code of 5 turns "@ERR_CODE@" into "5".
                    ErrorMsg = ErrorMsg.Replace("@ERR_CODE@", _CommExecType(ErrorType)._CommMode(CommTypeCount).AdrList(0).nData.ToString) _
                                       .Replace("@PTN_NO@", _CommExecType(ErrorType)._CommMode(CommTypeCount - 1).AdrList(0).Data)
                    Host.NeptuneMsgBox(ErrorMsg, MsgBoxStyle.Exclamation)
                    ' DialogResult is set to OK even on failure. The dialog closes after the
                    ' message, and False stops the sequence.
                    DialogResult = DialogResult.OK
                    Me.Close()
                    Return False
                End If

        End Select

        '***通信処理中***
        If _CommExecType(3).Index = _CommExecType(3)._CommMode.Length - 1 Then

            ' At the end of the sequence, the delete-one dialog closes without a further message,
            ' because the result was already reported at index 1.
            If _dialogType = CommunicationDialogType.Delete_Pattern_One Then
                DialogResult = DialogResult.OK
                Me.Close()
                Return False
            End If

            ' Other dialog types chain into a download, with TempSelectPtnNo as the first pattern
            ' argument and ToolSelectPtnNo as the second, and then step Index back by one.
            SetCommand_Download_Pattern(_CommExecType(3), TempSelectPtnNo, ToolSelectPtnNo)
            _CommExecType(3).Index -= 1

        End If
        ' True moves on to the next command.
        Return True
    End Function

#End Region

#Region "set pattern data processing"
    ''' <summary>
    ''' 書き込むパターンNoセットのエラーチェック後の通信処理と通信完了時処理
    ''' </summary>
    ''' <returns>次のコマンドへ移行するならTrue</returns>
    ''' <remarks>工具、操作盤でコールされる。</remarks>
    Private Function Recived_PaternDownload() As Boolean

        ' Selects sequence 3 in _CommExecType, the same sequence the delete handlers use.
        Dim ErrorType As Integer = 3
        Dim errorCode As Integer
        Dim errorMessage As String
        Dim ErrorAddress As String

        '通信中ダイアログの表示を更新
        Communication_Progress()

        '***通信処理中***
        If _CommExecType(ErrorType)._CommMode(_CommExecType(ErrorType).Index).CommFuncCode = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.CommFuncCode.WriteConfirmation Then
            ' For a write-confirmation command, DRData(0) is the device result code, and 0 lets
            ' the download go on.
            errorCode = _CommExecType(ErrorType)._CommMode(_CommExecType(ErrorType).Index).DRData(0)
            If errorCode <> 0 Then
                ' The address text of the failed command fills @PTN@ in the message, so the user
                ' sees which pattern write failed.
                ErrorAddress = _CommExecType(ErrorType)._CommMode(_CommExecType(ErrorType).Index).AdrList(0).Data
                errorMessage = My.Resources.MSG_E_PTN_WRITE_NG.Replace("@ERRCODE@", errorCode.ToString) _
                                                   .Replace("@PTN@", ErrorAddress)
                _mdi.NeptuneMsgBox(errorMessage, MsgBoxStyle.Exclamation)
                ' Any nonzero code ends the whole download: the dialog closes with OK and False
                ' stops the sequence.
                DialogResult = DialogResult.OK
                Me.Close()
                Return False
            End If
        End If


        '***通信処理終了時***
        If _CommExecType(ErrorType).Index = _CommExecType(ErrorType)._CommMode.Length - 1 Then
            ' At the last command, the list view shows the line as offline and the communication
            ' controls are disabled before any message appears.
            RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
            SetCommControlEnabled(False)

            '工具からのダウンロードはチェック比較を行う
            If IsNothing(ToolSelectPtnNo) = False Then

                ' The parameter cross-check runs only when ToolSelectPtnNo is set; when it is
                ' Nothing, the code goes straight to the completion message.
                Dim errList As New IL5A_Host.ErrorList
                Dim TempParamV3 As L5AData
                Dim V3Cnt As Integer
                '操作盤でセットしたデータをMDI互換データへセットする
                TempParamV3 = DirectCast(_L5ATempData.Clone, L5AData)
                ' TempParamV3 is reduced to a single pattern element and then rebuilt from only
                ' the selected patterns.
                ReDim TempParamV3.StepData.PatternDatas(0)
                V3Cnt = 0
                ' The result follows the order of _L5ATempData, not of the selection. For example,
                ' PTN_No 1, 2, 3 with selection {3, 1} gives entries for 1 then 3.
                For i As Integer = 0 To _L5ATempData.StepData.PatternDatas.Length - 1
                    For SelectIndex As Integer = 0 To ToolSelectPtnNo.Length - 1
                        ' Only positive selection numbers count, and Exit For stops a pattern from
                        ' being added twice when its number is selected more than once.
                        If ToolSelectPtnNo(SelectIndex) > 0 AndAlso _L5ATempData.StepData.PatternDatas(i).PTN_No = ToolSelectPtnNo(SelectIndex) Then
                            ' The array grows by one element per match, with V3Cnt as the next
                            ' free index.
                            ReDim Preserve TempParamV3.StepData.PatternDatas(V3Cnt)
                            TempParamV3.StepData.PatternDatas(V3Cnt) = _L5ATempData.StepData.PatternDatas(i)
                            If _dialogType = CommunicationDialogType.Download_Pattern_One Then
                                ' In a one-pattern download, the copied entry takes the number in
                                ' TempSelectPtnNo(0) in place of the number it had in
                                ' _L5ATempData.
                                TempParamV3.StepData.PatternDatas(V3Cnt).PTN_No = TempSelectPtnNo(0)
                            End If
                            V3Cnt += 1
                            Exit For
                        End If
                    Next
                Next
                ' The first entry gets _hxsbaseParam as its base parameter, and the check runs
                ' against it, not against the tool value.
                TempParamV3.StepData.PatternDatas(0).BaseParameter = _hxsbaseParam
                ' CheckJCParameterError fills errList; Items left as Nothing means no errors, and
                ' the error list dialog is shown only otherwise.
                _mdi.CheckJCParameterError(errList, TempParamV3)
                If IsNothing(errList.Items) = False Then
                    _mdi.ShowErrorListDialog(ErrListDataType.ParameterError, errList)
                End If

            End If

            ' The completion message is shown whether or not parameter errors were listed, and
            ' then the dialog closes.
            _host.NeptuneMsgBox(My.Resources.MSG_N_COMPLETEDOWNLOAD, MsgBoxStyle.Information)
            DialogResult = DialogResult.OK
            Me.Close()

            ' False here because the sequence is finished and the dialog is closing.
            Return False

        End If

        ' True while commands remain, so the caller sends the next one.
        Return True
    End Function

#End Region

End Class
