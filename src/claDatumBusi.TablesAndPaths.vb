' Shared helpers that create, fill and drop the per-library field tables, split a library path
' into web service and data parts, and run queries against the library that a wj8 row view
' describes. CreaTb_sq picks a sample project from a Wj5 view and clears earlier data with
' DeleTb_sq. It then copies the sample's wj1b and wj2 rows under the new bmc through AddXmSet_sq,
' and builds the wj1_<xxkbh> table from the copied wj1b field rows. GetXxkTable, GetDataSet and
' GetXmDataSet each derive the access string (z_GetXxkMM), the split path (SplitXxkLj) and the
' connection parameters from the same row view. SplitXxkLj also caches a relative path in the
' row's Tmp_cXxkRelaPath column the first time it needs one.
Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class claDatumBusi
    '************************************************************静态方法（以下为 xxk 内部自行操作）

    '--------------------------------------------------------------------------------------------静态方法（操作动态创建资料数据表）
    '创建和删除动态资料表(静态方法）（因为需要考虑数据结构兼容，所以仿照claJldw类的相关函数编写。） ------------------10.12.25
    Public Shared Function UpdateRow_sq(ByVal TbName_sq As String, ByVal oRow_sq As System.Data.DataRow, ByVal oRow0 As System.Data.DataRow, ByVal cRqsj As String) As Integer
        '修改动态创建的资料数据表中的 Row --公共函数 ----11.01.29
        Dim cSqlComm As String
        ' Built by UpdateFdValExpe from the row, with bmc, rqsj, wjzy and filenames left out; an
        ' empty result means no column needs writing.
        Dim cFdsValExpe As String

        ' The function returns the row count reported by ChangeJlTable, so 0 here means nothing
        ' was written.
        UpdateRow_sq = 0
        '拷贝公共的 FieldValue
        DataBase.RowDataCopy(oRow_sq, oRow0, "bmc,rqsj,wjzy,")

        '拷贝需要更新的 FieldValue，并返回表达式
        cFdsValExpe = DataBase.UpdateFdValExpe(oRow_sq, "bmc,rqsj,wjzy,filenames,") '注意，这里不能有文件名！！！
        ' Returning here sends no SQL at all, so a row whose only change is in filenames is not
        ' written either.
        If cFdsValExpe = "" Then Exit Function '说明没有任何需要更新的栏目

        ' The row is found by rqsj alone. Single quotes in cRqsj are doubled so the literal stays
        ' closed; for example a'b becomes 'a''b'.
        cSqlComm = "Update " & TbName_sq & " Set " & cFdsValExpe & " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
        ' A non-positive count stops the method below, so filenames is only written when the main
        ' update reached a row.
        UpdateRow_sq = ChangeJlTable(cSqlComm)

        '更新包含文件名列的字符串
        If UpdateRow_sq <= 0 Then Exit Function
        ' Reading the Original version requires the row to have one, so oRow_sq must not be a
        ' newly added row. Object.Equals also treats two DBNull values as equal, so an unchanged
        ' null needs no second command.
        If Not Object.Equals(oRow_sq("filenames"), oRow_sq("filenames", DataRowVersion.Original)) Then
            '，为了修改前显示原来的文件名，所以在actXxk1中不更新filenames的Value
            cSqlComm = "Update " & TbName_sq & " Set filenames= ? Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
            ' The file names go in as a parameter of the ? placeholder, and the return value
            ' becomes this second command's count.
            UpdateRow_sq = ChangeJlTable(cSqlComm, oRow_sq("filenames").ToString())
        End If
    End Function
    '在 wj1b表中已经添加好了一个项目条目（具有对应的bmc号），然后创建相应Wj1_99表----10.11.23
    '改写　　wbh--去除　--10.12.29
    '包含了 Wj2数据
    Public Shared Function CreaTb_sq(ByVal oWj8RowV As System.Data.DataRowView) As String
        '参数oWj8RowV中的bmc用于创建表
        Dim oWj5View As System.Data.DataView
        ' Stays Nothing when no row qualifies, which makes the private overload return its error
        ' text.
        Dim cBmc_yb As String '样本项目标识--将被创建的表结构和该表的表结构相似（属性列）

        '从包含了pssz在wj5View中，取出一个项目的bmc，作为样本项目
        oWj5View = modXxkCMStripAcce.GetWj5View(CInt(oWj8RowV("xxkbh")))
        ' Falls back to reading the Wj5 view straight from the library when the strip module has
        ' none cached for this xxkbh.
        If oWj5View Is Nothing Then  '保证获得 Wj5View
            oWj5View = GetWj5View(oWj8RowV)
        End If

        ' Reset before the search so that a missing or empty view is passed on as Nothing.
        cBmc_yb = Nothing
        If Not oWj5View Is Nothing AndAlso oWj5View.Count > 0 Then
            Dim oView_yb As System.Data.DataRowView
            Dim cBmc_tmp As String
            '需要选择一个排序最靠前，sjkcz>0的项目
            For Each oView_yb In oWj5View
                ' Val of a non-numeric bmc is 0, so such a bmc passes the below-900 test; "12"
                ' qualifies, while "998" and "999" do not.
                cBmc_tmp = oView_yb("bmc").ToString().Trim()
                '注意，以下选择的  cBmc_yb  须非常在意！
                If oView_yb("XmQx_i") >= XmAccessQx.QueryRt AndAlso _
                    oView_yb("bzx") <> 1 AndAlso Val(cBmc_tmp) < 900 Then
                    ' The first row in view order wins. It needs XmQx_i of at least QueryRt and
                    ' bzx other than 1; with the fallback view that order is ascending xmsx.
                    cBmc_yb = cBmc_tmp
                    Exit For
                End If
            Next
        End If

        ' The private overload performs the whole creation; this overload only chooses the sample
        ' bmc.
        Return CreaTb_sq(oWj8RowV, cBmc_yb)

    End Function
    '--------------------------------------------------------------------------------------------样板工程模式下的，创建Wj1_999和删除TbName1_999--------10.12.25
    '参数TbName_l--在创建表时使用
    Private Shared Function CreaTb_sq(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc_yb As String) As String
        '创建表命令也写在单独的函数CreaTable里面，表名为 wj1_999,处理属性部分
        Dim cErr As String = ""
        Dim cSqlComm_l As String
        Dim cBmc_l As String
        Dim nXxkbh_l As Integer
        Dim oTable_w1b_l As System.Data.DataTable

        ' The xxkbh is used both as the suffix of the new wj1_ table and as the bmc written into
        ' the copied wj1b and wj2 rows.
        nXxkbh_l = oWj8RowV("xxkbh")

        '注意：该库被删除（在xxkpcl中建立的同名库被删除）的时候，下面的命令要同时执行
        '先删除数据，确保静态函数可以顺利添加数据
        DeleTb_sq(nXxkbh_l)

        ' This check runs after DeleTb_sq, so when it fails the earlier wj1_ table and the wj1b
        ' and wj2 rows for this xxkbh are already gone.
        If cBmc_yb Is Nothing OrElse cBmc_yb = "" Then
            Return "claDatumBusi.CreaTb_sq --项目标识有误！" '正常情况下不会出现这种情况，因为刚刚添加了一个项目（通过actFlfWj2.vb，创建了包含该项目的目录）
        End If

        '创建 Wj1b项属性条目
        '相较于Add_sq（），这里要处理 Wj1b ------11.01.27
        cErr = AddXmSet_sq(oWj8RowV, cBmc_yb, "Wj1b")
        ' The wj1b copy must succeed before wj2 is copied. Rows already added are not removed when
        ' a later step fails.
        If cErr <> "" Then Return cErr

        ' Copies the sample's wj2 rows the same way, using bkey instead of uniquekey as the key
        ' column.
        cErr = AddXmSet_sq(oWj8RowV, cBmc_yb, "Wj2")
        If cErr <> "" Then Return cErr


        '载入最新页面(后台载入),为了得到缺省值而已
        '注意，页面的刷新顺序非常重要！为此，必须刷新整个窗体。这时，直接创建整个窗体的命令。---10.12.26
        Dim oCMStripFl As modXxkCMStripCrea.claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(CInt(oWj8RowV("xxkbh")))
        ' Refreshes the whole strip with "998" so that default field values exist before the wj1b
        ' rows are read back below.
        modXxkCMStripAcce.FrashFlCMStrip(False, "998", oCMStripFl)   '为了获得缺省字段值
        ' Equals the bmc that AddXmSet_sq just wrote, so the query reads back the freshly copied
        ' field rows.
        cBmc_l = oWj8RowV("xxkbh").ToString

        '为了获得有关 属性的大致信息（主要是字段信息），需要访问网络（已经访问过）。
        cSqlComm_l = "Select * From wj1b Where bmc='" & cBmc_l & "'"
        ' Read through GetJlTable rather than the library connection used for the copy.
        oTable_w1b_l = GetJlTable("wj1b", cSqlComm_l)
        ' With no field rows there is nothing to build a CREATE command from, so an error text is
        ' returned.
        If oTable_w1b_l Is Nothing OrElse oTable_w1b_l.Rows.Count <= 0 Then
            Return "claDatumBusi.CreaTb_sq --字段设置表wj1b中不包含‘书签’项目的字段记录！"
        End If

        ' Wj1CreateStr turns the wj1b field rows into the command that creates the table named
        ' after the xxkbh.
        cSqlComm_l = DataBase.Wj1CreateStr(oTable_w1b_l, nXxkbh_l.ToString)
        ' The result of the create command is not checked.
        ChangeJlTable(cSqlComm_l)

        ' cErr is still "" at this point, so reaching here reports success.
        Return cErr

    End Function
    '--------------------------------------------------------------------------------------------删除数据--------10.12.26
    Public Shared Sub DeleTb_sq(ByVal nXxkbh As Integer)
        Dim cSqlComm As String
        Dim cTbName As String
        Dim cBmc As String

        ' For xxkbh 57 the commands become Drop Table wj1_57 and two deletes with bmc='57'.
        cBmc = nXxkbh.ToString()

        cTbName = "wj1_" & cBmc
        cSqlComm = "Drop Table " & cTbName
        ' The return value is not checked before the wj1b and wj2 deletes run.
        ChangeJlTable(cSqlComm)

        cTbName = "wj1b"
        cSqlComm = "Delete From " & cTbName & " Where bmc='" & cBmc & "'"
        ChangeJlTable(cSqlComm)

        cTbName = "wj2"
        cSqlComm = "Delete From " & cTbName & " Where bmc='" & cBmc & "'"
        ChangeJlTable(cSqlComm)

    End Sub

    '设定字段信息数据表，静态方法（因为需要考虑数据结构，所以仿照claJldw类的函数编写。数据结构必须是Wj1b, Wj2） --------------10.11.30 
    ' cBmc_mod--模块部门号

    Private Shared Function AddXmSet_sq(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc_mod As String, ByVal cTbName1 As String) As String
        '通过该方法，先创建临时表结构 Wj1b， 再向wj1b添加实际的任务条目

        '实现命令：
        '       Select * From Wj1b Where bmc='999' --XxkMM_sq, cConnPara_sq, cXxklj_sq, 
        '       Select * From Wj2 Where bmc='999' --XxkMM_sq, cConnPara_sq, cXxklj_sq,
        Dim cErr As String = ""
        ' Holds the select that fetches the sample rows.
        Dim cSqlComm As String '对于wj2,由于其bkey不能为 GUID，所以需要手动处理
        ' The bmc given to every copied row.
        Dim cBmc_xxk As String = oWj8RowV("xxkbh").ToString
        Dim nAddReturn As Integer
        Dim nNo As Integer
        Dim oTable_mod As System.Data.DataTable '样板工程中查询到的数据表
        Dim oRowNew As System.Data.DataRow
        ' Base for the new keys. Each copied row gets this base plus its 1-based position.
        Dim nUnique As Long
        Dim cFdUnique As String

        '获取样板工程，记录
        cSqlComm = "Select * From " & cTbName1 & " Where bmc='" & cBmc_mod & "'"
        ' The sample rows are read through the library's own connection, derived from the row
        ' view.
        oTable_mod = GetXxkTable(cTbName1, oWj8RowV, cSqlComm)

        ' Nothing means the query itself failed; an empty table means the sample has no rows.
        If oTable_mod Is Nothing Then
            Return "claDatumBusi.AddXmSet_sq --字段设置表有误！"
        End If
        If oTable_mod.Rows.Count <= 0 Then
            Return "claDatumBusi.AddXmSet_sq --样板项目 " & cBmc_mod & " 中没有属性字段记录！"
        End If


        ' The table name is compared in upper case, so "Wj2" and "wj2" both use bkey, and any
        ' other name uses uniquekey.
        If cTbName1.ToUpper() = "WJ2" Then
            cFdUnique = "bkey"
        Else
            cFdUnique = "uniquekey"
        End If

        '创建新记录
        nUnique = namEnvironment.UniqueLong()
        ' Counts the rows so that each gets a distinct key. For a base of 1000 and three rows the
        ' keys come from 1001, 1002 and 1003.
        nNo = 0
        For Each oRowNew In oTable_mod.Rows
            nNo += 1
            '对于序号老版本 wj1和wj2的 uniquekey字段 都与其他表共同使用，uniquekey和bkey都是 长整数，不再是 GUID ------11.1.06
            oRowNew(cFdUnique) = UniqueStr2(nUnique + nNo)

            ' Only the key and bmc change, so every other column keeps the sample project's value.
            oRowNew("bmc") = cBmc_xxk

        Next

        '添加条目（将 DataTable里面的数据 追加到 数据库后台）
        If z_JLConn() Then
            '在Sql模式下，可能有 dwbh
            '  注意：默认值已经初步设置，而且必要的字段也已经设置
            nAddReturn = DatumDea_s.AddFromTable(zo_JLConnObj, cTbName1, oTable_mod)
        Else
            ' Outside JL connection mode the rows go to the database at the shared data path.
            Dim cConnPara_s As String = SjjConnPara_jh(shaDataConllPath) '创建属性表有唯一的一个怪物：xkb.mdb
            nAddReturn = DatumDea_s.AddFromTable(cConnPara_s, cTbName1, oTable_mod)
        End If

        ' Any non-positive count from AddFromTable is reported as a failure.
        If nAddReturn <= 0 Then
            cErr = "claDatumBusi.AddXmSet_sq --添加数据有误！"
        End If

        Return cErr

    End Function
    '为所创建的项目，创建源 wj2一个条目，但该条目属性部分没有可以在前台看到的信息---11.01.19
    Private Shared Function AddWj2_sq(ByVal oWj8RowV As System.Data.DataRowView) As String

        ' Empty means success to the caller.
        Dim cErr As String = ""
        Dim cSqlComm As String '对于wj2,由于其bkey不能为 GUID，所以需要手动处理
        Dim cBmc_xxk As String
        Dim cTbName1 As String

        Dim oTable_fresh As System.Data.DataTable '创建的新数据表
        Dim oRowNew As System.Data.DataRow
        Dim nAddReturn As Integer
        Dim nUnique As Long

        ' The bmc given to both new wj2 rows.
        cBmc_xxk = oWj8RowV("xxkbh").ToString
        '获取新记录（创建新表）
        cTbName1 = "wj2"
        ' "Where 1=2" matches no row, so only the column layout of wj2 comes back.
        cSqlComm = "Select * From " & cTbName1 & " Where 1=2"
        oTable_fresh = GetXxkTable(cTbName1, oWj8RowV, cSqlComm)
        ' Nothing means the schema query failed.
        If oTable_fresh Is Nothing Then
            Return "claDatumBusi.Addwj2_sq --字段设置表wj2有误！"
        End If

        ' The two rows get keys from the base and the base plus 1.
        nUnique = namEnvironment.UniqueLong()
        For i As Integer = 0 To 1 '最后结果里面，wj2应该有两个条目
            oRowNew = oTable_fresh.NewRow
            oRowNew("bkey") = UniqueStr2(nUnique + i)
            oRowNew("bmc") = cBmc_xxk
            If i = 0 Then
                ' The first row has empty wjfl and flsx values.
                oRowNew("flsm") = "不分类型" : oRowNew("wjfl") = "" : oRowNew("flsx") = ""
            Else
                ' The second row stores "zzzzzz" in wjfl and flsx.
                oRowNew("flsm") = "废纸篓" : oRowNew("wjfl") = "zzzzzz" : oRowNew("flsx") = "zzzzzz"
            End If

            ' Rows are added as new, so AddFromTable sees both as pending inserts.
            oTable_fresh.Rows.Add(oRowNew)
        Next

        '添加条目（将 DataTable里面的数据 追加到 数据库后台）
        If z_JLConn() Then
            '在Sql模式下，可能有 dwbh
            '  注意：默认值已经初步设置，而且必要的字段也已经设置
            nAddReturn = DatumDea_s.AddFromTable(zo_JLConnObj, cTbName1, oTable_fresh)
        Else
            Dim cConnPara_s As String = SjjConnPara_jh(shaDataConllPath) '创建属性表有唯一的一个怪物：xkb.mdb
            nAddReturn = DatumDea_s.AddFromTable(cConnPara_s, cTbName1, oTable_fresh)
        End If

        ' Any non-positive count from AddFromTable is reported as a failure.
        If nAddReturn <= 0 Then
            cErr = "claDatumBusi.Addwj2_sq --添加数据有误！"
        End If

        Return cErr

    End Function

    ''' <summary>
    ''' cSqlCommand is ByRef, so a rewritten command is returned to the caller through it.
    ''' </summary>
    Private Shared Function IsSqlComm_sq(ByRef cSqlCommand As String, ByVal cXxkbh1 As String) As Boolean
        'wj1_998--操作该表的所有操作，都要转向临时库
        Dim cTbNames As String()
        Dim cTbName_lst As String
        Dim nTb1 As Integer

        ' Only commands that touch wj2 or wj1b are considered for rewriting.
        IsSqlComm_sq = False '标记，是否程序指挥的 wj1_998 命令（用于下面的条件）

        ' The spaces around each name make " Wj2 " match only a whole table name and not, for
        ' example, wj2x.
        cTbNames = New String() {" Wj2 ", " Wj1b "}
        ' The table-list portion of the command is what the names are searched in.
        cTbName_lst = DatumDea_.ExtractFromSQL(cSqlCommand, 2) '"from wj3c"
        '首先，判断是否包含所有 正在创建的属性表 表名
        For nTb1 = 0 To cTbNames.Length - 1
            ' Matching ignores case, so " WJ1B " also counts.
            If cTbName_lst.IndexOf(cTbNames(nTb1), StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                IsSqlComm_sq = True
                Exit For
            End If
        Next

        ' Commands on other tables return False unchanged.
        If Not IsSqlComm_sq Then Return False

        '2、语法分析，简单处理  添加命令中的 bmc='998','wj1_998也是主要的，临时变化部分的。
        If cSqlCommand.StartsWith("Insert into ", StringComparison.CurrentCultureIgnoreCase) AndAlso
                cSqlCommand.IndexOf(" bmc) Values (", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            '绝对假定，在最后 Values 括号内的为部门号，直接截取字符串以下部分 "'998')",其他不动  --注意，字符串 998 可以改变！！！
            If cSqlCommand.Substring(cSqlCommand.Length - "'998')".Length) = "'998')" Then
                ' Replace swaps every "'998')" in the text, not just the last one. With cXxkbh1
                ' "57", "... bmc) Values ('a','998')" becomes "... Values ('a','57')".
                cSqlCommand = cSqlCommand.Replace("'998')", "'" & cXxkbh1 & "')")
                Return True
            End If
        ElseIf cSqlCommand.IndexOf(" bmc='998'", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            ' Only the first " bmc='998'" is rewritten; any later occurrence stays as it is.
            Dim nPo As Integer = cSqlCommand.IndexOf(" bmc='998'", StringComparison.CurrentCultureIgnoreCase)
            cSqlCommand = cSqlCommand.Substring(0, nPo) &
                    " bmc='" & cXxkbh1 & "'" & cSqlCommand.Substring(nPo + " bmc='998'".Length)
            ' True tells the caller that the command now targets cXxkbh1.
            Return True
        End If

        ' Reached for an insert that does not end in '998'), because the ElseIf branch is not
        ' tried after the insert test matches.
        Return False

    End Function

    '--------------------------------------------------------------------------------------------静态方法（xxkc工程内部自行操作）


    '--------------------------------------------------------------------------------------------获取XxkMM
    Private Shared Function z_GetXxkMM(ByVal oWj8RowV As System.Data.DataRowView) As String
        'Yhname, AccessMm -"~,~", DaType_n --在整个xxk程序中，数据类型都必须为处理后的DaType_n------10.07.06
        Dim cYhname, cAcceMm As String
        ' A user name or AccessMm value containing an apostrophe is replaced by an empty string
        ' before joining.
        cYhname = oWj8RowV("Yhname").ToString.Trim
        If cYhname.IndexOf("'") >= 0 Then cYhname = ""
        cAcceMm = oWj8RowV("AccessMm").ToString.Trim
        If cAcceMm.IndexOf("'") >= 0 Then cAcceMm = ""
        ' Yields, for example, "abc~,~x~,~2" for Yhname abc, AccessMm x and DaType_n 2.
        Return cYhname & "~,~" & cAcceMm & "~,~" & oWj8RowV("DaType_n").ToString
    End Function

    ''' <summary>
    ''' Writes Tmp_nXxkQx and Tmp_nYhcan into the given row view and returns that same row view.
    ''' </summary>
    Private Shared Function GetWjmmWj6RowV(ByVal cXxkMM As String, ByVal cConnPara_jh As String, ByVal cUrlDatumFile As String, ByVal oRowView As System.Data.DataRowView) As System.Data.DataRowView
        '登录后，或定时。保持"wj8", "wj7b".修改单行的 Tmp_nYhcan, Tmp_nXxkQx
        ' 对于 desktop 和 article 程序：作用：将 xxk 的安全字段扔到 ClassXxkAa 内，使用缓冲
        '在 xxkClassPcl 中：作用：主要是临时传递访问码计算函数所需要的两个安全字段，保证 资料库 前台操作的 实时性
        '安全码，可以区分服务器工程和路径工程   required 
        Dim cSqlComm_yh As String
        Dim cTbName_aa As String
        Dim cUserWhereBeta As String
        Dim cUserNa As String
        Dim cAcceMm As String
        Dim nXxkQx_i As XxkAccessQx, nYhcan_i As Yhcan
        Dim oView_aa As System.Data.DataView
        Dim oRowView_w7 As System.Data.DataRowView

        '处理：取“管理员身份”
        cUserNa = ""
        cAcceMm = ""
        ' Splits the combined access string back into the user name and AccessMm used in the
        ' YhCode query.
        DatumDea_.z_SplitXxkMm(cXxkMM, cUserNa, cAcceMm)
        '注意：只有一般用户才有权限出现在  "YhCode"中
        cSqlComm_yh = "Select GroupId, Yhcan_i From YhCode Where Yhname='" & Replace(cUserNa, "'", "''") & "' and AccessMm='" & Replace(cAcceMm, "'", "''") & "' and IsForbid_i=0"
        ' Only rows with IsForbid_i=0 can match, so a forbidden user falls back to the defaults
        ' below.
        cTbName_aa = "YhCode"
        cUserWhereBeta = ""
        ' The defaults are kept when no YhCode row matches: no access and LocationGz.
        nXxkQx_i = Enums.XxkAccessQx.None
        nYhcan_i = Enums.Yhcan.LocationGz '归属部门的等同为 LocationGz
        ' An empty sort field gives the table's DefaultView.
        oView_aa = CreaTbView(cXxkMM, cConnPara_jh, cUrlDatumFile, cSqlComm_yh, cTbName_aa, cUserWhereBeta)
        If Not oView_aa Is Nothing AndAlso oView_aa.Count > 0 Then
            ' An empty key field makes GetRowView return the first row of the view.
            oRowView_w7 = GetRowView(oView_aa, "", "")
            ' The GroupId text is mapped to an access level by DatumDea_.
            nXxkQx_i = DatumDea_.z_GroupIdToXxkQx(oRowView_w7("GroupId").ToString.Trim())
            nYhcan_i = CType(oRowView_w7("Yhcan_i"), Yhcan)
        End If
        ' These writes only cache the computed rights on the row.
        oRowView("Tmp_nXxkQx") = nXxkQx_i
        oRowView("Tmp_nYhcan") = nYhcan_i

        ' Accepting the changes leaves the row Unchanged, so the cached values never show up as
        ' pending edits.
        oRowView.Row.AcceptChanges()

        Return oRowView

    End Function


    Private Shared Function GetWebPath(ByVal cUrlDatumFile As String) As String
        '适用于处理 creata..asmx
        '获取 UrlDatumFile 的目录部分--最后一个“/”以前的部分
        Dim nPos As Integer
        ' A forward slash is preferred, and a backslash is used only when the text has no slash.
        nPos = cUrlDatumFile.LastIndexOf("/")
        If nPos = -1 Then
            nPos = cUrlDatumFile.LastIndexOf("\")
        End If
        ' For "srv/a/WebDatumDeal.asmx" the result is "srv/a". With neither separator, nPos stays
        ' -1 and Substring throws.
        GetWebPath = cUrlDatumFile.Substring(0, nPos)
    End Function

    ''' <summary>
    ''' Turns every row into an Insert command for cTbName and sends them all in one ChangeTable
    ''' call.
    ''' </summary>
    Private Shared Function AddFromTable(ByVal oWj8RowV As System.Data.DataRowView, ByVal oTable0 As System.Data.DataTable, ByVal cTbName As String, ByVal cNoFields As String) As String
        Dim cFdsVal_i As String
        Dim nCount_i As Integer, nMaxCount_i As Integer
        Dim cSqlArr_i() As String
        Dim oRow As System.Data.DataRow

        ' A null or empty table returns a fixed message and sends nothing.
        If oTable0 Is Nothing OrElse oTable0.Rows.Count <= 0 Then Return "无数据"

        '将数据部分转化为 Insert 命令（通过taExpression中的函数）
        nMaxCount_i = oTable0.Rows.Count - 1
        ' The array is sized to the row count, with one command per row.
        ReDim cSqlArr_i(nMaxCount_i)
        nCount_i = -1
        For Each oRow In oTable0.Rows
            ' Fields listed in cNoFields are left out of each insert expression.
            cFdsVal_i = DataBase.InsertFdValExpe(oRow, cNoFields)
            nCount_i = nCount_i + 1
            cSqlArr_i(nCount_i) = "Insert into " & cTbName & " " & cFdsVal_i
        Next

        ' Returns the string that ChangeTable produces for the whole batch.
        Return ChangeTable(oWj8RowV, cSqlArr_i, DatumOperDetail.Update)
    End Function
    'xxk内部自行操作
    Private Shared Sub z_ChecYhzFwqx_bmc(ByVal oWj8RowV As System.Data.DataRowView, ByVal nXxkQx As XxkAccessQx, ByVal oWj5Table1 As System.Data.DataTable)
        ''clsVersion  0
        ''update  Tmp_nXxkQx参数的支持                        20.08.03
        ''update  将检查结果，返回给 oWj5Table1             20.07.31
        ''update  检查所有部门，schooli
        ''创建 14.07.07
        '-----------------------------------------------------------------------------------------------
        '以下，已经获得了 nXxkQx
        '那么，需要在此 检查 和 修改 YhzFwqx 表的条目      -----16.01.15
        '注意，到目前，根本没有将  bcheck4str --- 放在Wj8.. 表格之内！-------11.10.28
        Dim j As Integer
        ' One Delete command per collected key.
        Dim cSqlArr_k() As String, cSqlComm_tmp As String
        Dim cResult_j As String
        Dim oRowT_uk As System.Data.DataRow, oRows_bmc() As System.Data.DataRow
        Dim cBmcStr As String
        Dim cUniqueKey() As String
        Dim nUniqueKNum As Integer

        ' The checks below require a table that has rows and a Uniquekey column.
        If oWj5Table1 Is Nothing Then Exit Sub
        If oWj5Table1.Rows.Count <= 0 Then Exit Sub
        If Not oWj5Table1.Columns.Contains("Uniquekey") Then Exit Sub '目前一个权限部分没有Uniquekey值

        ' Collects the Uniquekey values of the duplicate rows that are removed.
        cUniqueKey = Nothing : nUniqueKNum = 0 '注意，少数可能有问题，只需要去1个就可以了
        '由于存在相同部门号的情况，所以不要过滤 bmc 重复的情况，注意：是整个“Wj5表”的情况 ver=11.06.08
        oWj5Table1.AcceptChanges()
        For Each oRowT_uk In oWj5Table1.Rows
            '这种情况下，由于显示时加载的原因，nRowKey不可以用于在数据层查询，同理，权限表中的Uniquekey也可以用于oWj5表中的查询
            cBmcStr = "bmc='" + oRowT_uk("bmc").trim + "'" '考虑到系统xxk不确定性，最好不要使用uniquekey 使xxk数据更清晰。
            ' Select skips rows already marked Deleted. For three rows with the same bmc, the
            ' first and second are deleted and the third is kept.
            oRows_bmc = oWj5Table1.Select(cBmcStr)
            '不为空，且表明冲突（有相同的bmc记录，在此只有相同 bmc下的项目才是我们希望删除的）。
            If Not oRows_bmc Is Nothing AndAlso oRows_bmc.Length >= 2 Then
                ' Rows with a null Uniquekey are never deleted, but they still count toward the
                ' two-or-more test.
                If oRowT_uk("Uniquekey") IsNot System.DBNull.Value Then
                    ' The key array grows by one slot for each removed row.
                    ReDim Preserve cUniqueKey(nUniqueKNum)
                    cUniqueKey(nUniqueKNum) = oRowT_uk("Uniquekey").trim
                    nUniqueKNum += 1
                    oRowT_uk.Delete()
                End If
            End If

        Next

        If nUniqueKNum > 0 Then
            ' Accepting removes the deleted rows, so the caller's table no longer holds the
            ' duplicates.
            oWj5Table1.AcceptChanges() '提交影响，为了后面更新 -----------------------------------------10.11.26  
            '  由于 Wj8.wj8pssz 中包含 权限字段(强调，oWj8RowV 是旧值)，所以需要在finall中更新表 YhzFwqx！！
            If nXxkQx = XxkAccessQx.QueryRt Then '不再进行共享权限的 检查
                ' Keys are copied from cUniqueKey into quoted Delete commands.
                ReDim cSqlArr_k(nUniqueKNum - 1)
                cSqlComm_tmp = "Delete From YhzFwqx Where Uniquekey='"
                For j = 0 To nUniqueKNum - 1
                    cSqlArr_k(j) = cSqlComm_tmp & cUniqueKey(j) & "'"
                Next
                ' The batch result is stored but not checked.
                cResult_j = ChangeTable(oWj8RowV, cSqlArr_k, DatumOperDetail.Update)
            End If
        End If

    End Sub

    Private Shared Function SplitXxkLj_a(ByVal cXxklj As String) As struXxkLj
        Dim cXxkLj1 As String
        Dim oXxkLj_l As struXxkLj
        oXxkLj_l = New struXxkLj
        cXxkLj1 = cXxklj.Trim

        ' The web check picks the parser; the local parser leaves both URL fields empty.
        If modEvrerelJudge.IsWebPath(cXxkLj1) Then
            oXxkLj_l = SplitXxkLj_web(cXxkLj1)
        Else
            oXxkLj_l = SplitXxkLj_Local(cXxkLj1)
        End If
        Return oXxkLj_l
    End Function
    Private Shared Function SplitXxkLj_web(ByVal cXxkLj1 As String) As struXxkLj
        '考虑到：如果用户已经设置则不可以更改，因为这代表一个意思：用户可以改变资料库的存放目录  ------10.12.25
        '分两种情况：改写为 web路径
        Dim oXxkLj_l As struXxkLj
        Dim nPo As Integer

        oXxkLj_l = New struXxkLj
        '第一步：将“路径”切分为 主目录和子路径部分
        Dim cDv As Char = ":"
        ' A last colon beyond index 7 separates the service part from a sub-path. The colon of a
        ' scheme prefix alone sits before index 7.
        nPo = cXxkLj1.LastIndexOf(cDv)
        If nPo > 7 Then
            Dim cUrlFile As String = namStrings.GetLastFgfLeft(cXxkLj1, cDv).Trim
            '给 web模式下的  lsh_zhd排序   ------------11.01.16
            If cUrlFile.Substring(cUrlFile.Length - ".asmx".Length).ToLower = ".asmx" Then
                ' The service file is used as given, and its folder becomes cUrl.
                oXxkLj_l.cUrlDatumFile = cUrlFile
                '------------------------------------------ 回写---------llihe_web----------------
                oXxkLj_l.cUrl = namStrings.GetLastFgfLeft(oXxkLj_l.cUrlDatumFile, "/").Trim
            Else
                '------------------------------------------ 回写---------llihe_web----------------
                '在创建之后，可以在 wj1_999的各个数据操作函数中，给lsh_zhd赋值,默认为当前用户的号码
                oXxkLj_l.cUrlDatumFile = cUrlFile & "/WebDatumDeal.asmx"
                ' A folder URL gets WebDatumDeal.asmx appended as the service file.
                oXxkLj_l.cUrl = cUrlFile '这也意味着 互联网路径（用数据库文件名 ends with .asmx 判定）的主目录部分 需要包含 "/"符号
            End If
            'end--------------------------------------------- 回写---------llihe_web----------------

            oXxkLj_l.cXxkPath = namStrings.GetLastFgfRight(cXxkLj1, cDv).Trim '可能为 ""
        Else

            '第三种：cXxkPath的最后无“/”符号，自动加入。一个路径也没有。
            If cXxkLj1.Substring(cXxkLj1.Length - 1) = "/" Then
                ' One trailing slash is dropped so that the suffix test and the folder split see
                ' the bare path.
                cXxkLj1 = cXxkLj1.Substring(0, cXxkLj1.Length - 1)
            End If
            '第二种：cXxkPath 仅仅包含 xxk数据库文件名 Webdatumdeal.asmx
            If cXxkLj1.Substring(cXxkLj1.Length - 5).ToLower = ".asmx" Then
                ' A path ending in .asmx is taken as the service file, with no library sub-path.
                oXxkLj_l.cUrlDatumFile = cXxkLj1
                '------------------------------------------ 回写---------llihe_web----------------
                '在创建之后，可以在 wj1_999的各个数据操作函数中，给lsh_zhd赋值,默认为当前用户的号码
                oXxkLj_l.cUrl = namStrings.GetLastFgfLeft(oXxkLj_l.cUrlDatumFile, "/").Trim
                oXxkLj_l.cXxkPath = "" '这也意味着 互联网路径（用数据库文件名 ends with .asmx 判定）的主目录部分 需要包含 "/"符号
                'end--------------------------------------------- 回写---------llihe_web----------------
            Else
                '第四种：cXxkPath 仅仅包含 xxk目录部分的web路径
                oXxkLj_l.cUrl = namStrings.GetLastFgfLeft(cXxkLj1, "/").Trim
                ' A directory path gets WebDatumDeal.asmx appended, and its last segment becomes
                ' cXxkPath.
                oXxkLj_l.cUrlDatumFile = oXxkLj_l.cUrl & "/WebDatumDeal.asmx"
                oXxkLj_l.cXxkPath = namStrings.GetLastFgfRight(cXxkLj1, "/")
            End If
        End If

        Return oXxkLj_l

    End Function

    Private Shared Function SplitXxkLj_Local(ByVal cXxklj1 As String) As struXxkLj
        '第五种：形如：C:\dabi_sjj\template\xkb.mdb，自动载入 cXxkPath属性
        Dim oXxkLj_l As struXxkLj
        Dim cDv As Char
        Dim cUrlDatumDefF_s As String

        oXxkLj_l = New struXxkLj
        cDv = ":"
        ' Empty URL fields mark a local library, which is what SplitXxkLj tests.
        oXxkLj_l.cUrlDatumFile = ""
        oXxkLj_l.cUrl = ""

        cUrlDatumDefF_s = namStrings.GetLastFgfLeft(cXxklj1, cDv).Trim '还有一个是  c:就很短。
        ' A short left part such as the drive letter of "C:\x.mdb" keeps the whole text as the
        ' path. A longer one means a later colon, and the right part is appended after a
        ' backslash.
        If cUrlDatumDefF_s.Length > 3 Then '为了加强判定条件，所以这里需要一个 >3
            oXxkLj_l.cXxkPath = cUrlDatumDefF_s & "\" & namStrings.GetLastFgfRight(cXxklj1, cDv)
        Else
            oXxkLj_l.cXxkPath = cXxklj1
        End If

        Return oXxkLj_l
    End Function

    Private Shared Function SplitXxkLj(ByVal oWj8RowV As System.Data.DataRowView) As struXxkLj
        '这个函数，主要用于资料库的应用模式分解，将整体的 xxk路径分解为 资料库文件部分和资料库目录部分，这样处理，便于主动连接到资料库的目录，而不是给一个默认的目录内
        Dim oXxkLj_Init As struXxkLj, oXxkLj_l As struXxkLj
        Dim cXxklj1 As String
        ' May be empty; for server projects it may be "/".
        cXxklj1 = oWj8RowV("xxklj").ToString.Trim '指向最后一个部分，有可能是 ""（服务器工程中，可以为 "/")
        oXxkLj_Init = SplitXxkLj_a(cXxklj1)
        oXxkLj_l = oXxkLj_Init

        '本工程主要实现：对于本地工程 且 路径工程中，当有子路径部分的时候，能够将资料库文件部分也放在当前用户的目录中，而不是指向内部缺省的用户目录。
        '对于本地工程，只要添加子路径，就会创建所有的 资料库文件，包括内部缺省用户。
        If oXxkLj_Init.cUrlDatumFile <> "" AndAlso oXxkLj_Init.cXxkPath = "" Then '含义为 本地工程 且 不为缺省用户
            ' Computed once and cached on the row; later calls reuse the stored relative path.
            If oWj8RowV("Tmp_cXxkRelaPath") Is System.DBNull.Value Then
                '注意，对于本来为路径连接模式，而且是第一次进入，这个地方没有给
                oWj8RowV("Tmp_cXxkRelaPath") = z_XxkRelaPath(oXxkLj_Init) '<注意>在该工程中，必须在 xxkc中载入 qxxxk3目录下的users.mdb，只有这样数据库才知道这是一个路径模式。
            End If
            ' Replaces the empty sub-path with the cached relative path.
            oXxkLj_l.cXxkPath = oWj8RowV("Tmp_cXxkRelaPath")
        End If

        Return oXxkLj_l
    End Function

    Private Shared Function GetXxkljAppl(ByVal cXxkljInit As String) As String
        Dim cXxkljAppl As String

        ' The prefix test is case-sensitive; the matching prefix is replaced by the shared data
        ' path.
        If cXxkljInit.StartsWith("<Sjjlj>") Then
            cXxkljAppl = shaDataConllPath & cXxkljInit.Substring("<Sjjlj>".Length)
        Else
            cXxkljAppl = cXxkljInit
        End If

        Return cXxkljAppl
    End Function

    '为目标资料库目录下的内部缺省库，增添“<Sjjlj>"
    Public Shared Function GetXxkljInit(ByVal cXxkljAppl As String) As String
        Dim cXxkljInit As String

        ' The inverse of GetXxkljAppl, but matching ignores case. With a data path "D:\data\",
        ' "d:\data\lib\a.mdb" becomes "<Sjjlj>lib\a.mdb".
        If cXxkljAppl.StartsWith(shaDataConllPath, StringComparison.CurrentCultureIgnoreCase) Then
            cXxkljInit = "<Sjjlj>" & cXxkljAppl.Substring(shaDataConllPath.Length)
        Else
            cXxkljInit = cXxkljAppl
        End If

        Return cXxkljInit
    End Function
    Private Shared Function SplitLjwjJ(ByVal cSourceF As String) As struLjwjJ
        '学科类工程文件（.mdb）的路径部分+ .xxk目录
        '需要注意：到最终附件文件夹前面的部分  + "pTest.mdb"
        '需要注意，处理Wj1_999中字段bkey，用于比较，取得该字段的右段
        '利用 cFill_fj1中的<Ljwj_1234_125.54 dvfd.sdfsdf>

        'Return 值为 包含  各个属性值的 结构
        Dim oStruLjwjJ_l As New struLjwjJ
        ' Each field stays "" when the path does not match the expected layout.
        Dim cTmp_13 As String
        Dim cSta_23 As String
        oStruLjwjJ_l.cBmc = ""
        oStruLjwjJ_l.cRqsj = ""
        oStruLjwjJ_l.cFileName = ""


        '*路径的定位--------------------------------------------

        '我想，最容易的方法--另外计算出一个 cRqsj，filenames, bmc属性
        'cftp_w2 \Slwl_fj\ljwj_001\fds_jfdkf\fds_4444.ddd mdb

        '我现在将 Cfl_fj改为 slwl_fj，可方便处理，而且能够保证只实现一个<Ljwj_位于wl_fj 的 第一目录下
        '改为：slwl_fj目录下的元素不含 任何次级目录，而只是由 Ljwj_bmc再加上“-”连接的日期，再加上文件名  
        '      不再分为各个 bmc+Ljwj_ 目录

        cTmp_13 = namStrings.GetLastFgfRight(cSourceF, "\Slwl_fj\")
        ' Only the part after "\Slwl_fj\" is examined, and it must begin with "Ljwj_".
        If cTmp_13.Length > 0 AndAlso cTmp_13.StartsWith("Ljwj_", StringComparison.CurrentCultureIgnoreCase) Then
            cSta_23 = namStrings.GetFgfLeft(cTmp_13, "\")
            ' An empty first segment returns the struct with all fields empty.
            If cSta_23.Length = 0 Then Return oStruLjwjJ_l
            '已经获得了“Ljwj_<bmc>”,现在需要提取 bmc         
            oStruLjwjJ_l.cBmc = cSta_23.Substring("Ljwj_".Length)

            cTmp_13 = namStrings.GetFgfRight(cTmp_13, "\")  'rqsj\\filenames
            ' IndexOf > 0 also treats a leading backslash as none. The first segment becomes rqsj
            ' and the last becomes the file name, so "r1\f.doc" gives r1 and f.doc.
            If cTmp_13.IndexOf("\") > 0 Then
                oStruLjwjJ_l.cRqsj = namStrings.GetFgfLeft(cTmp_13, "\")
                oStruLjwjJ_l.cFileName = namStrings.GetLastFgfRight(cTmp_13, "\")
            Else
                oStruLjwjJ_l.cRqsj = cTmp_13
                oStruLjwjJ_l.cFileName = ""
            End If
        End If

        Return oStruLjwjJ_l
    End Function


    Private Shared Function CreaTable(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, ByVal cUrlFile As String, ByVal cCommandStr As String, ByVal cTableName As String) As System.Data.DataTable
        'Create master table(WJ電子檔、資料庫等的主體資料):
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        Dim oDataSet As System.Data.DataSet

        ' A DatumBusin is created for each call, addressed by the service file URL.
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(cUrlFile)
        oDataSet = oDatumBusin.DatumDealAcce_ds(cXxkMiMa, cConnPara_jh, cCommandStr, cTableName)
        ' A null data set yields Nothing; otherwise only the first table is returned.
        If oDataSet Is Nothing Then Return Nothing

        CreaTable = oDataSet.Tables(0)
    End Function
    '默认的排序字符串
    Private Shared Function CreaTbView(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, ByVal cUrlFile As String, ByVal cCommandStr As String, ByVal cTableName As String, ByVal SortField As String) As System.Data.DataView
        'xxkWjztlb 的内部
        Dim oDt_tmp As System.Data.DataTable
        oDt_tmp = CreaTable(cXxkMiMa, cConnPara_jh, cUrlFile, cCommandStr, cTableName)
        ' Builds the view with the same sort rule as the public overload.
        CreaTbView = CreaTbView(oDt_tmp, SortField)
    End Function
    Public Shared Function CreaTbView(ByVal oDtTable As System.Data.DataTable, ByVal cSortField As String) As System.Data.DataView
        If oDtTable Is Nothing Then Return Nothing
        ' With no sort, the table's shared DefaultView is returned; otherwise a new view of
        ' current rows sorted by cSortField.
        If cSortField.Trim.Length = 0 Then Return oDtTable.DefaultView Else Return New System.Data.DataView(oDtTable, "", cSortField, System.Data.DataViewRowState.CurrentRows)
    End Function
    '注意：能够返回空的 rowView
    Public Shared Function GetRowView(ByVal DtView As System.Data.DataView, ByVal KeyField As String, ByVal nKeyValue As Integer) As System.Data.DataRowView
        'xxkc内部自行使用
        Dim rdo_r As System.Data.DataRowView
        GetRowView = Nothing
        If DtView IsNot Nothing AndAlso DtView.Count > 0 Then
            For Each rdo_r In DtView
                ' The first row whose key equals nKeyValue is returned, or Nothing when none
                ' matches or the view is empty.
                If rdo_r(KeyField) = nKeyValue Then
                    GetRowView = rdo_r
                    Exit For
                End If
            Next
        End If
    End Function
    Public Shared Function GetRowView(ByVal DtView As System.Data.DataView, ByVal KeyField As String, ByVal cKeyValue As String) As System.Data.DataRowView
        Dim rdo_r As System.Data.DataRowView
        GetRowView = Nothing
        If DtView IsNot Nothing AndAlso DtView.Count > 0 Then
            For Each rdo_r In DtView
                ' An empty KeyField matches the first row. The stored value is trimmed, but
                ' cKeyValue is not.
                If KeyField.Trim.Length = 0 OrElse rdo_r(KeyField).ToString.Trim = cKeyValue Then
                    GetRowView = rdo_r
                    Exit For
                End If
            Next
        End If
    End Function

    'xxkc内部自行使用
    Public Shared Function GetScalar(ByVal cXxkMiMa As String, ByVal cConnPara_jh As String, ByVal cUrlFile As String, ByVal cCommandStr As String) As Object
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(cUrlFile)
        ' Runs the command as a scalar query against the service at cUrlFile.
        GetScalar = oDatumBusin.DatumDealOper(cXxkMiMa, cConnPara_jh, cCommandStr, DatumOperDetail.GetScalar)

    End Function


    Public Shared Function GetDataSet(ByVal oWj8RowV As System.Data.DataRowView, ByVal arrSqlComma() As String) As System.Data.DataSet
        'clsVersion  10
        '向 ClassService类中，添加对于 Wj8RowV 的集中处理方法。在 xxkc中使用
        '                                                                        13.02.23
        Dim cXxkMM_l As String
        Dim cConnPara_l As String
        Dim oXxkLj_l As struXxkLj
        Dim oDatumBusin_l As dllEvrerel_cj.DatumBusin.DatumBusin

        ' The same three values derived from the row view are used by GetXmDataSet and
        ' GetXxkTable.
        cXxkMM_l = z_GetXxkMM(oWj8RowV)
        oXxkLj_l = SplitXxkLj(oWj8RowV)
        cConnPara_l = XxkConnPara_jh(oWj8RowV)
        oDatumBusin_l = New dllEvrerel_cj.DatumBusin.DatumBusin(oXxkLj_l.cUrlDatumFile) '默认  iTimeout = 60*2=120   秒
        ' The last argument is passed as 0.
        GetDataSet = oDatumBusin_l.GetDataSet(cXxkMM_l, cConnPara_l, arrSqlComma, 0)

    End Function
    '“传送单位发文信息”不会有 Sjjkwhere
    Public Shared Function GetXmDataSet(ByVal oWj8RowV As System.Data.DataRowView, ByVal cNoBmc_jh As String, ByVal nFlag As Integer) As System.Data.DataSet
        Dim cXxkMM_l As String
        Dim cConnPara_l As String
        Dim oXxkLj_l As struXxkLj
        Dim oDatumBusin_l As dllEvrerel_cj.DatumBusin.DatumBusin

        cXxkMM_l = z_GetXxkMM(oWj8RowV)
        oXxkLj_l = SplitXxkLj(oWj8RowV)
        cConnPara_l = XxkConnPara_jh(oWj8RowV)
        oDatumBusin_l = New dllEvrerel_cj.DatumBusin.DatumBusin(oXxkLj_l.cUrlDatumFile) '默认  iTimeout = 60*2=120   秒
        ' nFlag selects which tables the service returns; GetWj5View passes 3 or 4.
        Return oDatumBusin_l.GetXmDataSet(cXxkMM_l, cConnPara_l, cNoBmc_jh, nFlag)

    End Function
    '16.01.13--当cSqlComma为空时，代表创建 分类目录,cFl_wh4str表示分类目录
    '客观上，这里不需要访问 子项目列表表（ wj1b + pssz字段，wj2有信息)
    '改写： 2011.03.29 . 11.08.31
    Public Shared Function GetXxkTable(ByVal TbName As String, ByVal oWj8RowV As System.Data.DataRowView, ByVal cSqlCommand As String) As System.Data.DataTable
        'clsVersion  10
        '向 ClassService类中，添加对于 Wj8RowV 的集中处理方法。在 xxkc中使用
        Dim cXxkMM_l As String
        Dim cConnPara_l As String
        Dim oXxkLj_l As struXxkLj

        cXxkMM_l = z_GetXxkMM(oWj8RowV)
        oXxkLj_l = SplitXxkLj(oWj8RowV)
        cConnPara_l = XxkConnPara_jh(oWj8RowV)
        ' The path's service file locates DatumBusin, and TbName names the result table.
        Return CreaTable(cXxkMM_l, cConnPara_l, oXxkLj_l.cUrlDatumFile, cSqlCommand, TbName)

    End Function

    '获取 资料库第一层次排列的所有班级,ver = 11.06.28
    '注意：不能直接返回空的dataview.
    Public Shared Function GetWj5View(ByVal oWj8RowV As System.Data.DataRowView) As System.Data.DataView
        ' Same as the full overload with no excluded bmc and ChildXm_i 0.
        Return GetWj5View(oWj8RowV, "")
    End Function
    Public Shared Function GetWj5View(ByVal oWj8RowV As System.Data.DataRowView, ByVal cNoInBmc_jh As String) As System.Data.DataView
        ' ChildXm_i defaults to 0, which requests data set type 3.
        Return GetWj5View(oWj8RowV, cNoInBmc_jh, 0)
    End Function
    Public Shared Function GetWj5View(ByVal oWj8RowV As System.Data.DataRowView, ByVal cNoInBmc_jh As String, ByVal ChildXm_i As Integer) As System.Data.DataView
        '注意：这里因为恰巧是创建新子项目的时候，需要获取样板目录，所以不能使用 pssz字段，需要直接访问网络上的xxk资料库
        'clsVersion  0
        'xxkc
        '创建时间    2011.06.28 . 11.08.31
        '
        '该种方法，可以获取子项目情况
        '根据Wj8RowV所包含的文件库文件路径部分和 连接路径，获取该库主要部分，可以修改，保存，仅仅拷贝--11.05.28
        Dim oDataSet_Wj5 As System.Data.DataSet
        Dim oTable_Wj5 As System.Data.DataTable
        Dim oColumn_fl As System.Data.DataColumn
        Dim rdo_Wj5 As System.Data.DataRow
        Dim nDsType_i As Integer

        GetWj5View = Nothing

        ' Only a value of exactly 1 selects type 4; any other value selects 3.
        If ChildXm_i = 1 Then
            nDsType_i = 4
        Else
            nDsType_i = 3
        End If

        oDataSet_Wj5 = GetXmDataSet(oWj8RowV, cNoInBmc_jh, nDsType_i) '3=wj1 + Pssz  --11.08.01-- '把 wj2 中的 bkey排除在外面，因为需要自己增添 

        ' Without a Wj5 table the method returns Nothing rather than an empty view.
        If oDataSet_Wj5 Is Nothing OrElse Not oDataSet_Wj5.Tables.Contains("Wj5") Then Exit Function
        oTable_Wj5 = oDataSet_Wj5.Tables("Wj5")

        '添加新的部分，用于文件查询
        oColumn_fl = New System.Data.DataColumn("Wj2View", GetType(System.Data.DataView)) '放在内存泄漏的地方吗？？？---11.08.31
        ' Adds a DataView-typed column for later file queries.
        oTable_Wj5.Columns.Add(oColumn_fl)

        For Each rdo_Wj5 In oTable_Wj5.Rows
            rdo_Wj5("Wj2View") = Nothing
        Next
        ' Accepting leaves the column assignments out of the table's pending changes.
        oTable_Wj5.AcceptChanges()
        '默认使用升序排列----ver10.12.02.1
        Dim cSortStr_l As String
        ' Ascending xmsx order is the order CreaTb_sq walks when it falls back to this method.
        cSortStr_l = "xmsx"
        Return CreaTbView(oTable_Wj5, cSortStr_l)

    End Function


End Class
