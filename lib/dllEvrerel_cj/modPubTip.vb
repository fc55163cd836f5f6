'提示对话框 (对话筒): 用户可选择以后不再显示某条提示; 选择保存在数据集文件夹的 Tsbh.xml 中
Imports System.IO

Public Module modPubTip

    ''' <summary>提示的编号</summary>
    Public Enum zen_TsBh
        提醒_用户输入文本 = 1
    End Enum

    ''' <summary>各提示的记录: TsBh 编号, Title 标题, NoShow 不再显示</summary>
    Public zo_TsbhTable As DataTable

    Private Function z_TsbhFile() As String
        ' The choices are stored per data collection, so switching collections switches the set of
        ' suppressed tips.
        Return modGlobal.shaDataConllPath & "\Tsbh.xml"
    End Function

    ''' <summary>建立提示记录表 (读入已保存的记录)</summary>
    Public Function z_NewTsbhTable() As DataTable
        Dim oTable As New DataTable("Tsbh")
        oTable.Columns.Add("TsBh", GetType(Integer))
        oTable.Columns.Add("Title", GetType(String))
        oTable.Columns.Add("NoShow", GetType(Boolean))
        ' TsBh is the primary key, which Rows.Find relies on.
        oTable.PrimaryKey = New DataColumn() {oTable.Columns("TsBh")}
        Try
            If File.Exists(z_TsbhFile) Then oTable.ReadXml(z_TsbhFile)
        Catch ex As Exception
            ' An unreadable or malformed file is discarded, and the table starts empty.
            oTable.Clear()
        End Try
        Return oTable
    End Function

    ''' <summary>保存提示记录表</summary>
    Public Sub z_SaveTsbhTable()
        ' Nothing is saved until the table exists and a data collection folder is set.
        If zo_TsbhTable Is Nothing OrElse modGlobal.shaDataConllPath = "" Then Exit Sub
        Try
            ' The schema is written with the data so that ReadXml can later restore the column
            ' types and key.
            zo_TsbhTable.WriteXml(z_TsbhFile, XmlWriteMode.WriteSchema)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>显示提示; lCanNoShow 时用户可选择以后不再显示</summary>
    Public Sub z_ShowMsgBox(ByVal enTsBh As zen_TsBh, ByVal cMess As String, ByVal lCanNoShow As Boolean)
        ' The table is loaded on first use.
        If zo_TsbhTable Is Nothing Then zo_TsbhTable = z_NewTsbhTable()
        Dim oRow As DataRow = zo_TsbhTable.Rows.Find(CInt(enTsBh))
        ' A suppressed tip is skipped even when lCanNoShow is False.
        If oRow IsNot Nothing AndAlso CBool(oRow("NoShow")) Then Exit Sub
        Dim cTitle As String = "提示"
        If Not lCanNoShow Then
            MessageBox.Show(cMess, cTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim nRet As DialogResult = MessageBox.Show(cMess & vbCrLf & vbCrLf & "以后还显示这条提示吗？", cTitle, _
                                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' Answering No records NoShow only in memory. z_SaveTsbhTable must be called for the
        ' choice to last beyond this session.
        If nRet = DialogResult.No Then
            If oRow Is Nothing Then
                oRow = zo_TsbhTable.NewRow
                oRow("TsBh") = CInt(enTsBh)
                oRow("Title") = enTsBh.ToString
                zo_TsbhTable.Rows.Add(oRow)
            End If
            oRow("NoShow") = True
        End If
    End Sub
End Module
