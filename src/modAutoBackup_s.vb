'信息库修改的记录（XxkModiLog），供差异备份（claDatumBusi.BackUpMdfDiff）使用
'claDatumBusi 每次成功修改信息库后调用；在该信息库的 XxkModiLog 表中加行：
'  RowNumber_i 顺序号，CreaTime_t 时间，Detail_i 种类（DatumOperDetail），
'  CommStr_m 命令（同一事务的多条命令之间为一行 "~,~"），Content_m 命令中 "= ?" 的参数值
'附件操作记为 BackupFilesJ_wj1（文件夹）或 BackupFilesC_wj1（文件），命令为：
'  "路径" 删除；"路径~,~路径" 从信息库复制（差异备份时第一个路径换为备份库中的路径）
Imports dllEvrerel_cj.Enums
Imports dllCommon_cj.namDates

Public Module modAutoBackup_s
    Private Const con_Fgf As String = "~,~"
    ''' <summary>
    ''' In a parameter array, this value marks a command that has no parameter.
    ''' </summary>
    Private Const con_NoPara As String = "--NO--NO"

    '一行修改记录
    Private Structure struModiLog
        Dim nDetail As DatumOperDetail
        Dim cCommStr As String
        Dim cContent As String
    End Structure

    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String)
        ' A parameterless command gives one row with empty content.
        z_AddLog(oWj8RowV, z_NewLog(z_SqlDetail(cCommandStr, False), cCommandStr, ""))
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal cCommandStr As String, ByVal cPara1 As String, ByVal nReadValue As Integer)
        ' A single-parameter command gives one row whose Content_m is that parameter.
        z_AddLog(oWj8RowV, z_NewLog(z_SqlDetail(cCommandStr, True), cCommandStr, cPara1))
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String)
        If arrCommandStr Is Nothing OrElse arrCommandStr.Length = 0 Then Exit Sub
        ' All commands go into one row, and the first command decides the kind.
        z_AddLog(oWj8RowV, z_NewLog(z_SqlDetail(arrCommandStr(0), False), z_JoinComm(arrCommandStr), ""))
    End Sub
    Public Sub ChangeTable(ByVal oWj8RowV As DataRowView, ByVal arrCommandStr() As String, ByVal arrParaStri() As String)
        If arrCommandStr Is Nothing OrElse arrCommandStr.Length = 0 Then Exit Sub
        ' 带参数的命令各记一行（Content_m 只存一个参数值），其间不带参数的相邻命令合记一行
        Dim aLog As New List(Of struModiLog), aGroup As New List(Of String)
        For i As Integer = 0 To arrCommandStr.Length - 1
            Dim cPara As String = Nothing
            ' A parameter array shorter than the command array leaves the remaining commands
            ' without parameters.
            If arrParaStri IsNot Nothing AndAlso i < arrParaStri.Length Then cPara = arrParaStri(i)
            If cPara Is Nothing OrElse cPara = con_NoPara Then
                aGroup.Add(arrCommandStr(i))
            Else
                ' The pending group is written before the parameterized command so the order is
                ' kept. For example, commands A, B and C with parameters NoPara, NoPara and x give
                ' a row "A~,~B" and then a row C with content x.
                If aGroup.Count > 0 Then aLog.Add(z_NewLog(z_SqlDetail(aGroup(0), False), z_JoinComm(aGroup.ToArray), "")) : aGroup.Clear()
                aLog.Add(z_NewLog(z_SqlDetail(arrCommandStr(i), True), arrCommandStr(i), cPara))
            End If
        Next
        If aGroup.Count > 0 Then aLog.Add(z_NewLog(z_SqlDetail(aGroup(0), False), z_JoinComm(aGroup.ToArray), ""))
        z_AddLog(oWj8RowV, aLog.ToArray)
    End Sub

    ''' <summary>信息库访问密码已改为 cAccessMm_new（当前用户 YhName）</summary>
    Public Sub YhCodeChangeMm(ByVal oWj8RowV As DataRowView, ByVal cAccessMm_new As String)
        Dim cYhName As String = oWj8RowV("YhName").ToString.Trim
        ' Single quotes in the user name are doubled. The new password is stored as the parameter,
        ' in Content_m.
        Dim cComm As String = "Update YhCode Set AccessMm= ? Where Yhname='" & Replace(cYhName, "'", "''") & "'"
        z_AddLog(oWj8RowV, z_NewLog(DatumOperDetail.UpdateFields, cComm, cAccessMm_new))
    End Sub

    ''' <summary>附件文件（夹）cPath 的操作 enDetail；改名、移动时 cPath 为 "源~,~目标"（目标可只是新名称）</summary>
    Public Sub FjOperate(ByVal oWj8RowV As DataRowView, ByVal cPath As String, ByVal enDetail As DatumOperDetail)
        If cPath Is Nothing OrElse cPath.Trim = "" Then Exit Sub
        Dim aPath() As String = Split(cPath, con_Fgf)
        ' Trailing backslashes are removed so paths are logged in one form.
        Dim cSource As String = aPath(0).TrimEnd("\"c)
        Dim lFolder As Boolean
        Select Case enDetail
            ' These details log the path as a folder (BackupFilesJ_wj1); all other details log it
            ' as a file.
            Case DatumOperDetail.Delete_FileFolder_22, DatumOperDetail.Copy_FileFolder_24, DatumOperDetail.Cut_FileFolder_26, _
                 DatumOperDetail.ChangeItemKey, DatumOperDetail.DelItemRecycle, DatumOperDetail.DeleteAllFilesInPath
                lFolder = True
        End Select
        Dim aLog As New List(Of struModiLog)
        Select Case enDetail
            Case DatumOperDetail.Delete_File_21, DatumOperDetail.Delete_FileFolder_22, DatumOperDetail.DelFileRecycle, _
                 DatumOperDetail.DelItemRecycle, DatumOperDetail.DeleteAllFilesInPath
                aLog.Add(z_FjLog(lFolder, cSource, False))
            Case DatumOperDetail.Copy_File_23, DatumOperDetail.Copy_FileFolder_24
                aLog.Add(z_FjLog(lFolder, cSource, True))
            Case DatumOperDetail.Cut_File_25, DatumOperDetail.Cut_FileFolder_26, DatumOperDetail.RenameFile, DatumOperDetail.ChangeItemKey
                ' Without a target, nothing is logged.
                If aPath.Length < 2 OrElse aPath(1).Trim = "" Then Exit Sub
                ' 改名、移动 = 删除原处 + 复制新处；只给新名称时新处在原处的文件夹中
                Dim cTarget As String = aPath(1).Trim.TrimEnd("\"c)
                ' For example, "D:\a\b.txt" with target "c.txt" becomes "D:\a\c.txt".
                If cTarget.IndexOf("\") < 0 Then cTarget = cSource.Substring(0, cSource.LastIndexOf("\") + 1) & cTarget
                aLog.Add(z_FjLog(lFolder, cSource, False))
                aLog.Add(z_FjLog(lFolder, cTarget, True))
            Case Else
                ' Any other detail is not logged.
                Exit Sub
        End Select
        z_AddLog(oWj8RowV, aLog.ToArray)
    End Sub

    ''' <summary>数据表 cBmc 中记录 arrRqsj 的附件文件夹的操作 enDetail（复制或删除）</summary>
    Public Sub z_OperFj_jh(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal arrRqsj() As String, ByVal enDetail As DatumOperDetail)
        If arrRqsj Is Nothing Then Exit Sub
        ' Copy and cut log each folder as copied; every other detail logs it as deleted.
        Dim lCopy As Boolean = (enDetail = DatumOperDetail.Copy_FileFolder_24 OrElse enDetail = DatumOperDetail.Cut_FileFolder_26)
        Dim aLog As New List(Of struModiLog)
        For Each cRqsj As String In arrRqsj
            ' Blank record entries are skipped.
            If cRqsj Is Nothing OrElse cRqsj.Trim = "" Then Continue For
            aLog.Add(z_FjLog(True, claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, cRqsj.Trim), lCopy))
        Next
        z_AddLog(oWj8RowV, aLog.ToArray)
    End Sub

    ''' <summary>以数据表 cBmc_mod 为样板新建了数据表 cBmc_new（差异备份时复制其设置并建表）</summary>
    Public Sub CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String)
        ' CommStr_m holds "template~,~new" under the CreatPath kind.
        z_AddLog(oWj8RowV, z_NewLog(DatumOperDetail.CreatPath, cBmc_mod & con_Fgf & cBmc_new, ""))
    End Sub

    ''' <summary>数据表 cBmc 的类别已复制到全部档案（差异备份时整体复制 wj2）</summary>
    Public Sub CopyFltoAllXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String)
        z_AddLog(oWj8RowV, z_NewLog(DatumOperDetail.BackupYearWj2, cBmc, ""))
    End Sub

    '命令的种类：带参数的 Update 为 UpdateFields（差异备份时以 Content_m 为参数执行），其余按动词
    Private Function z_SqlDetail(ByVal cComm As String, ByVal lHasPara As Boolean) As DatumOperDetail
        ' Leading spaces and case are ignored, a verb must be followed by a space, and Nothing
        ' becomes "", which gives datum_change_.
        Dim cVerb As String = If(cComm, "").TrimStart.ToUpper
        ' An UPDATE without a parameter falls through to datum_change_.
        If lHasPara AndAlso cVerb.StartsWith("UPDATE ") Then Return DatumOperDetail.UpdateFields
        If cVerb.StartsWith("CREATE ") OrElse cVerb.StartsWith("ALTER ") OrElse cVerb.StartsWith("DROP ") Then Return DatumOperDetail.SaaCreateTable
        If cVerb.StartsWith("DELETE ") Then Return DatumOperDetail.DeleteRowsWj1
        If cVerb.StartsWith("INSERT ") Then Return DatumOperDetail.InsertRowsWj2
        Return DatumOperDetail.datum_change_
    End Function

    Private Function z_JoinComm(ByVal arrComm() As String) As String
        ' The separator sits on its own line between commands.
        Return String.Join(vbCrLf & con_Fgf & vbCrLf, arrComm)
    End Function

    Private Function z_FjLog(ByVal lFolder As Boolean, ByVal cPath As String, ByVal lCopy As Boolean) As struModiLog
        Dim nDetail As DatumOperDetail = If(lFolder, DatumOperDetail.BackupFilesJ_wj1, DatumOperDetail.BackupFilesC_wj1)
        ' A copy repeats the path as "p~,~p"; a deletion keeps the path alone.
        Return z_NewLog(nDetail, If(lCopy, cPath & con_Fgf & cPath, cPath), "")
    End Function

    Private Function z_NewLog(ByVal nDetail As DatumOperDetail, ByVal cCommStr As String, ByVal cContent As String) As struModiLog
        Dim oLog As New struModiLog
        ' Nothing becomes "", so z_AddLog's non-empty test is enough.
        oLog.nDetail = nDetail : oLog.cCommStr = cCommStr : oLog.cContent = If(cContent, "")
        Return oLog
    End Function

    '把记录写入信息库的 XxkModiLog（一个事务）；写不进时不影响已完成的修改
    Private Sub z_AddLog(ByVal oWj8RowV As DataRowView, ByVal ParamArray aLog() As struModiLog)
        If oWj8RowV Is Nothing OrElse aLog Is Nothing OrElse aLog.Length = 0 Then Exit Sub
        Dim oMax As Object = claDatumBusi.GetXmTbScalar(oWj8RowV, "Select Max(RowNumber_i) From XxkModiLog")
        Dim nRow As Integer = 0
        ' Numbering continues after the highest row number. An empty table gives NULL, so the
        ' first row is 1.
        If oMax IsNot Nothing AndAlso oMax IsNot DBNull.Value Then nRow = CInt(oMax)
        ' All rows of one call share one timestamp.
        Dim cTime As String = DateToStr_s(Now)
        Dim aSql As New List(Of String), aPara As New List(Of String)
        For Each oLog As struModiLog In aLog
            nRow += 1
            ' The row is inserted with an empty Content_m, and the command text is passed as the
            ' parameter.
            aSql.Add("Insert Into XxkModiLog (RowNumber_i, Detail_i, CommStr_m, Content_m) Values (" & nRow.ToString & ", " & CInt(oLog.nDetail).ToString & ", ?, '')")
            aPara.Add(oLog.cCommStr)
            aSql.Add("Update XxkModiLog Set CreaTime_t= ? Where RowNumber_i=" & nRow.ToString)
            aPara.Add(cTime)
            If oLog.cContent <> "" Then
                ' Each statement adds exactly one parameter, so aSql and aPara stay index-aligned.
                ' Content is written only when it is not empty.
                aSql.Add("Update XxkModiLog Set Content_m= ? Where RowNumber_i=" & nRow.ToString)
                aPara.Add(oLog.cContent)
            End If
        Next
        claDatumBusi.ChangeTable(oWj8RowV, aSql.ToArray, aPara.ToArray, DatumOperDetail.datum_changeNoBack_)
    End Sub
End Module
