Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'数据管理器：打开信息库、按保存的检索打开、书签，及检索条件的 Where
<Collection("App")>
Public Class FileManagerTests
    Private ReadOnly F As AppFixture

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '同主界面的 OpenWjglq：打开信息库 nXxkbh 的数据表 cBmc 的全部记录，返回表格中记录的 rqsj
    Private Function z_Open(ByVal nXxkbh As Integer, ByVal cBmc As String) As String()
        ' Sets the current library, table and category that OpenWjglq opens. An empty Curwjfl
        ' gives all records of the table instead of one category.
        claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = ""
        ' Every direct OpenWjglq call in these tests sets shaSearUnique to "--NO" first, so a
        ' value left in the shared module by an earlier test does not carry over.
        modGlobal.shaSearUnique = "--NO"
        ' OpenWjglq leaves the manager it opened in forFileMana_.zo_FileMana_cur, which is read
        ' back on the next line.
        modMainMdi.OpenWjglq()
        Return z_Rqsj(forFileMana_.zo_FileMana_cur.wj1View)
    End Function

    Private Function z_Rqsj(ByVal oView As DataView) As String()
        ' Each record becomes its trimmed rqsj, and the list is sorted. Assertions then compare
        ' sets of records, whatever order the grid shows them in.
        Return oView.Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString.Trim).OrderBy(Function(c) c).ToArray
    End Function

    Private Function z_Sort(ByVal ParamArray aRqsj() As String) As String()
        ' Sorts the expected values with the same default ordering as z_Rqsj, so Assert.Equal
        ' lines both arrays up element by element.
        Return aRqsj.OrderBy(Function(c) c).ToArray
    End Function

    Private Function z_MainMenu() As MenuStrip
        ' Controls.Find searches nested controls. Indexing (0) throws IndexOutOfRangeException if
        ' the main form has no MenuStrip1.
        Return CType(F.oMain.Controls.Find("MenuStrip1", True)(0), MenuStrip)
    End Function

    '一个检索条件（SCondi 行）：字段 cZd、关系 nGx（DataBase.JsgxArr1 的序号）、值 cNr
    Private Function z_Condi(ByVal cZd As String, ByVal nGx As Integer, ByVal cNr As String) As DataView
        ' "Where 1=0" returns no rows, only the SCondi columns. Clone copies that schema into an
        ' empty table that belongs to the test alone.
        Dim oTable As DataTable = claDatumBusi.GetJlTable("SCondi", "Select * From SCondi Where 1=0").Clone
        Dim oRow As DataRow = oTable.NewRow
        ' The single condition gets bh = 1. bh is also the sort column passed to CreaTbView below.
        oRow("Uniquekey") = "1" : oRow("PareKey") = "" : oRow("bh") = 1
        ' Only jsnr1 carries a value. jsnr2 stays empty because this condition uses a single
        ' value.
        oRow("jstj") = 1 : oRow("jszd") = cZd : oRow("jsgx") = nGx : oRow("jsnr1") = cNr : oRow("jsnr2") = ""
        ' AcceptChanges marks the row Unchanged, so it reads as stored condition data rather than
        ' a pending insert.
        oTable.Rows.Add(oRow) : oTable.AcceptChanges()
        Return claDatumBusi.CreaTbView(oTable, "bh")
    End Function

    <Fact>
    Public Sub Open_ShowsLibraryRecordsAndEnablesDealMenu()
        ' The lambda drives the forms and returns only plain values in an array. The assertions on
        ' that array run after F.Ui returns.
        Dim aResult() As Object = F.Ui(
            Function()
                ' Closes any manager left open by an earlier test. zo_FileMana_cur, read after the
                ' click, is then the one this click opened.
                If forFileMana_.zo_FileMana_cur IsNot Nothing Then forFileMana_.zo_FileMana_cur.Close()
                '点击主界面上的信息库名称‘试题库’，在其数据表菜单中选择‘试题’
                Dim oXxkItem As ToolStripMenuItem = CType(modXxkCMStripCrea.shaXxkFlCMStrip.Items(0), ToolStripMenuItem)
                Dim oLabel As Control = F.oMain.Controls.Find("MFormXxkList_1", True)(0)
                ' Shows the table dropdown under the library label, as a click on the label would.
                ' PerformClick on "002" then runs with the menu open, as it does in use.
                oXxkItem.DropDown.Show(oLabel, New Point(0, oLabel.Height))
                oXxkItem.DropDown.Items("002").PerformClick()
                Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
                Dim oGrid As DataGridView = CType(oMana.Controls.Find("CjWj1Grid1", True)(0), DataGridView)
                ' Visibility is read after the click. The menu must have closed itself, which is
                ' asserted false further down.
                Dim lMenuOpen As Boolean = oXxkItem.DropDown.Visible
                ' Closed explicitly anyway, so the next Show starts from a closed menu even if the
                ' check fails.
                oXxkItem.DropDown.Close()
                ' Snapshot after the first open: sorted rqsj of the view, grid row count, whether
                ' TMDeal is enabled, and whether the menu stayed open.
                Dim aFirst() As Object = {z_Rqsj(oMana.wj1View), oGrid.Rows.Count, z_MainMenu.Items("TMDeal").Enabled, lMenuOpen}
                '再在‘试题’的类别子菜单中选择第一个类别
                oXxkItem.DropDown.Show(oLabel, New Point(0, oLabel.Height))
                Dim oXmItem As ToolStripMenuItem = CType(oXxkItem.DropDown.Items("002"), ToolStripMenuItem)
                ' Opens the category submenu of table 002 and clicks its first entry, which opens
                ' the manager on that category.
                oXmItem.ShowDropDown()
                oXmItem.DropDown.Items(0).PerformClick()
                ' The check fails if either the outer menu or the category submenu is still
                ' visible.
                Dim lFlMenuOpen As Boolean = oXxkItem.DropDown.Visible OrElse oXmItem.DropDown.Visible
                oXxkItem.DropDown.Close()
                ' After the category click, Curwjfl must hold the picked category, so it is
                ' expected non-empty.
                Return aFirst.Concat({lFlMenuOpen, claPubuni2.Curwjfl}).ToArray
            End Function)
        ' The first open, with no category, must list every seeded record of table 002.
        Assert.Equal(z_Sort(F.a002), aResult(0))
        Assert.Equal(3, aResult(1))
        Assert.True(CBool(aResult(2)))
        Assert.False(CBool(aResult(3)))     '菜单关上（开着时，移动主界面等系统命令在 Mono 中出错并弹出退出提示）
        Assert.False(CBool(aResult(4)))
        Assert.NotEqual("", aResult(5))     '按类别打开
    End Sub

    <Fact>
    Public Sub SavedSearch_OpensManagerOnMatchingRecordsOnly()
        Dim aRqsj() As String = F.Ui(
            Function()
                '同 forSearchFile 的‘确定’：来源 等于 课本
                Dim oCondi As DataView = z_Condi("WJ1_C02", 0, "课本")
                ' CreaSearRow gives a new saved-search row. It is filled here the way
                ' forSearchFile's confirm fills it.
                Dim oSearRow As DataRow = modSearchFile.CreaSearRow()
                oSearRow("xxkbh") = 1 : oSearRow("bmc") = "002" : oSearRow("wjfl") = "" : oSearRow("bmc_c") = ""
                ' The range fields (xxkbh, bmc, wjfl, bmc_c) must be set before GetJsfwms, which
                ' reads them from the row.
                oSearRow("jsfwms") = modSearchFile.GetJsfwms(oSearRow)
                ' jstjms is built from the condition view prepared by z_Condi.
                oSearRow("jstjms") = modSearchFile.GetJstjms(oCondi, Nothing)
                oSearRow("sortzd") = "" : oSearRow("CreaDate") = Now
                oSearRow("UniqueKey") = modUniqueId.UniqueStr() : oSearRow("Unique_c") = ""
                oSearRow.AcceptChanges()
                ' The test requires ChangeSearRec to return 2 for this row and its one condition.
                ' Saving is what adds the search to the menu read below.
                Assert.Equal(2, claDatumBusi.ChangeSearRec(oSearRow, oCondi, Nothing))
                '主界面‘数据管理器’菜单中的这个检索记录
                Dim oM1WJGLQ As ToolStripMenuItem = CType(CType(z_MainMenu.Items("TMFile"), ToolStripMenuItem).DropDownItems("M1WJGLQ"), ToolStripMenuItem)
                ' The saved search's menu item is found by its trimmed UniqueKey.
                oM1WJGLQ.DropDownItems(oSearRow("UniqueKey").ToString.Trim).PerformClick()
                Return z_Rqsj(forFileMana_.zo_FileMana_cur.wj1View)
            End Function)
        ' Only the first two seeded records have 来源 = 课本, so the third must be filtered out.
        Assert.Equal(z_Sort(F.a002(0), F.a002(1)), aRqsj)
    End Sub

    <Fact>
    Public Sub BookMark_SelectedRecordsShowInBookmarkView()
        Dim aResult()() As String = F.Ui(
            Function()
                z_Open(1, "002")
                Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
                Dim oGrid As DataGridView = CType(oMana.Controls.Find("CjWj1Grid1", True)(0), DataGridView)
                oGrid.ClearSelection()
                ' Selects the first and third grid rows, with a gap between them, after clearing
                ' the grid's default selection.
                oGrid.Rows(0).Selected = True : oGrid.Rows(2).Selected = True
                ' GetSeleDtView returns the selected rows as a view. Its rqsj values are kept to
                ' compare with what table 998 shows afterwards.
                Dim oSele As DataView = oMana.GetSeleDtView()
                Dim aSele() As String = z_Rqsj(oSele)
                ' AddReco_Sq must report 2, one for each selected record.
                Assert.Equal(2, claDatumBusi.AddReco_Sq(oMana.Wj8RowV, oSele))    '同 M2BookMark
                ' Opening table 998 afterwards must show exactly the two records just added.
                Return New String()() {aSele, z_Open(1, "998")}
            End Function)
        Assert.Equal(2, aResult(0).Length)
        ' Both arrays are sorted by z_Rqsj, so the order of selection does not matter.
        Assert.Equal(aResult(0), aResult(1))
    End Sub

    '检索条件“包含”“不包含”：值中的 ' 与 % 按字面比较
    <Fact>
    Public Sub Where_ContainsTakesQuoteAndPercentLiterally()
        Dim aResult()() As String = F.Ui(
            Function()
                Dim lisFound As New List(Of String())
                For Each nGx As Integer In {7, 8}
                    ' The value "50%'s" contains both a single quote and a percent sign.
                    ' GetWhere_sql turns the one condition on WJ1_C01 into a where clause for
                    ' table 002.
                    Dim cWhere As String = DataBase.GetWhere_sql(Nothing, "002", "", "", z_Condi("WJ1_C01", nGx, "50%'s"))
                    ' Queries wj1_002 in library 1 with that clause, fetching only rqsj and
                    ' WJ1_C01.
                    lisFound.Add(z_Rqsj(claDatumBusi.GetWj1View(F.Wj8RowV(1), "wj1_002", "rqsj, WJ1_C01", cWhere, "", 1, 0)))
                Next
                Return lisFound.ToArray
            End Function)
        ' Relation 7 must match only the first seeded record.
        Assert.Equal(New String() {F.a002(0)}, aResult(0))
        ' Relation 8 must match exactly the other two. Together the two results cover the three
        ' seeded records with no overlap.
        Assert.Equal(z_Sort(F.a002(1), F.a002(2)), aResult(1))
    End Sub
End Class
