''' <summary>
''' Records a deadline the given number of milliseconds after construction; IsTimeout turns True
''' once the current local time passes it.
''' </summary>
Public Class pollingtimeout
    Private _timeout As Date
    Public Sub New(ByVal PollingTimeout As Integer)
        _timeout = Now.AddMilliseconds(PollingTimeout)
    End Sub

    ''' <summary>
    ''' タイムアウトが発生した時にTrueを返す
    ''' </summary>
    Public ReadOnly Property IsTimeout() As Boolean
        Get
            Return _timeout < Now()
        End Get
    End Property
End Class
