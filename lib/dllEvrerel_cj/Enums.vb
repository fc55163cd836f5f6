'dllEvrerel_cj 的枚举
Namespace Enums
    Public Enum DatumOperDetail
        None = 0
    End Enum
    Public Enum ServerPara
        None = 0
    End Enum
    Public Enum XxkAccessQx
        None = 0
    End Enum
    Public Enum XxkIsFull
        NoFull = 0
    End Enum
    Public Enum XxkPurpose
        None = 0
    End Enum
    Public Enum SjkTYpe
        None = 0
    End Enum
    Public Enum XmAccessQx
        None = 0
    End Enum
    Public Enum InsideVersion
        cj = 0
    End Enum
    Public Enum Opera
        NoOpen = 0
    End Enum
    Public Enum CloseReturn
        None = 0
    End Enum
    Public Enum FileType
        None = 0
    End Enum
    Public Enum FunNewOrEdit
        None = 0
    End Enum
    Public Enum Yhcan
        None = 0
    End Enum
End Namespace
