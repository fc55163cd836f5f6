'数据管理器的公用部分
Imports SchoolAll.modXxkCMStripCrea

Public Module modFileManager

    ''' <summary>信息库 nXxkbh 若为“调用时连接”且尚未连接，则连接之（同主界面点击信息库名称）</summary>
    Public Sub z_ChecAutoConn(ByVal nXxkbh As Integer)
        If modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh) IsNot Nothing Then Exit Sub
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        Dim nIndex As Integer = 0
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            nIndex += 1
            If CInt(oWj8RowV("xxkbh")) = nXxkbh Then
                Dim oLabel As cjLabel_a = TryCast(My.Forms.MainMdiForm.Panel1.Controls("MFormXxkList_" & nIndex.ToString), cjLabel_a)
                If oLabel IsNot Nothing Then My.Forms.MainMdiForm.z_AddXmFlLink(oLabel, 2)
                Exit Sub
            End If
        Next
    End Sub
    Public Sub z_ChecAutoConn(ByVal oWj8Row As DataRow)
        If oWj8Row Is Nothing Then Exit Sub
        z_ChecAutoConn(CInt(oWj8Row("xxkbh")))
    End Sub
End Module
