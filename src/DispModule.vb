Module DispModule
  Public Ssr As System.IO.StreamReader '共用の読込み
  Public Ssw As System.IO.StreamWriter '共用の書込み
End Module
