'数组工具
Public Module namArrays
End Module
