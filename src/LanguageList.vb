Imports System.Globalization

Public Class LanguageList
    ''' <summary>
    ''' LCID
    ''' </summary>
    Private _CultureInfo As CultureInfo
    Private _Celsius As Boolean
    Private _Fahrenheit As Boolean
    Private _IsExsit As Boolean

    Private Const COL_LCID As Integer = 0
    Private Const COL_Celsius As Integer = 1
    Private Const COL_Fahrenheit As Integer = 2

    Public ReadOnly Property CultureInfo() As CultureInfo
        Get
            Return Me._CultureInfo
        End Get
    End Property
    Public ReadOnly Property Celsius() As Boolean
        Get
            Return Me._Celsius
        End Get
    End Property
    Public ReadOnly Property Fahrenheit() As Boolean
        Get
            Return Me._Fahrenheit
        End Get
    End Property
    Public ReadOnly Property IsExsit() As Boolean
        Get
            Return Me._IsExsit
        End Get
    End Property

    ''' <summary>
    ''' Enableds(0) is the Celsius flag, Enableds(1) the Fahrenheit flag and Enableds(2) the
    ''' installed flag (IsExsit). The array needs at least three entries, and an unknown LCID makes
    ''' the CultureInfo constructor throw.
    ''' </summary>
    Public Sub New(ByVal LCID As Integer, ByVal Enableds() As Boolean)
        Me._CultureInfo = New CultureInfo(LCID)
        Me._Celsius = Enableds(0)
        Me._Fahrenheit = Enableds(1)
        Me._IsExsit = Enableds(2)
    End Sub
End Class
