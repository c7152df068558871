' Stand-in of the controller: its register store and the answer to each request.

''' <summary>
''' One register store for all connections, seeded from the parameter table.
''' Pattern data is kept per pattern and segment (segment 0 = pattern header) behind the
''' selection registers PROG_PTNO_SEL / PROG_SEGNO_SEL.
''' </summary>
Public Class Controller

    '一度に書けるFUNC70のワード数 = 窓の大きさ
    Private Const WINDOW_SIZE As Integer = 80
    '全パターン削除のキー
    Private Const PTN_INIT_ALL As Integer = 13579
    '工場出荷初期化・ユーザ初期化のキー
    Private Const PARA_INIT_KEY As Integer = -12345 And &HFFFF
    Private Const USER_INIT_KEY As Integer = 12345
    'PTN_USE1..7 の各ワードのビット数
    Private Shared ReadOnly PTN_USE_BITS() As Integer = {16, 14, 16, 16, 16, 16, 5}

    '機種IDワード(Series,Grade,Size,Type) → SYS_MODEL, SYS_TYPE1(-1: 変更なし)
    Private Shared ReadOnly ID_MODELS As New Dictionary(Of String, Integer()) From {
        {"5551", {0, -1}}, {"5521", {1, -1}}, {"5351", {2, -1}}, {"5321", {3, -1}}, {"5333", {5, -1}},
        {"5552", {6, -1}}, {"5522", {7, -1}}, {"5352", {8, -1}}, {"5322", {9, -1}}, {"5354", {2, 3}},
        {"5751", {10, -1}}, {"5355", {2, 6}}, {"5325", {3, 5}}}

    Private ReadOnly _regs(65535) As Integer
    Private ReadOnly _banks As New Dictionary(Of Integer, Integer())
    Private ReadOnly _dreg As New Dictionary(Of String, Integer)
    Private ReadOnly _idWord As Integer
    Private ReadOnly _headerWindow As Integer
    Private ReadOnly _segmentWindow As Integer
    Private ReadOnly _parameters As List(Of ParameterTable.ParameterLine)
    '初期値とユーザ初期値 (パラメータのレジスタ)
    Private ReadOnly _initial() As Integer
    Private ReadOnly _userDefault() As Integer

    Public Sub New(ByVal table As ParameterTable, ByVal version As ParameterTable.VersionLine)
        For Each p As ParameterTable.ParameterLine In table.Parameters
            _dreg(p.Key) = p.DReg
            SetValue(p, p.Init)
        Next
        _idWord = version.IdWord
        SetValue(table.Parameters.First(Function(p) p.Key = "PNO_PARA_VER"), version.ParaVer)
        Dim model() As Integer = Nothing
        If ID_MODELS.TryGetValue(_idWord.ToString("X4"), model) Then
            _regs(_dreg("PNO_SYS_MODEL")) = model(0)
            If model(1) >= 0 Then _regs(_dreg("PNO_SYS_TYPE1")) = model(1)
        End If
        _headerWindow = _dreg("PNO_PROG_PTNO_SEL")
        _segmentWindow = _dreg("PNO_SEG_TSP") - 2
        _parameters = table.Parameters
        _initial = CType(_regs.Clone(), Integer())
        _userDefault = CType(_regs.Clone(), Integer())
    End Sub

    ''' <summary>
    ''' Copies the registers of every parameter of the table.
    ''' </summary>
    Private Sub CopyParameters(ByVal source() As Integer, ByVal target() As Integer)
        For Each p As ParameterTable.ParameterLine In _parameters
            Array.Copy(source, p.DReg, target, p.DReg, Math.Max(p.Size, 1))
        Next
    End Sub

    ''' <summary>
    ''' 初期値の書き込み: strings 2 chars per register (high byte first), floats high word first.
    ''' </summary>
    Private Sub SetValue(ByVal p As ParameterTable.ParameterLine, ByVal value As String)
        If ParameterTable.IsString(p.Type) Then
            Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes(value.PadRight(p.Size * 2, ChrW(0)))
            For i As Integer = 0 To p.Size - 1
                _regs(p.DReg + i) = b(i * 2) * 256 + b(i * 2 + 1)
            Next
        ElseIf ParameterTable.IsFloat(p.Type) Then
            Dim bits As Integer = BitConverter.ToInt32(BitConverter.GetBytes(CSng(Val(value))), 0)
            _regs(p.DReg) = (bits >> 16) And &HFFFF
            _regs(p.DReg + 1) = bits And &HFFFF
        Else
            _regs(p.DReg) = CInt(Val(value)) And &HFFFF
        End If
    End Sub

    Private Function Reg(ByVal key As String) As Integer
        Return _regs(_dreg(key))
    End Function

    Private Function SelectedPattern() As Integer
        Return _regs(_headerWindow)
    End Function

    Private Function SelectedSegment() As Integer
        Return _regs(_headerWindow + 1)
    End Function

    Private Function Bank(ByVal ptn As Integer, ByVal seg As Integer, ByVal create As Boolean) As Integer()
        Dim id As Integer = ptn * 1000 + seg
        Dim words() As Integer = Nothing
        If Not _banks.TryGetValue(id, words) AndAlso create Then
            ReDim words(WINDOW_SIZE - 1)
            words(0) = ptn
            words(1) = seg
            _banks(id) = words
        End If
        Return words
    End Function

    Private Function SegmentCount(ByVal ptn As Integer) As Integer
        Dim count As Integer = 0
        For Each id As Integer In _banks.Keys
            If id \ 1000 = ptn AndAlso id Mod 1000 > count Then count = id Mod 1000
        Next
        Return count
    End Function

    Private Function PatternUsed(ByVal ptn As Integer) As Boolean
        Return _banks.Keys.Any(Function(id) id \ 1000 = ptn)
    End Function

    Public Function Read(ByVal r As Integer) As Integer
        Dim words() As Integer
        If r >= _headerWindow + 2 AndAlso r < _headerWindow + WINDOW_SIZE Then
            words = Bank(SelectedPattern(), 0, False)
            If words Is Nothing Then Return 0
            Return words(r - _headerWindow)
        End If
        If r >= _segmentWindow AndAlso r < _segmentWindow + WINDOW_SIZE Then
            If r < _segmentWindow + 2 Then Return _regs(_headerWindow + r - _segmentWindow)
            words = Bank(SelectedPattern(), SelectedSegment(), False)
            If words Is Nothing Then Return 0
            Return words(r - _segmentWindow)
        End If
        Dim ptn As Integer = 1
        For i As Integer = 0 To PTN_USE_BITS.Length - 1
            If r = _dreg("PNO_PTN_USE" & (i + 1).ToString()) Then
                Dim value As Integer = 0
                For bit As Integer = 0 To PTN_USE_BITS(i) - 1
                    If PatternUsed(ptn + bit) Then value = value Or (1 << bit)
                Next
                Return value
            End If
            ptn += PTN_USE_BITS(i)
        Next
        If r = _dreg("PNO_PTN_USE_SEG_D") Then
            Return SegmentCount(Reg("PNO_PTN_ENT_USE_SEG_D"))
        End If
        If r = _dreg("PNO_NOKORI_SEG") Then
            Dim used As Integer = _banks.Keys.Where(Function(id) id Mod 1000 > 0).Count()
            Return Math.Max(0, Reg("PNO_PRG_SEG_MAX") - used)
        End If
        Return _regs(r)
    End Function

    Public Sub Write(ByVal r As Integer, ByVal value As Integer)
        value = value And &HFFFF
        If r >= _headerWindow + 2 AndAlso r < _headerWindow + WINDOW_SIZE Then
            Bank(SelectedPattern(), 0, True)(r - _headerWindow) = value
        ElseIf r >= _segmentWindow AndAlso r < _segmentWindow + 2 Then
            _regs(_headerWindow + r - _segmentWindow) = value
        ElseIf r >= _segmentWindow + 2 AndAlso r < _segmentWindow + WINDOW_SIZE Then
            Bank(SelectedPattern(), SelectedSegment(), True)(r - _segmentWindow) = value
        Else
            _regs(r) = value
        End If
    End Sub

    ''' <summary>
    ''' 書き込み後の処理: deletes, factory / user-default initialize, user-default setting, and the
    ''' erase / initialize status back to 0.
    ''' </summary>
    Private Sub AfterWrite()
        If Reg("PNO_PARA_INIT") = PARA_INIT_KEY Then
            CopyParameters(_initial, _regs)
        End If
        If Reg("PNO_USER_INIT") = USER_INIT_KEY Then
            CopyParameters(_userDefault, _regs)
        End If
        If Reg("PNO_USER_DEF_SET") = 1 Then
            CopyParameters(_regs, _userDefault)
        End If
        If Reg("PNO_PRG_PTN_INIT") = PTN_INIT_ALL Then
            _banks.Clear()
        End If
        If Reg("PNO_PTN_ERASE_TRG") = 1 Then
            Dim ptn As Integer = Reg("PNO_ERASE_PTNO")
            For Each id As Integer In _banks.Keys.Where(Function(k) k \ 1000 = ptn).ToList()
                _banks.Remove(id)
            Next
        End If
        For Each key As String In {"PNO_PRG_PTN_INIT", "PNO_PTN_ERASE_TRG", "PNO_PARA_INIT", "PNO_USER_INIT", "PNO_USER_DEF_SET", "PNO_LADDER_ERASER"}
            _regs(_dreg(key)) = 0
        Next
    End Sub

    Private Shared Function Word(ByVal data() As Byte, ByVal index As Integer) As Integer
        Return data(index) * 256 + data(index + 1)
    End Function

    Private Shared Sub AddWord(ByVal list As List(Of Byte), ByVal value As Integer)
        list.Add(CByte((value >> 8) And &HFF))
        list.Add(CByte(value And &HFF))
    End Sub

    ''' <summary>
    ''' Answers one request. pdu = function code and its data (after the unit id).
    ''' Returns the reply data after the function code, or Nothing to stay silent.
    ''' </summary>
    Public Function Answer(ByVal pdu() As Byte) As Byte()
        Dim reply As New List(Of Byte)
        Dim n As Integer
        Dim start As Integer
        SyncLock Me
            Try
                Select Case pdu(0)
                    Case &H66 'ランダムリード: n(2) bytecount(1) reg(2)×n
                        n = Word(pdu, 1)
                        reply.Add(CByte(n * 2))
                        For i As Integer = 0 To n - 1
                            AddWord(reply, Read(Word(pdu, 4 + i * 2)))
                        Next
                    Case &H67 'ランダムライト: n(2) bytecount(2) {reg(2) value(2)}×n
                        n = Word(pdu, 1)
                        For i As Integer = 0 To n - 1
                            Write(Word(pdu, 5 + i * 4), Word(pdu, 7 + i * 4))
                        Next
                        AfterWrite()
                        AddWord(reply, n)
                    Case &H64 'ブロックリード: start(2) n(2)
                        start = Word(pdu, 1)
                        n = Word(pdu, 3)
                        reply.Add(CByte(n * 2))
                        For i As Integer = 0 To n - 1
                            AddWord(reply, Read(start + i))
                        Next
                    Case &H65 'ブロックライト: start(2) n(2) bytecount(1) words
                        start = Word(pdu, 1)
                        n = Word(pdu, 3)
                        For i As Integer = 0 To n - 1
                            Write(start + i, Word(pdu, 6 + i * 2))
                        Next
                        AfterWrite()
                        AddWord(reply, start)
                        AddWord(reply, n)
                    Case &H46 'FUNC70: start-1(2) n(2) bytecount(1) words
                        start = Word(pdu, 1) + 1
                        n = Word(pdu, 3)
                        For i As Integer = 0 To n - 1
                            Write(start + i, Word(pdu, 6 + i * 2))
                        Next
                        AfterWrite()
                        reply.Add(0)
                    Case &H41 '単発コマンド: key(2) → 機種IDワード
                        If pdu.Length < 3 Then Return Nothing
                        AddWord(reply, _idWord)
                    Case Else
                        Return Nothing
                End Select
            Catch ex As IndexOutOfRangeException
                Return Nothing
            End Try
        End SyncLock
        Return reply.ToArray()
    End Function

End Class
