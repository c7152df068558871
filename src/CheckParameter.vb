' Holds one parameter entry as a mutable record: key name, string value, parameter number,
' parameter type, DP count and skip flag, each behind a plain get/set property with no checks. The
' defaults describe an entry nobody has filled in yet.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class CheckParameter
    Public Sub New()

    End Sub
    ' キー名
    Private _keyname As String = String.Empty
    Public Property KeyName As String
        Get
            Return _keyname
        End Get
        Set(ByVal value As String)
            _keyname = value
        End Set
    End Property

    ' 値
    Private _value As String = String.Empty
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at -1, so an entry whose number was never assigned differs from parameter number 0.
    ''' </summary>
    Private _parano As Integer = -1
    Public Property ParamNo() As Integer
        Get
            Return _parano
        End Get
        Set(value As Integer)
            _parano = value
        End Set
    End Property

    ' Parameterのタイプ
    Private _te_para_type As IL5A_Host.TE_PARA_TYPE = 0
    Public Property Para_Type As IL5A_Host.TE_PARA_TYPE
        Get
            Return _te_para_type
        End Get
        Set(value As IL5A_Host.TE_PARA_TYPE)
            _te_para_type = value
        End Set
    End Property


    Private _dp As Integer = 0
    Public Property DP() As Integer
        Get
            Return _dp
        End Get
        Set(value As Integer)
            _dp = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, so an entry that was never assigned reports itself as skipped.
    ''' </summary>
    Private _IsSkip As Boolean = True
    Public Property IsSkip() As Boolean
        Get
            Return _IsSkip
        End Get
        Set(value As Boolean)
            _IsSkip = value
        End Set
    End Property
End Class
