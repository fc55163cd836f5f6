'DataTable 与 XML 文件 (含架构)
Imports System.IO

Public Module modXmlFile
    ''' <summary>把表 (连同架构) 写入 XML 文件; 成功为 True</summary>
    Public Function TableToXml(ByVal oTable As DataTable, ByVal cXmlFile As String) As Boolean
        If oTable Is Nothing Then Return False
        Try
            Dim cDir As String = Path.GetDirectoryName(cXmlFile)
            ' A missing target folder is created first. A bare file name has an empty directory
            ' part, and that case is skipped.
            If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
            ' An unnamed table is named after the file without its extension, so WriteXml with the
            ' schema has a table name to write.
            If oTable.TableName = "" Then oTable.TableName = Path.GetFileNameWithoutExtension(cXmlFile)
            oTable.WriteXml(cXmlFile, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
