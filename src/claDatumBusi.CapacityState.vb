Imports dllEvrerel_cj.Enums

Partial Public Class claDatumBusi
    ''' <summary>
    ''' 信息库的容量状态（与 RegiCheck 同一核查），不显示提示；由调用者决定是否 RegiNote。
    ''' </summary>
    Public Shared Function z_XxkFullState(ByVal oWj8RowV As DataRowView) As XxkIsFull
        Dim stXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        ' The check goes to the server address taken from this row's database path, the same
        ' target that RegiCheck uses.
        Dim oDatumBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        ' No SQL text is needed for this check. Any returned state above XxkIsFull.Normal is one
        ' that RegiNote turns into a prompt.
        Return oDatumBusin.DatumDealOper(z_GetXxkMM(oWj8RowV), XxkConnPara_jh(oWj8RowV), "", DatumOperDetail.XxkRegiCheck)
    End Function
End Class
