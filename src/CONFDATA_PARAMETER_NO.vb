''' <summary>
''' 構成情報パラメータテーブルのインデックス
''' </summary>
''' <remarks>値は MDIParent.SetSystemData_ParaInfo が作る配列 sys_param() の位置。
''' コメントはその位置の KeyName。</remarks>
Public Enum CONFDATA_PARAMETER_NO
    PNO_MCU_VER    =  0    ' PNO_MCU_VER
    PNO_DCU_VER    =  1    ' PNO_DCU_VER
    PNO_ECU_VER_E1 =  2    ' PNO_ECU_VER_E1
    PNO_ECU_VER_E2 =  3    ' PNO_ECU_VER_E2
    PNO_ECU_VER_E3 =  4    ' PNO_ECU_VER_E3
    PNO_ECU_VER_E4 =  5    ' PNO_ECU_VER_E4
    PNO_PARA_VER   =  6    ' PNO_PARA_VER
    PNO_CTLMD      =  7    ' PNO_CTLMD
    PNO_SMP        =  8    ' PNO_SMP
    PNO_LADDER_USE =  9    ' PNO_LADDER_SELECT
    PNO_SYS_HVER   = 10    ' PNO_SYS_HVER
End Enum
