' The Microsoft Windows kernel-level functions

Public Module KERNEL32

    Public Const MAX_PATH As Int32 = 260

End Module
