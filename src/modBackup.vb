'退出时的自动备份：wj8 的 bfklj 为备份文件夹，bfrq 为上次备份的时间
Imports dllCommon_cj.namDates

Public Module modBackup
    ''' <summary>
    ''' 按信息库 oWj8RowV 的备份设置进行自动备份（每天一次：bfrq 早于今天时）。
    ''' 备份文件夹中已有备份库时做差异备份（XxkModiLog 中 bfrq 以后的修改），否则或差异备份不成时整体备份；
    ''' 成功后 bfrq 记为本次开始的时间。返回错误信息，成功或无需备份时为 ""
    ''' </summary>
    Public Function z_AutoBackUp(ByVal oWj8RowV As DataRowView) As String
        ' An empty folder setting means automatic backup is off for this database, so the function
        ' returns "" and the caller sees no error.
        Dim cBfklj As String = oWj8RowV("bfklj").ToString.Trim
        If cBfklj = "" Then Return ""
        ' A null bfrq means no backup has ever been recorded, so it forces a full backup.
        Dim lFull As Boolean = (oWj8RowV("bfrq") Is DBNull.Value)
        ' Backup runs at most once per day. If bfrq falls on today, or on a later date, the
        ' function returns before touching any file.
        If Not lFull AndAlso CDate(oWj8RowV("bfrq")).Date >= Today Then Return ""

        Dim cErr As String
        ' The start time is taken before copying begins, so changes made while the backup runs are
        ' dated after the new bfrq and fall into the next differential backup.
        Dim tStart As Date = Now
        Try
            If Not IO.Directory.Exists(cBfklj) Then IO.Directory.CreateDirectory(cBfklj)
            ' Without an existing backup copy of Slwl_wj.sdf there is nothing to apply a
            ' differential to, so a full backup is forced.
            If Not IO.File.Exists(cBfklj & "\Slwl_wj.sdf") Then lFull = True
            ' The placeholder is non-empty, so when the differential step is skipped the
            ' full-backup branch below still runs. Any error returned by the differential step
            ' also leads to the full backup.
            cErr = "--NO"
            If Not lFull Then cErr = claDatumBusi.BackUpMdfDiff(oWj8RowV, cBfklj)
            If cErr <> "" Then
                Dim arrBackLog() As String = {"", "", "", ""}
                cErr = claDatumBusi.BackupMdfSjk(oWj8RowV, cBfklj, arrBackLog, 0)
            End If
            ' bfrq is written both to the wj8 table and to the in-memory row, so a second call on
            ' the same day returns at the date check.
            If cErr = "" Then
                claDatumBusi.ChangeJlTable("Update wj8 Set bfrq= ? Where xxkbh=" & CInt(oWj8RowV("xxkbh")).ToString, DateToStr_s(tStart))
                oWj8RowV.Row("bfrq") = tStart
            End If
        Catch ex As Exception
            cErr = ex.Message
        End Try
        If cErr = "" Then Return ""
        ' The error text names the database and the target folder on the first line, followed by
        ' the error itself.
        Return "‘" & oWj8RowV("xxkmc").ToString.Trim & "’ → " & cBfklj & vbCrLf & cErr
    End Function
End Module
