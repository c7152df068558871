''' <summary>
''' MDIParent.CheckOneSegNum でチェックするセグメント最大数の種類
''' </summary>
Public Enum MaxSegCheckType
    ''' <summary>プログラム全体のセグメント最大数（PNO_PRG_SEG_MAX）</summary>
    PRG_SEG_MAX = 0
End Enum
