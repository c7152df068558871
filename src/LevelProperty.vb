''' <summary>
''' パラメータ表示レベル（L5AProperty.LEVL_PARAMETER の値）
''' </summary>
''' <remarks>レベルメニュー（パラメータ/簡易/標準/プロフェッショナル）の順。</remarks>
Public Enum LevelProperty
    Level0 = 0
    Level1 = 1
    Level2 = 2
    Level3 = 3
End Enum
