'打开编辑过的附件（JL.sdf 的 OpenFj 表）的核查
Public Module modCheckOpenFj
    ''' <summary>核查 OpenFj 中记录的附件：已被修改的保存回信息库，并删除已处理的记录</summary>
    Public Sub CheckOpenFj()
        Throw New NotImplementedException()
    End Sub
End Module
