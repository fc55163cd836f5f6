'信息库修改的记录（XxkModiLog），供差异备份（claDatumBusi.BackUpMdfDiff）使用
Imports dllEvrerel_cj.Enums

Public Module modAutoBackup_s
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String)
        Throw New NotImplementedException()
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String, ByVal cPara1 As String, ByVal nReadValue As Integer)
        Throw New NotImplementedException()
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String)
        Throw New NotImplementedException()
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String, ByVal arrParaStri() As String)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>信息库访问密码已改为 cAccessMm_new</summary>
    Public Sub YhCodeChangeMm(ByVal oWj8RowV As DataRowView, ByVal cAccessMm_new As String)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>附件文件（夹）cPath 的操作 enDetail</summary>
    Public Sub FjOperate(ByVal oWj8RowV As DataRowView, ByVal cPath As String, ByVal enDetail As DatumOperDetail)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>数据表 cBmc 中记录 arrRqsj 的附件文件夹的操作 enDetail</summary>
    Public Sub z_OperFj_jh(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal arrRqsj() As String, ByVal enDetail As DatumOperDetail)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>以数据表 cBmc_mod 为样板新建了数据表 cBmc_new</summary>
    Public Sub CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String)
        Throw New NotImplementedException()
    End Sub
    ''' <summary>数据表 cBmc 的类别已复制到全部档案</summary>
    Public Sub CopyFltoAllXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String)
        Throw New NotImplementedException()
    End Sub
End Module
