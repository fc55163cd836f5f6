'快捷菜单的创建
Public Module modCMStripCrea

    ''' <summary>Excel 样板的操作菜单；前 4 项的位置固定（z_YbEnable 按位置设置可用）</summary>
    Public Function YbSetStrip() As ContextMenuStrip
        Dim oStrip As New ContextMenuStrip
        ' The order of this array fixes the item indexes. z_YbEnable addresses the first four by
        ' position, so a new item must go after them.
        For Each cText As String In New String() {"打开", "更新当前样板", "改名", "删除", "添加为新样板"}
            oStrip.Items.Add(New ToolStripMenuItem(cText))
        Next
        Return oStrip
    End Function

    ''' <summary>
    ''' 新建信息库的样板菜单项（modCMStripCre_a）所对应的样板信息库文件夹：
    ''' Name 为 "1_学生档案库" 时为 Model_Path(1)\学生档案库，为 "GZ-Shuxue_zy" 时为 Model_Path(Xxk)\GZ-Shuxue_zy
    ''' </summary>
    Public Function ModXxkPath(ByVal oTSMItem As ToolStripMenuItem) As String
        Dim cName As String = oTSMItem.Name
        Dim enType As dllEvrerel_cj.Enums.SjkTYpe = dllEvrerel_cj.Enums.SjkTYpe.Xxk
        ' Only a single leading digit followed by "_" selects the type. "1_学生档案库" gives type 1 and
        ' name "学生档案库". "GZ-Shuxue_zy" does not start with a digit, so it keeps the Xxk type and
        ' its full name. "12_x" also stays Xxk, because its second character is not "_".
        If cName.Length > 2 AndAlso Char.IsDigit(cName(0)) AndAlso cName(1) = "_"c Then
            enType = CType(CInt(Val(cName.Substring(0, 1))), dllEvrerel_cj.Enums.SjkTYpe)
            cName = cName.Substring(2)
        End If
        Return dllEvrerel_cj2.modGloba2.Model_Path(enType) & "\" & cName
    End Function
End Module
