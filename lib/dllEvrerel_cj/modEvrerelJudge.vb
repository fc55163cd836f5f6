'判断: Web 信息库路径、本地信息库、数据库类型、文件类型、修改权限
Imports System.IO
Imports dllEvrerel_cj.Enums

Public Module modEvrerelJudge

    ''' <summary>是否 Web 路径 (信息库在 Web 服务器上, 或网址)</summary>
    Public Function IsWebPath(ByVal oPath As Object) As Boolean
        If oPath Is Nothing OrElse oPath Is DBNull.Value Then Return False
        Dim cPath As String = CStr(oPath).Trim
        Return cPath.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse _
               cPath.StartsWith("https://", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>信息库文件夹中的数据库文件名</summary>
    Private Function z_XxkFile(ByVal cXxklj As String, ByVal enType As SjkTYpe) As String
        ' Only SjkTYpe.Sqlserver maps to the .mdf file. Every other type checks for the .sdf file.
        If enType = SjkTYpe.Sqlserver Then Return Path.Combine(cXxklj, "Slwl_wj.mdf")
        Return Path.Combine(cXxklj, "Slwl_wj.sdf")
    End Function

    ''' <summary>路径中是否已有该类型的本地信息库</summary>
    Public Function IsLocalXxk(ByVal cXxklj As String, ByVal enType As SjkTYpe) As Boolean
        If cXxklj Is Nothing OrElse cXxklj.Trim = "" OrElse IsWebPath(cXxklj) Then Return False
        Return File.Exists(z_XxkFile(cXxklj.Trim, enType))
    End Function

    ''' <summary>由信息库路径得到数据库类型: 文件夹中只有 Slwl_wj.mdf 时为 SQL Server, 否则为 SQL CE</summary>
    Public Function GetSjkType(ByVal cXxklj As String) As SjkTYpe
        ' When both database files exist, SQL CE wins. A folder with neither file, or a web path,
        ' also gives SQL CE.
        If IsLocalXxk(cXxklj, SjkTYpe.Sqlserver) AndAlso Not IsLocalXxk(cXxklj, SjkTYpe.niSQLCE) Then Return SjkTYpe.Sqlserver
        Return SjkTYpe.niSQLCE
    End Function

    ''' <summary>由扩展名 (含或不含 ".") 得到文件类型</summary>
    Public Function GetFileType(ByVal cExt As String) As FileType
        If cExt Is Nothing Then Return FileType.None
        ' Extensions are trimmed, stripped of leading dots and lower-cased, so ".DOCX" and "docx"
        ' both map to doc. Null and unknown extensions give None.
        Select Case cExt.Trim.TrimStart("."c).ToLower
            Case "doc", "docx", "rtf", "wps"
                Return FileType.doc
            Case "htm", "html", "mht", "mhtml"
                Return FileType.Html
            Case "mdb", "accdb"
                Return FileType.Microsoft_MDB
            Case Else
                Return FileType.None
        End Select
    End Function

    ''' <summary>以项目权限判断能否修改一条记录</summary>
    Public Function IsCanModi(ByVal enXmQx As XmAccessQx, ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As Boolean
        ' Only the permission level decides. The row arguments do not affect the result, and any
        ' level ordered at or above XmModi passes.
        Return enXmQx >= XmAccessQx.XmModi OrElse enXmQx = XmAccessQx.一级项目组长
    End Function
End Module
