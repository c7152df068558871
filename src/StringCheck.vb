''' <summary>
''' 文字列チェック（半角判定・バイト数）
''' </summary>
''' <remarks>バイト数はShift-JISの数え方に合わせ、半角文字を1バイト、それ以外を2バイトとする。</remarks>
Public Module StringCheck

#Region "半角判定"
    ''' <summary>
    ''' 文字列がすべて半角文字かどうか
    ''' </summary>
    ''' <param name="value">チェック文字列</param>
    ''' <returns>True：すべて半角（空文字を含む）／False：全角文字を含む</returns>
    ''' <remarks>半角はASCII（&amp;H00～&amp;H7E）と半角カナ（U+FF61～U+FF9F）。</remarks>
    Public Function IsHankaku(ByVal value As String) As Boolean
        ' Len returns 0 for Nothing, so Nothing and "" both give True. GetChar is 1-based, so i
        ' runs from 1 to the length.
        For i As Integer = 1 To Len(value)
            If Not IsHankakuChar(GetChar(value, i)) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsHankakuChar(ByVal c As Char) As Boolean
        Dim code As Integer = AscW(c)
        ' &H7F and everything above it counts as full-width, except the half-width katakana range.
        Return (code >= &H0 AndAlso code <= &H7E) OrElse (code >= &HFF61 AndAlso code <= &HFF9F)
    End Function
#End Region

#Region "バイト数"
    ''' <summary>
    ''' 文字列のバイト数（半角1バイト、全角2バイト）
    ''' </summary>
    ''' <param name="value">対象文字列</param>
    ''' <returns>バイト数</returns>
    Public Function GetByteCount(ByVal value As String) As Integer
        Dim count As Integer = 0
        For i As Integer = 1 To Len(value)
            ' For example, "Aｱ漢" gives 1 + 1 + 2 = 4. Each half of a surrogate pair is checked on
            ' its own and counts 2.
            If IsHankakuChar(GetChar(value, i)) Then
                count += 1
            Else
                count += 2
            End If
        Next
        Return count
    End Function
#End Region

End Module
