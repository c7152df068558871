' Tracks two parameter groups, L1 and L2, each held by an inner RDV record with one key name and a
' list of parameter names. SetRDV_Value offers each key/value pair to both records, and each
' record keeps only the pair whose key matches its own. CanWritePID looks a parameter name up in
' L1 first, then L2, and remembers the matching record in _targetRDV. The public RDV_* properties
' read that record, so they are usable only after a CanWritePID call that found the name.
Imports Microsoft.VisualBasic
Imports System
Imports TE_PARA_TYPE = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.TE_PARA_TYPE

Public Class RDV_Check

#Region "Field"

    Dim _rdv1 As RDV
    Dim _rdv2 As RDV
    ''' <summary>
    ''' Record chosen by the last CanWritePID call. It is Nothing before any call and after a name
    ''' neither list contains, and then the RDV_* properties below cannot be read.
    ''' </summary>
    Dim _targetRDV As RDV

    ''' <summary>
    ''' Names owned by the L1 record. Only membership is tested, so order does not matter. These
    ''' entries all carry _L1_ and the L2 entries carry _L2_, so no name matches both records.
    ''' </summary>
    Dim _rdv_l1_list() As String = New String(21) {"PNO_P_L1_P0", "PNO_I_L1_P0", "PNO_D_L1_P0", "PNO_OH_L1_P0", "PNO_OL_L1_P0", _
                                                "PNO_MR_L1_P0", "PNO_HYS_L1_P0", "PNO_HYSSUB_L1_P0", "PNO_ON_HYS_L1_P0", "PNO_OFF_HYS_L1_P0", _
                                                "PNO_DR_L1_P0", "PNO_DRSUB_L1_P0", "PNO_Pc_L1_P0", "PNO_Ic_L1_P0", "PNO_Dc_L1_P0", _
                                                "PNO_OHC_L1_P0", "PNO_OLC_L1_P0", "PNO_HYSC_L1_P0", "PNO_DB_L1_P0", "PNO_PO_L1_P0", "PNO_POSUB_L1_P0", _
                                                "PNO_Oc_L1_P0"}

    Dim _rdv_l2_list() As String = New String(18) {"PNO_P_L2_P0", "PNO_I_L2_P0", "PNO_D_L2_P0", "PNO_OH_L2_P0", "PNO_OL_L2_P0", _
                                                "PNO_MR_L2_P0", "PNO_HYS_L2_P0", "PNO_ON_HYS_L2_P0", "PNO_OFF_HYS_L2_P0", _
                                                "PNO_DR_L2_P0", "PNO_Pc_L2_P0", "PNO_Ic_L2_P0", "PNO_Dc_L2_P0", _
                                                "PNO_OHC_L2_P0", "PNO_OLC_L2_P0", "PNO_HYSC_L2_P0", "PNO_DB_L2_P0", "PNO_PO_L2_P0", "PNO_Oc_L2_P0"}

#End Region

#Region "Property"

    Public ReadOnly Property RDV_KeyName() As String
        Get
            Return Me._targetRDV.RDV_KeyName
        End Get
    End Property

    Public ReadOnly Property RDV_No() As Integer
        Get
            Return Me._targetRDV.RDV_No
        End Get
    End Property

    Public ReadOnly Property RDV_Value() As String
        Get
            Return Me._targetRDV.RDV_Value
        End Get
    End Property

    Public ReadOnly Property RDV_TYPE() As TE_PARA_TYPE
        Get
            Return Me._targetRDV.RDV_TYPE
        End Get
    End Property

    Public ReadOnly Property RDV_DP() As Integer
        Get
            Return Me._targetRDV.RDV_DP
        End Get
    End Property

#End Region


#Region "Method"

    Public Sub New()
        Initialize()
    End Sub

    Private Sub Initialize()
        Me._rdv1 = New RDV
        Me._rdv1.PID_List = Me._rdv_l1_list
        Me._rdv1.RDV_KeyName = "PNO_RDV_L1"

        Me._rdv2 = New RDV
        Me._rdv2.PID_List = Me._rdv_l2_list
        Me._rdv2.RDV_KeyName = "PNO_RDV_L2"

        Me._targetRDV = Nothing
    End Sub

    ''' <summary>
    ''' Both records get the same arguments, but only the one whose key name equals KeyName stores
    ''' them. The result tells whether both records now hold a non-zero number. For example, after
    ''' only PNO_RDV_L1 was set with pNo 5, the L2 record still has its initial 0 and False comes
    ''' back. Once PNO_RDV_L2 is also set with a non-zero pNo, the result is True.
    ''' </summary>
    Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As TE_PARA_TYPE, ByVal pDP As Integer) As Boolean
        Dim ret As Boolean = False

        Me._rdv1.SetRDV_Value(KeyName, pNo, Value, pType, pDP)
        Me._rdv2.SetRDV_Value(KeyName, pNo, Value, pType, pDP)

        If Me._rdv1.RDV_No.Equals(0) Or Me._rdv2.RDV_No.Equals(0) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
        Dim ret As RDVCheckResult
        ret = Me._rdv1.CanWritePID(KeyName)

        ' Cleared first so that a name missing from both lists leaves no record selected from an
        ' earlier call.
        Me._targetRDV = Nothing
        ' L2 is asked only when L1 misses, so L2's first-call state changes only for names in its
        ' own list.
        If ret = RDVCheckResult.none_pid Then
            ret = Me._rdv2.CanWritePID(KeyName)
            If ret <> RDVCheckResult.none_pid Then
                Me._targetRDV = Me._rdv2
            End If
        Else
            Me._targetRDV = Me._rdv1
        End If

        Return ret
    End Function

#End Region

#Region "Inner Class"

    Private Class RDV
#Region "Fields"
        Dim _rdvKeyName As String = String.Empty
        Dim _rdv_Value As String = String.Empty
        Dim _rdv_No As Integer = 0
        Dim _rdv_Type As TE_PARA_TYPE = TE_PARA_TYPE.Un_Def
        Dim _rdv_dp As Integer = 0
        Dim _rdv_list() As String = Nothing
        ''' <summary>
        ''' Stays set until the first listed name is checked on this record and is never set back,
        ''' so only one lookup per record yields Can_Write_RDV.
        ''' </summary>
        Dim _rdv_isFirstPara As Boolean = True
#End Region

#Region "Properties"
        Public Property RDV_KeyName() As String
            Get
                Return _rdvKeyName
            End Get
            Set(ByVal Value As String)
                Me._rdvKeyName = Value
            End Set
        End Property

        Public ReadOnly Property RDV_Value() As String
            Get
                Return Me._rdv_Value
            End Get
        End Property

        Public ReadOnly Property RDV_No() As Integer
            Get
                Return Me._rdv_No
            End Get
        End Property

        Public ReadOnly Property RDV_TYPE() As TE_PARA_TYPE
            Get
                Return Me._rdv_Type
            End Get
        End Property

        Public ReadOnly Property RDV_DP() As Integer
            Get
                Return Me._rdv_dp
            End Get
        End Property

        Public WriteOnly Property PID_List() As String()
            Set(ByVal value As String())
                Me._rdv_list = value
            End Set
        End Property

#End Region

#Region "Method"

        ''' <summary>
        ''' A matching value is run through CDbl before anything is stored, so a non-numeric Value
        ''' throws and leaves the earlier value, number, type and decimal places unchanged. KeyName
        ''' must not be Nothing, because Equals is called on it.
        ''' </summary>
        Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As TE_PARA_TYPE, ByVal pDP As Integer) As Boolean
            Dim work As Double = 0
            Dim ret As Boolean = False
            If KeyName.Equals(Me._rdvKeyName) Then
                work = CDbl(Value)

                Me._rdv_Value = Value
                Me._rdv_No = pNo
                Me._rdv_Type = pType
                Me._rdv_dp = pDP
                ret = True
            End If
            Return ret
        End Function

        ''' <summary>
        ''' A name outside this record's list returns none_pid and leaves the first-call flag alone.
        ''' For a listed name, the first call on this record returns Can_Write_RDV and later calls
        ''' return Can_Write, unless the stored-value test picks Not_Write.
        ''' </summary>
        Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
            Dim ret As RDVCheckResult = RDVCheckResult.none_pid
            Dim work As Double = 0
            If Me._rdv_list.Contains(KeyName) Then
                If Me._rdv_isFirstPara Then
                    If Me._rdv_Value.Equals(0) Then
                        ret = RDVCheckResult.Not_Write
                    Else
                        ret = RDVCheckResult.Can_Write_RDV
                    End If
                    Me._rdv_isFirstPara = False
                Else
                    If Me._rdv_Value.Equals(0) Then
                        ret = RDVCheckResult.Not_Write
                    Else
                        ret = RDVCheckResult.Can_Write
                    End If

                End If
            End If
            Return ret
        End Function
#End Region

    End Class
#End Region


End Class
