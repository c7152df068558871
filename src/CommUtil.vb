' Decodes raw receive buffers from a device into typed parameter entries, using a register table
' chosen by parameter version. CommitNeptunePARAVER must run before the default IsFloat, because
' it loads the version-specific table into _nept; the latest table is loaded once in the
' constructor. ExchangeRecvData reads the buffer through one cursor, passed ByRef to the byte
' readers, and each reader advances it by the width it reads. String parameters are rebuilt
' afterwards from the 16-bit words already stored in the list.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Text

Public Class CommUtil
#Region "メンバ変数定義(外部で参照するものだけアクセス可能にする)"
    Private _Host As MDIParent
    ''' <summary>
    ''' Selects the byte order used by ByteToString and bytetoSingle; the constructor sets it to HL.
    ''' </summary>
    Private _DREG As Communication.DREGMode
    Public ReadOnly Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
    End Property
    Private _USE_PARA_VER As String = String.Empty

    ''' <summary>
    ''' Register table for _USE_PARA_VER; it stays Nothing until a CommitNeptunePARAVER overload
    ''' loads it.
    ''' </summary>
    Private _nept As IL5A_Host.NeptuneResource
    Private _neptLatest As IL5A_Host.NeptuneResource
#End Region

    Public Enum DataType
        Float
        [Dec]
    End Enum
    Public Sub New(ByVal Host As MDIParent)
        _Host = Host
        _DREG = Communication.DREGMode.HL
        ' An empty version string is what this class passes when it wants the latest table, and
        ' IsFloat reads this table when IsLatestVersion is True.
        _neptLatest = _Host.GetALLRegister(String.Empty, IL5A_Host.DLLType.NONE)
    End Sub

    ''' <summary>
    ''' Reads the version from the first 8 bytes of the buffer and falls back to the host's latest
    ''' version if the host does not know it. The register table is loaded only when none is held
    ''' yet, so a second call with a different version keeps the old table unless DisposeNeptuneText
    ''' ran first.
    ''' </summary>
    Public Function CommitNeptunePARAVER(ByVal byteData() As Byte) As String
        'ここでPARA_VERを取得後ローカルスコープに保持しておく
        Dim index As Integer = 0
        Dim PARA_VER As String = ByteToString(byteData, index, 8)
        If _Host.ExistPARA_VER(PARA_VER, IL5A_Host.DLLType.NONE) Then
            _USE_PARA_VER = PARA_VER
        Else
            _USE_PARA_VER = _Host.GetLatestPARA_VER(IL5A_Host.DLLType.NONE)
        End If

        If IsNothing(_nept) = True Then
            _nept = _Host.GetALLRegister(_USE_PARA_VER, IL5A_Host.DLLType.NONE)
        End If
        Return _USE_PARA_VER
    End Function

    ''' <summary>
    ''' Unlike the byte overload, this one always clears and reloads the table, so the version and
    ''' table always match.
    ''' </summary>
    Public Sub CommitNeptunePARAVER(ByVal PARA_VER As String)
        _USE_PARA_VER = PARA_VER
        _nept = Nothing

        If IsNothing(_nept) = True Then
            _nept = _Host.GetALLRegister(_USE_PARA_VER, IL5A_Host.DLLType.NONE)
        End If

    End Sub

    ''' <summary>
    ''' Returns False when the address is not in the chosen table. The default path needs _nept to
    ''' be loaded first.
    ''' </summary>
    Public Function IsFloat(ByVal Address As Integer, Optional ByVal IsLatestVersion As Boolean = False) As Boolean
        Dim nept As IL5A_Host.NeptuneResource = Nothing
        Dim Ret As Boolean = False
        If IsLatestVersion = False Then
            nept = _nept.GetItem(Address)
        Else
            nept = _neptLatest.GetItem(Address)
        End If

        If IsNothing(nept) = False Then
            Ret = nept.AccessType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TE_ACC_TYPE.ACC_FLOAT
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Loads the full register table for the given version and DLL type on every call, so it does
    ''' not depend on this instance's state.
    ''' </summary>
    Public Function IsFloat(ByVal Address As Integer, ByVal paraVer As String, ByVal dllType As IL5A_Host.DLLType) As Boolean
        Dim nept As IL5A_Host.NeptuneResource = Nothing
        Dim Ret As Boolean = False
        Dim AllResource As IL5A_Host.NeptuneResource = _Host.GetALLRegister(paraVer, dllType)

        nept = AllResource.GetItem(Address)

        If IsNothing(nept) = False Then
            Ret = nept.AccessType = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TE_ACC_TYPE.ACC_FLOAT
        End If
        Return Ret
    End Function

    Private Function ByteToInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Dim data(1) As Byte
        ' The pair is reversed in the caller's buffer itself, so the buffer is left byte-swapped.
        ' The big-endian word is turned into BitConverter's little-endian order; for example,
        ' bytes FF FE become FE FF, which reads as -2.
        Array.Reverse(byteData, Index, 2)
        Array.ConstrainedCopy(byteData, Index, data, 0, 2)
        Dim rtn As Integer = BitConverter.ToInt16(data, 0)
        Index += 2
        Return rtn
    End Function

    ''' <summary>
    ''' Same swap as ByteToInt16, read as unsigned, so FF FE gives 65534.
    ''' </summary>
    Private Function ByteToUInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Dim data(1) As Byte
        Array.Reverse(byteData, Index, 2)
        Array.ConstrainedCopy(byteData, Index, data, 0, 2)
        Dim rtn As Integer = BitConverter.ToUInt16(data, 0)
        Index += 2
        Return rtn
    End Function

    ''' <summary>
    ''' Decodes with code page 932 (Shift-JIS). In HL mode StartIndex is not advanced.
    ''' </summary>
    Private Function ByteToString(ByVal byteData() As Byte, ByRef StartIndex As Integer, ByVal Length As Integer) As String
        Dim ret As String = String.Empty
        Dim sIndex As Integer
        If _DREG = Communication.DREGMode.HL Then
            ret = System.Text.Encoding.GetEncoding(932).GetString(byteData, StartIndex, Length)
        Else
            Dim idx As Integer = StartIndex
            ' Each 4-byte group is emitted in the order 2,3,0,1, so with word-swapped storage the
            ' bytes A B C D come out as C D A B.
            For sIndex = 0 To Length - 1 Step 4
                ret &= System.Text.Encoding.GetEncoding(932).GetString(byteData, idx + 2, 1)
                ret &= System.Text.Encoding.GetEncoding(932).GetString(byteData, idx + 3, 1)
                ret &= System.Text.Encoding.GetEncoding(932).GetString(byteData, idx + 0, 1)
                ret &= System.Text.Encoding.GetEncoding(932).GetString(byteData, idx + 1, 1)
                idx += 4
            Next
        End If

        Return ret
    End Function

    Private Function bytetoSingle(ByVal byteData() As Byte, ByRef StartIndex As Integer) As Single
        Try
            Dim ret As Single = 0.0F
            ' HL: the 4 bytes are reversed in the buffer itself, then read in place as a
            ' little-endian Single.
            If _DREG = Communication.DREGMode.HL Then
                Array.Reverse(byteData, StartIndex, 4)
                ret = System.BitConverter.ToSingle(byteData, StartIndex)
            Else
                ' Other modes: the source holds two swapped 16-bit words; source bytes b0 b1 b2 b3
                ' become b1 b0 b3 b2 for BitConverter.
                Dim data(3) As Byte
                data(3) = byteData(StartIndex + 2)
                data(2) = byteData(StartIndex + 3)
                data(1) = byteData(StartIndex + 0)
                data(0) = byteData(StartIndex + 1)
                ret = System.BitConverter.ToSingle(data, 0)
            End If
            StartIndex += 4
            Return ret
        Catch ex As Exception
            Return 0.0F
        End Try
    End Function

    ''' <summary>
    ''' Fills nData or fData for each entry in list order, then fills Data for string entries. Any
    ''' exception ends the work silently, leaving the later entries unchanged.
    ''' </summary>
    Public Sub ExchangeRecvData(ByRef CommList() As IL5A_Host.CommList, ByVal byteData() As Byte)
        Dim index As Integer = 0
        Dim currentKeyData As String = String.Empty
        Dim currentKeyName As String = String.Empty

        Dim Names As List(Of String) = L5A_MNG.IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstData(IL5A_Host.DLLType.NONE)
        Dim ExistData As Boolean = False
        ' The keys listed here are read as unsigned even though they are not in the constant-data
        ' name list.
        Dim pNames As String() = {"PNO_SEG_TMRT"}
        Try
            For i As Integer = 0 To CommList.Length - 1
                If CommList(i).IsFloat = False Then
                    ' Decimal and hex types are always read as unsigned words. For other types,
                    ' constant-data names are read as signed only when their Lower bound is
                    ' negative.
                    Select Case CommList(i).DataType
                        Case L5A_MNG.IL5A_Host.TE_PARA_TYPE.TE_PARA_DEC0, L5A_MNG.IL5A_Host.TE_PARA_TYPE.TE_PARA_HEX, L5A_MNG.IL5A_Host.TE_PARA_TYPE.TE_PARA_DEC5
                            CommList(i).nData = ByteToUInt16(byteData, index)
                        Case Else
                            If Names.Contains(CommList(i).KeyName) = True Then
                                If CommList(i).Lower >= 0 Then
                                    CommList(i).nData = ByteToUInt16(byteData, index)
                                Else
                                    CommList(i).nData = ByteToInt16(byteData, index)
                                End If
                            Else
                                If pNames.Contains(CommList(i).KeyName) = True Then
                                    '専用見直しまで
                                    CommList(i).nData = ByteToUInt16(byteData, index)
                                Else
                                    CommList(i).nData = ByteToInt16(byteData, index)
                                End If
                            End If

                    End Select
                Else
                    ' Float entries come in pairs. The first of a pair consumes 4 bytes; the
                    ' second copies that value and consumes nothing. For example, floats at
                    ' entries 3 and 4 read bytes 0–3 once and share the result.
                    If ExistData = False Then
                        CommList(i).fData = bytetoSingle(byteData, index)
                        ExistData = True 'TRUEにするとその要素は飛ばした位置から開始されるはず
                    Else
                        CommList(i).fData = CommList(i - 1).fData
                        ExistData = False 'FALSEにすると通常通りの読み取り
                    End If
                End If
            Next

            ' This second pass needs the first pass to finish, because the strings are built from
            ' nData values across the whole list.
            For i As Integer = 0 To CommList.Length - 1
                If CommList(i).DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.TE_PARA_STR Then
                    'KeyNameとDataTypeで判断を行う
                    If currentKeyName <> CommList(i).KeyName Then
                        currentKeyData = GetCommStringdata(CommList, CommList(i).KeyName)
                        CommList(i).Data = currentKeyData
                        currentKeyName = CommList(i).KeyName
                    Else
                        CommList(i).Data = currentKeyData
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Joins the nData words of the entries with KeyName, high byte first, then decodes them as
    ''' Shift-JIS. The text is cut at the first NUL and trailing spaces are trimmed. For example,
    ''' the words 4142h and 4300h give the bytes 41 42 43 00, which become "ABC".
    ''' </summary>
    Private Function GetCommStringdata(ByVal CommList() As IL5A_Host.CommList, ByVal KeyName As String) As String
        Dim Ret As String = String.Empty
        Dim Index As Integer = 0
        ' 1001 bytes hold at most 500 words of one key.
        Dim bytedata(1000) As Byte
        Dim bitarray() As Byte
        Dim bitdata As Short = 0
        Dim StaticIndex As Integer = 0

        For i As Integer = 0 To CommList.Length - 1
            If CommList(i).KeyName.Equals(KeyName) = True Then
                bitdata = CShort(CommList(i).nData)
                bitarray = BitConverter.GetBytes(bitdata)
                ' BitConverter.GetBytes gives the low byte first, so index 1 holds the high byte.
                bytedata(StaticIndex) = bitarray(1)
                StaticIndex += 1
                bytedata(StaticIndex) = bitarray(0)
                StaticIndex += 1
            Else
                ' The first non-matching entry after a run ends the search once the decoded text
                ' is not empty.
                If StaticIndex > 0 Then
                    ReDim Preserve bytedata(StaticIndex - 1)
                    Ret = System.Text.Encoding.GetEncoding(932).GetString(bytedata)
                    If String.IsNullOrEmpty(Ret) = False Then
                        Exit For

                    End If

                End If
            End If
        Next
        ' A run that ends the list is decoded here.
        If Ret.Length = 0 AndAlso StaticIndex > 0 Then
            ReDim Preserve bytedata(StaticIndex - 1)
            Ret = System.Text.Encoding.GetEncoding(932).GetString(bytedata)
        End If

        ' InStr is 1-based, so Index - 1 is the count of characters before the NUL.
        Index = InStr(Ret, vbNullChar)

        If Index > 0 Then
            Ret = Ret.Substring(0, Index - 1)
        End If
        Return Ret.TrimEnd
    End Function


    ''' <summary>
    ''' Clears the table so the next byte-buffer CommitNeptunePARAVER reloads it.
    ''' </summary>
    Public Sub DisposeNeptuneText()
        _nept = Nothing
    End Sub

End Class
