'forWordInput: 标识下拉项、补充布局、文字与分值的处理、字段长度检查、清空
Partial Public Class forWordInput

    ''' <summary>题型、每题、答案题号 标识的下拉项；最后一项为“自定义”</summary>
    Private Sub z_ComboxLoad()
        comTxId.Items.Clear()
        comTxId.Items.AddRange(New Object() {"忽略", "一、二、三 …", "自定义"})
        comTiId.Items.Clear()
        comTiId.Items.AddRange(New Object() {"1、2、3 …", "自定义"})
        comDaTiId.Items.Clear()
        comDaTiId.Items.AddRange(New Object() {"1、2、3 …"})
        comTxId.SelectedIndex = 1
        comTiId.SelectedIndex = 0
        comDaTiId.SelectedIndex = 0
    End Sub

    ''' <summary>按显示比例重新布局（固定高度的上部面板）</summary>
    Private Sub z_CtrlsBuju_bc()
        ' Scaling applies only at a display size of 110 or more. Example: a distance of 150 at
        ' size 120 becomes 150 * 120 / 100 = 180.
        If dllEvrerel_cj.modGlobal.shaSysSizeLarge < 110 Then Exit Sub
        SpliForm1.SplitterDistance = SpliForm1.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100
        SpliXxkfl.SplitterDistance = SpliXxkfl.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100
    End Sub

    ''' <summary>软回车符（手动换行符）替换为段落标记</summary>
    Private Sub z_ReplToEnter(ByVal oDoc As Object)
        If oDoc Is Nothing Then Exit Sub
        ' The search covers the whole document range, and Wrap 1 lets it continue past the end.
        ' Each manual line break (^l) becomes a paragraph mark (^p), so every line counts as its
        ' own Word paragraph.
        Dim oFind As Object = oDoc.Range.Find
        oFind.ClearFormatting()
        With oFind
            .Text = "^l"
            .Replacement.Text = "^p"
            .Forward = True
            .Wrap = 1
            .Format = False
            .MatchWildcards = False
            .Execute(Replace:=2)     '2 = 全部替换
        End With
    End Sub

    ''' <summary>试题文字的第一个非空行（作为试题的标题）</summary>
    Private Function z_GetStriLine2(ByVal cText As String) As String
        If cText Is Nothing Then Return ""
        ' vbCrLf comes first so a CR LF pair splits once; Chr(11) is Word's manual line break.
        ' Lines of only spaces are skipped. Example: "  " & vbCrLf & " 第1题 " gives "第1题".
        For Each cLine As String In cText.Split(New String() {vbCrLf, vbCr, vbLf, Chr(11)}, StringSplitOptions.RemoveEmptyEntries)
            If cLine.Trim <> "" Then Return cLine.Trim
        Next
        Return ""
    End Function

    ''' <summary>试题的分值：由题序号及题型（标题中的分值说明）求得</summary>
    ''' 题型标题中的每题分值 cTxFs；组合题（题号如 "3-5"）为各小题分值之和
    Private Function z_GetTiFs(ByVal cTiXh As String, ByVal cTxFs As String) As Integer
        ' Val reads the leading number, so "2分" gives 2 and non-numeric text gives 0.
        Dim nFs As Integer = Val(cTxFs)
        Dim aTiXh() As String = modWordInput.z_SpliTiXh(cTiXh)
        ' When the sequence number splits into two parts and the second is larger, the score is
        ' multiplied by the count of questions in the range. Example: "3-5" with 2 gives 2 * 3 =
        ' 6.
        If aTiXh IsNot Nothing AndAlso aTiXh.Length = 2 AndAlso Val(aTiXh(1)) > Val(aTiXh(0)) Then
            nFs = nFs * (Val(aTiXh(1)) - Val(aTiXh(0)) + 1)
        End If
        Return nFs
    End Function

    ''' <summary>字符字段的值超过 wj1b 定义的长度时截断</summary>
    Private Sub z_ChecFdLen_wj1(ByVal oRow As DataRow, ByVal oWj1bTable As DataTable)
        If oWj1bTable Is Nothing Then Exit Sub
        For Each oBRow As DataRow In oWj1bTable.Rows
            Dim cZd As String = oBRow("sx_zd").ToString.Trim
            If Not oRow.Table.Columns.Contains(cZd) Then Continue For
            ' A length of 0 or non-numeric means no limit; only String values are cut, so DBNull
            ' is left alone.
            Dim nLen As Integer = Val(oBRow("sx_cd").ToString)
            Dim oVal As Object = oRow(cZd)
            If nLen > 0 AndAlso TypeOf oVal Is String AndAlso CStr(oVal).Length > nLen Then
                oRow(cZd) = CStr(oVal).Substring(0, nLen)
            End If
        Next
    End Sub

    ''' <summary>删除放弃导入的试题的附件文件夹</summary>
    Private Sub z_Clear(ByVal aDirs As String())
        If aDirs Is Nothing Then Exit Sub
        For Each cDir As String In aDirs
            ' Missing folders are skipped; existing ones are deleted with all their contents.
            If IO.Directory.Exists(cDir) Then IO.Directory.Delete(cDir, True)
        Next
    End Sub
End Class
