''' <summary>
''' 共通処理（文字列サイズ調整・バージョン比較・パターン数変換・小数点処理）
''' </summary>
Public Module LL50ACommon

#Region "文字列"
    ''' <summary>
    ''' 文字列をパラメータのデータサイズに合わせる
    ''' </summary>
    ''' <param name="value">文字列</param>
    ''' <param name="size">データサイズ（バイト）</param>
    ''' <returns>sizeバイトを超える分は切り捨て、足りない分は半角スペースで埋めた文字列</returns>
    ''' <remarks>バイト数はStringCheck.GetByteCountと同じ数え方。全角文字が途中で切れる場合はその文字を含めない。</remarks>
    Public Function ResizeStringdata(ByVal value As String, ByVal size As Integer) As String
        ' The result is built one character at a time, so the byte limit is checked for each
        ' character. For example, with count at 9 and size 10, a character whose GetByteCount is 2
        ' ends the loop, and one space pads the result to 10 bytes.
        Dim result As String = String.Empty
        Dim count As Integer = 0
        For i As Integer = 1 To Len(value)
            Dim c As String = Mid(value, i, 1)
            Dim charSize As Integer = StringCheck.GetByteCount(c)
            If count + charSize > size Then
                Exit For
            End If
            result &= c
            count += charSize
        Next
        ' Math.Max keeps Space from receiving a negative count. When size is zero or less, the
        ' loop adds nothing and the result is an empty string.
        Return result & Space(Math.Max(size - count, 0))
    End Function

    ''' <summary>
    ''' 文字列を1文字1バイトのバイト配列にする
    ''' </summary>
    ''' <param name="value">文字列（チェックサム等の半角文字列）</param>
    ''' <returns>バイト配列（要素数は文字数と同じ）</returns>
    Public Function StringToByteArray(ByVal value As String) As Byte()
        ' ASCII encoding writes a question mark byte for each character outside ASCII.
        Return System.Text.Encoding.ASCII.GetBytes(value)
    End Function
#End Region

#Region "バージョン"
    ''' <summary>
    ''' バージョン文字列（例 "R1.02.03"）の比較
    ''' </summary>
    ''' <param name="version1">比較するバージョン</param>
    ''' <param name="version2">比較対象のバージョン</param>
    ''' <returns>1：version1が新しい／0：同じ／-1：version1が古い</returns>
    ''' <remarks>"."で区切った項目ごとに、先頭の英字部分は文字列として、続く数字部分は数値として比較する。</remarks>
    Public Function CompareVersion(ByVal version1 As String, ByVal version2 As String) As Integer
        ' Example: "R1.02.03" against "R1.2.4". The items "R1" are equal, and "02" and "2" both
        ' give 2. Then "03" against "4" returns -1.
        Dim items1() As String = Split(version1, ".")
        Dim items2() As String = Split(version2, ".")
        For i As Integer = 0 To Math.Max(items1.Length, items2.Length) - 1
            ' 項目が足りない方を古いとする
            If i >= items1.Length Then Return -1
            If i >= items2.Length Then Return 1

            ' The first item that differs decides the result, and later items are never looked at.
            Dim ret As Integer = CompareVersionItem(items1(i), items2(i))
            If ret <> 0 Then
                Return ret
            End If
        Next
        Return 0
    End Function

    Private Function CompareVersionItem(ByVal item1 As String, ByVal item2 As String) As Integer
        Dim prefix1 As String = VersionPrefix(item1)
        Dim prefix2 As String = VersionPrefix(item2)
        ' An ordinal compare goes by character codes, so it is case-sensitive. Math.Sign turns the
        ' result into -1, 0 or 1.
        Dim ret As Integer = Math.Sign(String.CompareOrdinal(prefix1, prefix2))
        If ret <> 0 Then
            Return ret
        End If
        ' The numeric parts are compared as numbers, so "R10" is newer than "R9" even though "10"
        ' sorts before "9" as text. Val gives 0 for an empty remainder.
        Return Math.Sign(Val(item1.Substring(prefix1.Length)).CompareTo(Val(item2.Substring(prefix2.Length))))
    End Function

    Private Function VersionPrefix(ByVal item As String) As String
        Dim i As Integer = 0
        ' The prefix stops at the first digit. An item with no digits is all prefix.
        While i < item.Length AndAlso Not Char.IsDigit(item, i)
            i += 1
        End While
        Return item.Substring(0, i)
    End Function
#End Region

#Region "パラメータ値"
    ''' <summary>
    ''' PNO_PRG_PTN_MAX の値をパターン数にする
    ''' </summary>
    ''' <param name="value">PNO_PRG_PTN_MAX の値</param>
    ''' <returns>パターン数</returns>
    ''' <remarks>パタン数違いの不具合対応。
    ''' PNO_PTN_USE1～2 は30パターン、PNO_PTN_USE1～7 は99パターン分なので、
    ''' 30を超える値は99パターンとして扱う。</remarks>
    Public Function ConvertPRG_PTN_MAX(ByVal value As String) As Integer
        ' Val gives 0 for text that is not numeric, so such input returns 0. Example: "45" becomes
        ' 99, while "30" stays 30.
        Dim ptnMax As Integer = CInt(Val(value))
        If ptnMax > 30 Then
            ptnMax = 99
        End If
        Return ptnMax
    End Function

    ''' <summary>
    ''' 整数データに小数点位置を反映した表示文字列
    ''' </summary>
    ''' <param name="value">整数データ（文字列）</param>
    ''' <param name="dp">小数点以下桁数</param>
    ''' <returns>例 "1234", 1 → "123.4"</returns>
    Public Function SetDataFromDP(ByVal value As String, ByVal dp As Integer) As String
        If dp <= 0 Then
            Return value
        End If
        ' Example: "1234" with dp 2 gives 12.34, and "F2" formats it as "12.34" using the current
        ' culture's decimal separator. CDec throws on text that is not numeric.
        Dim data As Decimal = CDec(value) / CDec(10 ^ dp)
        Return data.ToString("F" & dp.ToString())
    End Function
#End Region

End Module
