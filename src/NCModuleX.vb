Module NCModuleX
  Public NCrad As Double '工具半径（干渉計算中）
  Public FlagAbort As Boolean '干渉計算の中断（Esc）
  'ディレクトリ・ファイル名
  Public DataFile As String = "C:\Data" '基準データファイル（"\"を含むこと）
  Public OutFile As String '干渉表示用ファイル
  Public FilePath As String '表示・時間計算するＮＣファイル
  Public NCtolX As Double = 0.01 '円弧の分割公差
End Module
