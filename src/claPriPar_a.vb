'本程序的私有设置（存于 claPriPara）
Public Class claPriPar_a
    Private Const con_SystemSe_b As String = "Para_SystemSe_b"

    ''' <summary>功能菜单设置：(0) 题库管理功能、(1) 学生成绩管理功能，"True"/"False"；未设置时均为 "True"</summary>
    Public Shared Function z_GetSystemSe_b() As String()
        Dim aVal() As String = dllEvrerel_cj2.claPriPara.z_GetArr(con_SystemSe_b)
        ' A null result, or an array with fewer than two elements, becomes {"True","True"}, so
        ' both menus are shown. A longer array is returned unchanged.
        If aVal Is Nothing OrElse aVal.Length < 2 Then aVal = New String() {"True", "True"}
        Return aVal
    End Function

    Public Shared Sub z_PutSystemSe_b(ByVal aVal() As String)
        ' Stores the array under the same key without checking its length or values.
        dllEvrerel_cj2.claPriPara.z_PutArr(con_SystemSe_b, aVal)
    End Sub
End Class
