Module NCModuleX
  Public NCrad As Double '工具半径（干渉計算中）
  Public FlagAbort As Boolean '干渉計算の中断（Esc）
End Module
