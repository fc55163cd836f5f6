Imports System.IO
Imports Xunit

'在线信息库登录: 网址列表文件 (modXxkWzRegi)
Public Class XxkWzRegiTests

    <Fact>
    Public Sub SiteListFile_RoundTrip()
        ' A random name in the temp folder, deleted in Finally.
        Dim cFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".txt")
        Dim aSites As String(,) = {{"本校题库", "http://127.0.0.1:8080/a"}, {"区题库", "http://127.0.0.1:8080/b"}}
        Try
            ' Both name/address pairs are saved and read back with the same "=" separator, and the
            ' 2D array must match exactly.
            SchoolAll.modXxkWzRegi.z_SaveArray(aSites, cFile, "=")
            Dim aRead As String(,) = SchoolAll.modXxkWzRegi.z_GetArray_2(cFile, "=", False)
            Assert.Equal(aSites, aRead)
        Finally
            File.Delete(cFile)
        End Try
    End Sub

End Class
