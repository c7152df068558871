''' <summary>
''' 付加仕様コード（STD）パラメータテーブルのインデックス
''' </summary>
''' <remarks>値は MDIParent.SetSystemData_ParaInfo が作る配列 mscodeSTD() の位置。
''' コメントはその位置の KeyName。</remarks>
Public Enum STD_SYSTEM_DATA_NO
    PNO_SYS_MSTYPE         =  0    ' PNO_SYS_MSTYPE
    PNO_SYS_MODEL          =  1    ' PNO_SYS_MODEL
    PNO_SYS_TYPE1          =  2    ' PNO_SYS_TYPE1
    PNO_SYS_TYPE2          =  3    ' PNO_SYS_TYPE2
    PNO_SYS_TYPE3          =  4    ' PNO_SYS_TYPE3
    PNO_SYS_SELECT         =  5    ' PNO_SYS_GUIDE
    PNO_SYS_FIXED1         =  6    ' PNO_SYS_FIXED
    PNO_SYS_FIXED2         =  7    ' PNO_SYS_FIXED
    PNO_SYS_FIXED3         =  8    ' PNO_SYS_FIXED
    PNO_SYS_RSPDI          =  9    ' PNO_SYS_RSPDI
    PNO_SYS_REMOTE_BD_SPEC = 10    ' PNO_SYS_LPS
    PNO_SYS_REMOTE_AI      = 11    ' PNO_SYS_REMOTE_AI
    DUMMY_UT35J            = 12    ' DUMMY_UT35J
    PNO_SYS_PWR            = 13    ' PNO_SYS_PWR
    PNO_SYS_TRT            = 14    ' PNO_SYS_TREAT
    PNO_SYS_HBA            = 15    ' PNO_SYS_HBA
    PNO_SYS_CP             = 16    ' PNO_SYS_CP
    PNO_SYS_PROG           = 17    ' PNO_SYS_PROG
    PNO_SYS_MDL            = 18    ' PNO_SYS_MDL
    PNO_SYS_RSP            = 19    ' PNO_SYS_RSP
    PNO_SYS_TOKU           = 20    ' PNO_SYS_TOKU
    PNO_SYS_RET            = 21    ' PNO_SYS_RET
    PNO_SYS_AL             = 22    ' PNO_SYS_AL
    PNO_SYS_PT             = 23    ' PNO_SYS_PT
End Enum
