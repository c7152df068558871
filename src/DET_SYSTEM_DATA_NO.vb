''' <summary>
''' 付加仕様コード（DTL）パラメータテーブルのインデックス
''' </summary>
''' <remarks>値は MDIParent.SetSystemData_ParaInfo が作る配列 mscodeDTL() の位置。
''' コメントはその位置の KeyName。</remarks>
Public Enum DET_SYSTEM_DATA_NO
    PNO_SYS_MSTYPE =  0    ' PNO_SYS_MSTYPE
    PNO_SYS_MODEL  =  1    ' PNO_SYS_MODEL
    PNO_SYS_TYPE1  =  2    ' PNO_SYS_TYPE1
    PNO_SYS_TYPE2  =  3    ' PNO_SYS_TYPE2
    PNO_SYS_TYPE3  =  4    ' PNO_SYS_TYPE3
    PNO_SYS_SELECT =  5    ' PNO_SYS_GUIDE
    PNO_SYS_FIXED  =  6    ' PNO_SYS_FIXED
    PNO_SYS_OUT    =  7    ' PNO_SYS_OUTPUT1
    PNO_SYS_PRINT  =  8    ' PNO_SYS_OUTPUT2
    PNO_SYS_PWR    =  9    ' PNO_SYS_PWR
    PNO_SYS_TRT    = 10    ' PNO_SYS_TREAT
    PNO_SYS_HBA    = 11    ' PNO_SYS_HBA
    PNO_SYS_RET    = 12    ' PNO_SYS_RET
    PNO_SYS_PROG   = 13    ' PNO_SYS_PROG
    PNO_SYS_E1     = 14    ' PNO_SYS_E1
    PNO_SYS_E2     = 15    ' PNO_SYS_E2
    PNO_SYS_E3     = 16    ' PNO_SYS_E3
    PNO_SYS_E4     = 17    ' PNO_SYS_E4
    PNO_SYS_TOKU   = 18    ' PNO_SYS_TOKU
End Enum
