''' <summary>
''' Pairs Hi and Low parameter keys so that a value is reported as writable only once both halves of
''' its pair have arrived. A fixed list of key names is split into consecutive pairs, and each pair
''' is owned by one nested doubleWriteParam. CanDoubleWrite maps an incoming key to its pair,
''' records the value through AddValue, and hands the pair back once both values are non-empty. Pair
''' state persists across calls, so the two keys may arrive in either order.
''' </summary>
Public Class DoubleWriteParamList
    Private _keyNames As String()
    Private _dblWriteParam As doubleWriteParam()

    Public Sub New()
        ' Order matters here: each even position is a Hi key and the next odd position is its Low
        ' partner, so entries must be added two at a time.
        _keyNames = New String() _
            {"PNO_RH_E0", "PNO_RL_E0", _
             "PNO_SH_E0", "PNO_SL_E0", _
             "PNO_RH_E1", "PNO_RL_E1", _
             "PNO_SH_E1", "PNO_SL_E1", _
             "PNO_RH_E2", "PNO_RL_E2", _
             "PNO_SH_E2", "PNO_SL_E2", _
             "PNO_RH_E4", "PNO_RL_E4", _
             "PNO_SH_E4", "PNO_SL_E4", _
             "PNO_PV_RH_L1", "PNO_PV_RL_L1", _
             "PNO_SPH_L1", "PNO_SPL_L1", _
             "PNO_PV_RH_L2", "PNO_PV_RL_L2", _
             "PNO_SPH_L2", "PNO_SPL_L2", _
             "PNO_PV_RH_L3", "PNO_PV_RL_L3", _
             "PNO_SPH_L3", "PNO_SPL_L3", _
             "PNO_RET_RH", "PNO_RET_RL", _
             "PNO_OUT1_RET_RH", "PNO_OUT1_RET_RL", _
             "PNO_OUT2_RET_RH", "PNO_OUT2_RET_RL"}
        ' The 34 names give 34 \ 2 - 1 = 16, which means 17 pairs with indexes 0 to 16.
        Dim maxIndex As Integer = _keyNames.Length \ 2 - 1
        ReDim _dblWriteParam(0 To maxIndex)

        For index As Integer = 0 To maxIndex
            Dim arr As String() = New String() {_keyNames(index * 2), _keyNames(index * 2 + 1)}
            _dblWriteParam(index) = New doubleWriteParam
            ' Replaces the empty names set by Initialize; AddValue matches position 0 as Hi and
            ' position 1 as Low.
            _dblWriteParam(index).KeyNames = arr
        Next

    End Sub
 
    ''' <summary>
    ''' When the key is not listed, this returns False without assigning DoubleWriteParameter, so
    ''' the caller's variable keeps its earlier value.
    ''' </summary>
    Public Function CanDoubleWrite(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As L5A_MNG.IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByRef DoubleWriteParameter As doubleWriteParam) As Boolean
        Dim canDouble As Boolean = False
        If _keyNames.Contains(KeyName) Then
            ' Integer division maps both members of a pair to the same slot: "PNO_SL_E0" sits at
            ' position 3, and 3 \ 2 = 1, the second pair.
            Dim index As Integer = Array.IndexOf(_keyNames, KeyName) \ 2
            canDouble = _dblWriteParam(index).AddValue(KeyName, pNo, Value, pType, pDP)
            If canDouble Then
                '対象の値が2個持っていればそれを返す
                DoubleWriteParameter = _dblWriteParam(index)
            Else
                DoubleWriteParameter = Nothing
            End If
        End If
        Return canDouble
    End Function

    ''' <summary>
    ''' DoubleWriter用のパラメータクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class doubleWriteParam
        ''' <summary>
        ''' Each two-element array below is indexed by DoubleWriteIndex, with slot 0 for the Hi key
        ''' and slot 1 for the Low key.
        ''' </summary>
        Private _keyNames As String()
        Private _pNo As Integer()
        Private _pType As L5A_MNG.IL5A_Host.TE_PARA_TYPE()
        Private _HiValue As String
        Private _LowValue As String
        Private _dp As Integer()

        Public Property KeyNames As String()
            Get
                Return _keyNames
            End Get
            Set(ByVal value As String())
                _keyNames = value
            End Set
        End Property
        Public ReadOnly Property HiParamNo As Integer
            Get
                Return _pNo(DoubleWriteIndex.Hi)
            End Get
        End Property
        Public ReadOnly Property LowParamNo As Integer
            Get
                Return _pNo(DoubleWriteIndex.Low)
            End Get
        End Property
        Public ReadOnly Property HiParamType As L5A_MNG.IL5A_Host.TE_PARA_TYPE
            Get
                Return _pType(DoubleWriteIndex.Hi)
            End Get
        End Property
        Public ReadOnly Property LowParamType As L5A_MNG.IL5A_Host.TE_PARA_TYPE
            Get
                Return _pType(DoubleWriteIndex.Low)
            End Get
        End Property
        Public Property HiValue As String
            Get
                Return _HiValue
            End Get
            Set(ByVal value As String)
                _HiValue = value
            End Set
        End Property
        Public Property LowValue As String
            Get
                Return _LowValue
            End Get
            Set(ByVal value As String)
                _LowValue = value
            End Set
        End Property
        Public ReadOnly Property HiDP As Integer
            Get
                Return _dp(DoubleWriteIndex.Hi)
            End Get
        End Property
        Public ReadOnly Property LowDP As Integer
            Get
                Return _dp(DoubleWriteIndex.Low)
            End Get
        End Property

        ''' <summary>
        ''' Sizes every array to two slots so the Hi and Low getters can index them before any value
        ''' is added.
        ''' </summary>
        Private Sub Initialize()
            _keyNames = New String(1) {}
            _keyNames(DoubleWriteIndex.Hi) = String.Empty
            _keyNames(DoubleWriteIndex.Low) = String.Empty
            _pNo = New Integer(1) {}
            _pNo(DoubleWriteIndex.Hi) = 0
            _pNo(DoubleWriteIndex.Low) = 0
            _pType = New L5A_MNG.IL5A_Host.TE_PARA_TYPE(1) {}
            _pType(DoubleWriteIndex.Hi) = 0
            _pType(DoubleWriteIndex.Low) = 0

            _dp = New Integer(1) {}
            _dp(DoubleWriteIndex.Hi) = 0
            _dp(DoubleWriteIndex.Low) = 0
            _HiValue = String.Empty
            _LowValue = String.Empty
        End Sub

        Public Enum DoubleWriteIndex
            Hi = 0
            Low = 1
        End Enum

        Public Sub New()
            Initialize()
        End Sub

        Public Function CanDoubleWrite() As Boolean
            ' An empty string counts as not yet received, so an empty value passed to AddValue
            ' takes away readiness for that half.
            If String.IsNullOrEmpty(_HiValue) Then : Return False : End If
            If String.IsNullOrEmpty(_LowValue) Then : Return False : End If

            Return True
        End Function

        Public Function AddValue(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As L5A_MNG.IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer) As Boolean
            ' The comparison is exact and case-sensitive; a key that matches neither name changes
            ' nothing but still returns the current readiness.
            If KeyName.Equals(_keyNames(DoubleWriteIndex.Hi)) Then
                _HiValue = Value
                _pNo(DoubleWriteIndex.Hi) = pNo
                _pType(DoubleWriteIndex.Hi) = pType
                _dp(DoubleWriteIndex.Hi) = pDP
            End If

            If KeyName.Equals(_keyNames(DoubleWriteIndex.Low)) Then
                _LowValue = Value
                _pNo(DoubleWriteIndex.Low) = pNo
                _pType(DoubleWriteIndex.Low) = pType
                _dp(DoubleWriteIndex.Low) = pDP
            End If

            Return CanDoubleWrite()
        End Function
    End Class
End Class
