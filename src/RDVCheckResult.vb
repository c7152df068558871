''' <summary>
''' RDV_Check.CanWritePID の判定結果
''' </summary>
''' <remarks>none_pid はPIDパラメータでないキー名、Not_Write は書き込み不可、
''' Can_Write_RDV はRDVを伴う書き込み、Can_Write はそのまま書き込み可。</remarks>
Public Enum RDVCheckResult
    none_pid = 0
    Not_Write = 1
    Can_Write_RDV = 2
    Can_Write = 3
End Enum
