' Builds the context menu shown when a new information library is created. It holds a disabled
' title and separator-grouped library entries. It also holds two question-bank and two
' resource-bank entries, each with a subject submenu, and a closing template entry. z_XxkStripAdd
' prefixes each library entry name with the sort number and "_", and z_ModXxkEnable later reads
' that first character back as the database type, so the naming and the enablement check depend on
' each other. Bank entries skip that check and get their subjects from z_TkItemAdd, which builds
' the item names from the parent name's ending and a stage prefix.
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modEvrerelJudge

Public Class modCMStripCre_a
    Public Shared Sub z_XxkStripAdd(ByVal oXxkStrip As modXxkCMStripCrea.claXxkCMStrip)
        Dim cHeadname As String, oTSMItem1 As System.Windows.Forms.ToolStripMenuItem
        Dim oTSeparator1 As System.Windows.Forms.ToolStripSeparator
        Dim nXxkSort As Integer
        ' The sort number becomes the one-character name prefix that z_ModXxkEnable parses back.
        ' With 1 every library entry is named "1_…"; a number of two or more digits would leave
        ' only its first digit to be read.
        nXxkSort = 1
        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        ' The heading has no numeric prefix and is disabled up front, so it is never passed to
        ' z_ModXxkEnable.
        oTSMItem1.Name = "_Title"
        oTSMItem1.Text = "选择新建信息库的样式"
        oTSMItem1.Enabled = False
        oXxkStrip.Items.Add(oTSMItem1)
        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)
        '//////////////////////////////////////_dat
        cHeadname = nXxkSort.ToString & "_"


        '//////////////////////////////////////_dat
        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "个人信息管理库"
        oTSMItem1.Text = "个人信息管理库"
        ' Name must be set before this call, because z_ModXxkEnable derives both the library path
        ' lookup and the database type from the item's Name.
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)

        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "学生档案库"
        oTSMItem1.Text = "学生档案库"
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "学费管理库"
        oTSMItem1.Text = "学费管理库"
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)


        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "学生考试成绩库"
        oTSMItem1.Text = "学生考试成绩库"
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)


        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "试卷及作业库"
        oTSMItem1.Text = "试卷及作业库"
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "自定义题库"
        oTSMItem1.Text = "自定义题库"
        oTSMItem1.Enabled = z_ModXxkEnable(oTSMItem1)
        oXxkStrip.Items.Add(oTSMItem1)

        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        ' Bank entries are not passed through z_ModXxkEnable, so they keep the default Enabled
        ' value of a new ToolStripMenuItem. Name must be set first because z_TkItemAdd reads its
        ' last two characters: "Cztk" ends in "tk".
        oTSMItem1.Name = cHeadname & "Cztk"
        oTSMItem1.Text = "初中题库"
        z_TkItemAdd(oTSMItem1, "CZ")
        oXxkStrip.Items.Add(oTSMItem1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "Gztk"
        oTSMItem1.Text = "高中题库"
        z_TkItemAdd(oTSMItem1, "GZ")
        oXxkStrip.Items.Add(oTSMItem1)

        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        ' "CzZyk" ends in "yk", not "tk", so z_TkItemAdd gives its subjects the "_zy" suffix, for
        ' example "CZ-Shuxue_zy".
        oTSMItem1.Name = cHeadname & "CzZyk"
        oTSMItem1.Text = "初中资源库"
        z_TkItemAdd(oTSMItem1, "CZ")
        oXxkStrip.Items.Add(oTSMItem1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        oTSMItem1.Name = cHeadname & "GzZyk"
        oTSMItem1.Text = "高中资源库"
        z_TkItemAdd(oTSMItem1, "GZ")
        oXxkStrip.Items.Add(oTSMItem1)

        oTSeparator1 = New System.Windows.Forms.ToolStripSeparator
        oXxkStrip.Items.Add(oTSeparator1)

        oTSMItem1 = New System.Windows.Forms.ToolStripMenuItem
        ' The template entry has no digit prefix and gets no enablement check, so its state is
        ' left as created.
        oTSMItem1.Name = "__以当前行信息库为模板"
        oTSMItem1.Text = "以当前行信息库为模板"
        oXxkStrip.Items.Add(oTSMItem1)

    End Sub


    ''' <summary>
    ''' Decides whether a library entry is enabled by asking IsLocalXxk about the path resolved for
    ''' the item and the database type encoded in the first character of its name.
    ''' </summary>
    Private Shared Function z_ModXxkEnable(ByVal oTSMItem As Windows.Forms.ToolStripMenuItem) As Boolean
        Dim cModXxkPath As String = modCMStripCrea.ModXxkPath(oTSMItem)
        ' Val on the first character: "1_学生档案库" gives "1", which becomes 1 and is cast to SjkTYpe
        ' 1. A non-digit first character gives 0.
        Dim nSjkLx As Integer = CInt(Val(oTSMItem.Name.Substring(0, 1)))

        Return IsLocalXxk(cModXxkPath, CType(nSjkLx, SjkTYpe))

    End Function

    ''' <summary>
    ''' Fills a bank entry's dropdown with nine subject items named
    ''' "&lt;stage&gt;-&lt;Subject&gt;&lt;suffix&gt;". Disabled entries instead get an empty
    ''' dropdown and no subjects.
    ''' </summary>
    Private Shared Sub z_TkItemAdd(ByVal oTSMItem1 As System.Windows.Forms.ToolStripMenuItem, ByVal cItemMc_pre As String)
        Dim cHz1 As String = "", cPc1 As String = ""
        Dim nInd As Integer, oTSMIt2 As System.Windows.Forms.ToolStripMenuItem
        If oTSMItem1.Enabled = False Then
            oTSMItem1.DropDown = New System.Windows.Forms.ToolStripDropDownMenu   'Mono: Nothing 会出错，以空的下拉菜单代替
            Return
        End If
        ' The two-character name ending picks the variant. Names ending in "tk" (any case) are
        ' question banks with no suffix ("GZ-Wuli"); any other ending is treated as a resource
        ' bank and gets "_zy" ("GZ-Wuli_zy").
        If oTSMItem1.Name.Substring(oTSMItem1.Name.Length - 2).ToLower = "tk" Then
            ' Both branches pad the display text with the same two spaces, so only the item names
            ' differ between banks and resource banks.
            cHz1 = "" : cPc1 = "  "
        Else
            cHz1 = "_zy" : cPc1 = "  "
        End If

        nInd = 0
        ' The default dropdown is replaced by a claXxkCMStrip built with (0, 0) before any subject
        ' is added, so every subject item lands in that strip.
        oTSMItem1.DropDown = New modXxkCMStripCrea.claXxkCMStrip(0, nInd)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Yuwen" & cHz1
        oTSMIt2.Text = "语文" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Shuxue" & cHz1
        oTSMIt2.Text = "数学" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Yingyu" & cHz1
        oTSMIt2.Text = "英语" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)


        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Wuli" & cHz1
        oTSMIt2.Text = "物理" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Huaxue" & cHz1
        oTSMIt2.Text = "化学" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Shengwu" & cHz1
        oTSMIt2.Text = "生物" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Dili" & cHz1
        oTSMIt2.Text = "地理" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Lishi" & cHz1
        oTSMIt2.Text = "历史" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

        oTSMIt2 = New System.Windows.Forms.ToolStripMenuItem
        oTSMIt2.Name = cItemMc_pre & "-Zhengzhi" & cHz1
        oTSMIt2.Text = "政治" & cPc1
        oTSMItem1.DropDownItems.Add(oTSMIt2)

    End Sub

End Class
