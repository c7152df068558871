''' <summary>
''' MDIParent._monitorStatus と比較するモニタ状態
''' </summary>
''' <remarks>_monitorStatus はレジスタモニタ +1、チューニング +2、ラダーモニタ +4 の和。
''' None(0) はモニタなし、Online(2) はチューニング（オンライン）だけが動いている状態。</remarks>
Public Enum MonitorStatus
    None = 0
    Online = 2
End Enum
