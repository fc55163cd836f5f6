'数据业务类: 本地库 (New DatumBusin("")) 与 Web 库的客户端
'本地: 直接在信息库文件上执行 (.sdf 经 DatumDea_s, .mdf 经 DatumDea_m); Web: 调用 WebDatumDeal.asmx
'参数: cXxkMM = "用户~,~密码~,~数据库类型", cConnPara = 信息库文件路径 (Web 时为服务器上的相对路径)
Imports System.Data.Common
Imports System.IO
Imports dllEvrerel_cj.Enums

Namespace DatumBusin
    Public Class DatumBusin
        Private zc_UrlDatumFile As String

        ''' <summary>cUrlDatumFile: "" 为本地库; 否则为 WebDatumDeal.asmx 的地址</summary>
        Public Sub New(ByVal cUrlDatumFile As String)
            zc_UrlDatumFile = If(cUrlDatumFile, "").Trim
        End Sub

        Private ReadOnly Property IsWeb As Boolean
            Get
                Return zc_UrlDatumFile <> ""
            End Get
        End Property

        ''' <summary>本地库连接 (未打开): .mdf 为 SQL Server, 其余为 SQL Server Compact</summary>
        Private Function z_Conn(ByVal cConnPara As String) As DbConnection
            If cConnPara.EndsWith(".mdf", StringComparison.OrdinalIgnoreCase) Then Return DatumDea_m.GetConnectObj(cConnPara)
            Return DatumDea_s.GetConnectObj(cConnPara)
        End Function

#Region "数据"
        ''' <summary>检索 (cSql 为空时取整个表); 结果为 DataSet 的第一个表 (名为 cTbName); 出错返回 Nothing</summary>
        Public Function DatumDealAcce_ds(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cSql As String, ByVal cTbName As String) As DataSet
            If IsWeb Then Throw New NotImplementedException()
            Using oConn As DbConnection = z_Conn(cConnPara)
                Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, cSql, cTbName)
                If oTable Is Nothing Then Return Nothing
                Dim oDs As New DataSet
                oDs.Tables.Add(oTable)
                Return oDs
            End Using
        End Function

        ''' <summary>每条 Select 一个表, 表名为命令中 From 后的表名; 出错的命令不产生表</summary>
        Public Function GetDataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String, ByVal nFlag As Integer) As DataSet
            If IsWeb Then Throw New NotImplementedException()
            Dim oDs As New DataSet
            Using oConn As DbConnection = z_Conn(cConnPara)
                For Each cSql As String In arrSql
                    Dim cTbName As String = z_TbName(cSql)
                    If oDs.Tables.Contains(cTbName) Then Continue For
                    Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, cSql, cTbName)
                    If oTable IsNot Nothing Then oDs.Tables.Add(oTable)
                Next
            End Using
            Return oDs
        End Function

        ''' <summary>命令中 From 后的第一个表名</summary>
        Private Shared Function z_TbName(ByVal cSql As String) As String
            Dim cPart As String = DatumDea_.ExtractFromSQL(cSql, 2).Trim
            Dim aWord() As String = cPart.Split(New Char() {" "c, ","c, "("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
            If aWord.Length >= 2 Then Return aWord(1)
            Return cPart
        End Function

        ''' <summary>
        ''' 项目数据集: nFlag 2 = 表 Wj6; 3 = 表 Wj5 (不含 cNoBmc 中的项目, 如 "'998','999'"); 4 = 同 3 (含子项目)
        ''' </summary>
        Public Function GetXmDataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cNoBmc As String, ByVal nFlag As Integer) As DataSet
            If IsWeb Then Throw New NotImplementedException()
            Dim cSql As String, cTbName As String
            If nFlag = 2 Then
                cTbName = "Wj6"
                cSql = "Select * From Wj6"
            Else
                cTbName = "Wj5"
                cSql = "Select * From Wj5"
                If cNoBmc IsNot Nothing AndAlso cNoBmc.Trim <> "" Then cSql &= " Where bmc NOT IN (" & cNoBmc & ")"
            End If
            Return DatumDealAcce_ds(cXxkMM, cConnPara, cSql, cTbName)
        End Function

        ''' <summary>
        ''' 分页检索记录表: cSortFD 如 "rqsj_ASC" / "uniquekey_DESC"; nStartNu 从 1 起; nRecCount = 0 表示全部
        ''' </summary>
        Public Function GetWj1DataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cWj1Name As String _
                                      , ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD As String _
                                      , ByVal nStartNu As Integer, ByVal nRecCount As Integer) As DataSet
            If IsWeb Then Throw New NotImplementedException()
            If cFieldList Is Nothing OrElse cFieldList.Trim = "" Then cFieldList = "*"
            If cWhere Is Nothing OrElse cWhere.Trim = "" Then cWhere = "1=1"
            Dim cOrder As String = "rqsj"
            If cSortFD IsNot Nothing AndAlso cSortFD.Trim <> "" Then
                Dim nPo As Integer = cSortFD.LastIndexOf("_")
                If nPo > 0 AndAlso cSortFD.Substring(nPo + 1).ToUpper = "DESC" Then
                    cOrder = cSortFD.Substring(0, nPo) & " DESC"
                ElseIf nPo > 0 AndAlso cSortFD.Substring(nPo + 1).ToUpper = "ASC" Then
                    cOrder = cSortFD.Substring(0, nPo)
                Else
                    cOrder = cSortFD
                End If
            End If
            Dim cSql As String
            If nRecCount <= 0 Then
                cSql = "Select " & cFieldList & " From " & cWj1Name & " Where " & cWhere & " Order By " & cOrder
            Else
                cSql = DatumDea_.GetWj1SqlComm_00(DatumDea_.z_GetDaType(cXxkMM), cWj1Name, cFieldList, cWhere, cOrder _
                                                  , nStartNu, nStartNu + nRecCount - 1)
            End If
            Return DatumDealAcce_ds(cXxkMM, cConnPara, cSql, cWj1Name)
        End Function

        ''' <summary>组合检索的记录数; -1 表示出错</summary>
        Public Function GetHbjsCount(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cWhere As String) As Integer
            Throw New NotImplementedException()
        End Function

        ''' <summary>
        ''' 单项操作 (由 nDetail 决定): 标量、修改数据 (返回行数, -1001 为失败)、记录数、建表、附件文件操作 ("" 为成功) 等
        ''' </summary>
        Public Function DatumDealOper(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cPara As String, ByVal nDetail As DatumOperDetail) As Object
            If IsWeb Then Throw New NotImplementedException()
            Select Case nDetail
                Case DatumOperDetail.GetScalar
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Return DatumDea_.z_ExeScalar(oConn, cPara)
                    End Using
                Case DatumOperDetail.GetRowCount
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, cPara)
                        If oVal Is Nothing Then Return -1
                        Return CInt(oVal)
                    End Using
                Case DatumOperDetail.datum_change_, DatumOperDetail.datum_change_hfzt_, DatumOperDetail.datum_changeNoBack_ _
                     , DatumOperDetail.NoShowMess, DatumOperDetail.SaaCreateTable
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Return DatumDea_.z_ExeNonQuery(oConn, cPara, Nothing)
                    End Using
                Case DatumOperDetail.Delete_File_21, DatumOperDetail.Delete_FileFolder_22 _
                     , DatumOperDetail.RenameFile, DatumOperDetail.ChangeItemKey
                    Return z_FileOper(cPara, nDetail)
                Case Else
                    Throw New NotImplementedException()
            End Select
        End Function

        ''' <summary>本地附件操作: 删除文件 (21)、删除文件夹 (22)、改名 (27/28, cPara = "源~,~新名"); "" 为成功</summary>
        Private Function z_FileOper(ByVal cPara As String, ByVal nDetail As DatumOperDetail) As String
            Try
                Select Case nDetail
                    Case DatumOperDetail.Delete_File_21
                        If File.Exists(cPara) Then File.Delete(cPara)
                    Case DatumOperDetail.Delete_FileFolder_22
                        If Directory.Exists(cPara) Then Directory.Delete(cPara, True)
                    Case Else
                        Dim aStr() As String = Split(cPara, "~,~")
                        Dim cSource As String = aStr(0).TrimEnd("\"c)
                        Dim cNewName As String = If(aStr.Length > 1, aStr(1), "")
                        Dim nPo As Integer = cSource.LastIndexOf("\")
                        Dim cTarget As String = If(nPo >= 0, cSource.Substring(0, nPo + 1), "") & cNewName
                        If Directory.Exists(cSource) Then
                            Directory.Move(cSource, cTarget)
                        Else
                            File.Move(cSource, cTarget)
                        End If
                End Select
                Return ""
            Catch ex As Exception
                Return "DatumBusin --" & ex.Message
            End Try
        End Function

        ''' <summary>执行带一个 ? 参数的命令; 返回行数, -1001 为失败</summary>
        Public Function DatumDealPara(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cSql As String _
                                      , ByVal cPara1 As String, ByRef nReadValue As Integer) As Integer
            If IsWeb Then Throw New NotImplementedException()
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return DatumDea_.z_ExeNonQuery(oConn, cSql, New Object() {cPara1})
            End Using
        End Function

        ''' <summary>在一个事务中执行多个命令; "" 为成功</summary>
        Public Function DatumOpera2(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String, ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Throw New NotImplementedException()
            Select Case nDetail
                Case DatumOperDetail.PackDownFj, DatumOperDetail.PackDownLjwjJ, DatumOperDetail.Maintain_AllFjFileTime_42
                    Throw New NotImplementedException()
            End Select
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return DatumDea_.z_Exec_Tran(oConn, arrSql, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' 多个命令, 每条一个 ? 参数值 ("--NO--NO" 表示无参数), 一个事务中执行, "" 为成功;
        ''' datum_select_ 时每条 Select 一行结果: "序号" 或 "序号,第一个值", 以回车换行分隔
        ''' </summary>
        Public Function DatumOpera3(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String _
                                    , ByVal arrPara() As String, ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Throw New NotImplementedException()
            Select Case nDetail
                Case DatumOperDetail.PackDownFj, DatumOperDetail.PackDownLjwjJ
                    Throw New NotImplementedException()
                Case DatumOperDetail.datum_select_
                    Dim aResu(arrSql.Length - 1) As String
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        For i As Integer = 0 To arrSql.Length - 1
                            Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, arrSql(i))
                            aResu(i) = i.ToString & If(oVal Is Nothing, "", "," & oVal.ToString)
                        Next
                    End Using
                    Return String.Join(vbCrLf, aResu)
            End Select
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return DatumDea_.z_Exec_Tran(oConn, arrSql, arrPara)
            End Using
        End Function

        ''' <summary>两个信息库 (同一服务器) 之间复制或移动附件</summary>
        Public Function DatumFjToFj(ByVal cXxkMM1 As String, ByVal cConnPara1 As String, ByVal cSource As String _
                                    , ByVal cXxkMM2 As String, ByVal cConnPara2 As String, ByVal cTarget As String _
                                    , ByVal nDetail As DatumOperDetail) As String
            Throw New NotImplementedException()
        End Function
#End Region

#Region "服务器"
        ''' <summary>服务器上的操作 (删除打包文件、同步回传 ...)</summary>
        Public Function ServerOper(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrPara() As String, ByVal nDetail As DatumOperDetail) As Object
            Throw New NotImplementedException()
        End Function

        ''' <summary>服务器参数; 本地库的服务器时间为本机时间</summary>
        Public Function ServerPara(ByVal enServerPara As Enums.ServerPara, ByVal cPara1 As String) As Object
            If IsWeb Then Throw New NotImplementedException()
            Select Case enServerPara
                Case Enums.ServerPara.NetTime, Enums.ServerPara.Regi_Time
                    Return Now.ToString("yyyy-MM-dd HH:mm:ss")
                Case Else
                    Throw New NotImplementedException()
            End Select
        End Function
#End Region
    End Class
End Namespace
