'成绩报表(学生、班级)共用的函数：统计项、考试科目、分数等级、输出表结构
Public Module modXlsRepo

    ''' <summary>学生成绩表(页面 1、2)的统计项：(i,0) 名称，(i,1) 字段</summary>
    Public Function z_arrTjItems_12() As String(,)
        ' Each row pairs a display name (column 0) with the output field it fills (column 1).
        ' z_TexTjSele reads the names by the positions that z_GetInclTjArr returns, so the row
        ' order must match the order of the selection flags.
        Return New String(,) {{"满分分数", "WJ1_IMffs"}, {"年级排名", "WJ1_INjpm"}, {"班级排名", "WJ1_IBjpm"}, _
                              {"年级平均", "WJ1_INjpj"}, {"班级平均", "WJ1_IBjpj"}, {"年级最高", "WJ1_INjzg"}, _
                              {"班级最高", "WJ1_IBjzg"}, {"年级N1名", "WJ1_IN1"}, {"年级N2名", "WJ1_IN2"}, {"年级N3名", "WJ1_IN3"}}
    End Function
    ''' <summary>学生名次表(页面 3)的统计项</summary>
    Public Function z_arrTjItems_3() As String(,)
        Return New String(,) {{"年级排名", "WJ1_INjpm"}, {"班级排名", "WJ1_IBjpm"}, {"排名变化", "WJ1_IPmbh"}}
    End Function
    ''' <summary>班级成绩表(页面 1)的统计项：先分数等级各项，最后 3 项为 N1、N2、N3</summary>
    Public Function z_arrTjItems_bj1() As String(,)
        ' With the five grade names of z_arrFsdjMc1, the result has 8 rows: 5 grade rows followed
        ' by 3 N rows.
        Return z_arrTjItems_bj(z_arrFsdjMc1())
    End Function
    ''' <summary>班级成绩表(页面 2)的统计项</summary>
    Public Function z_arrTjItems_bj2() As String(,)
        Return z_arrTjItems_bj(z_arrFsdjMc2())
    End Function
    '各分数等级一项（字段 WJ1_IFsdj<序号>），再加 ≥N1、≥N2、≥N3 三项
    Private Function z_arrTjItems_bj(ByVal aFsdjMc() As String) As String(,)
        ' nDj + 3 rows are needed, so the upper bound is nDj + 2. For example, 5 grades give rows
        ' 0–4 for the grades and rows 5–7 for ≥N1, ≥N2 and ≥N3.
        Dim nDj As Integer = aFsdjMc.Length
        Dim aItems(nDj + 2, 1) As String
        For i As Integer = 0 To nDj - 1
            ' The field suffix is the zero-based grade position, so grade "优" maps to WJ1_IFsdj0
            ' and "不及格" to WJ1_IFsdj4.
            aItems(i, 0) = aFsdjMc(i) : aItems(i, 1) = "WJ1_IFsdj" & i.ToString
        Next
        For i As Integer = 1 To 3
            ' i runs from 1 to 3, so row nDj holds N1 and the last row, nDj + 2, holds N3 with
            ' field WJ1_IN3.
            aItems(nDj + i - 1, 0) = "≥N" & i.ToString & "分" : aItems(nDj + i - 1, 1) = "WJ1_IN" & i.ToString
        Next
        Return aItems
    End Function

    ''' <summary>分数等级名称（比分数段多一个，最后一个为不及格）</summary>
    Public Function z_arrFsdjMc1() As String()
        Return New String() {"优", "良", "中", "及格", "不及格"}
    End Function
    ''' <summary>各科汇总(总分)的分数等级名称</summary>
    Public Function z_arrFsdjMc2() As String()
        ' This returns the same names as z_arrFsdjMc1, as a newly built array on each call.
        Return z_arrFsdjMc1()
    End Function

    ''' <summary>某科某次考试的分数段（从高到低），取自‘考试细目’(Wj1_403)；未设置时返回 Nothing</summary>
    Public Function z_GetFsdjArr1(ByVal oWj8RowV As DataRowView, ByVal cKmBmc As String, ByVal cKsbh As String) As Integer()
        ' The returned row supplies four thresholds in columns WJ1_I03 to WJ1_I06, highest first.
        Dim oRow As DataRow = claDatumBus_st.z_GetKsxm_fsdj(oWj8RowV, cKmBmc, cKsbh)
        If oRow Is Nothing Then Return Nothing
        Dim aZd() As String = {"WJ1_I03", "WJ1_I04", "WJ1_I05", "WJ1_I06"}
        Dim aFsdj(aZd.Length - 1) As Integer
        For i As Integer = 0 To aZd.Length - 1
            ' A single null threshold makes the whole set count as unset, so callers never receive
            ' a partly filled array.
            If oRow(aZd(i)) Is DBNull.Value Then Return Nothing
            aFsdj(i) = CInt(oRow(aZd(i)))
        Next
        ' A top threshold of zero or less also counts as not set.
        If aFsdj(0) <= 0 Then Return Nothing
        Return aFsdj
    End Function
    ''' <summary>各科汇总(总分)的分数段（从高到低）；未设置时返回 Nothing</summary>
    Public Function z_GetFsdjArr2(ByVal oWj8RowV As DataRowView, ByVal cKsbh As String, ByVal aHzkmBmc() As String) As Integer()
        If aHzkmBmc Is Nothing OrElse aHzkmBmc.Length = 0 Then Return Nothing
        Dim aSum() As Integer = Nothing
        For Each cBmc As String In aHzkmBmc          '各科同一等级的分数之和；有一科未设置时为 Nothing
            Dim aFsdj() As Integer = z_GetFsdjArr1(oWj8RowV, cBmc, cKsbh)
            If aFsdj Is Nothing Then Return Nothing
            ' The first subject fixes the length, which is always 4. For example, {90,80,70,60}
            ' plus {135,120,105,90} gives {225,200,175,150}.
            If aSum Is Nothing Then ReDim aSum(aFsdj.Length - 1)
            For i As Integer = 0 To aSum.Length - 1
                aSum(i) += aFsdj(i)
            Next
        Next
        Return aSum
    End Function

    ''' <summary>数据表(wj5)中的考试科目：名称和编码（不含 001、403 及 900 以上的表）</summary>
    Public Sub z_PutKskm(ByVal oWj5View As DataView, ByRef aKmBXm() As String, ByRef aKmBmc() As String)
        Dim aMc As New List(Of String), aBm As New List(Of String)
        If oWj5View IsNot Nothing Then
            For Each oRowV As DataRowView In oWj5View
                Dim cBmc As String = oRowV("bmc").ToString.Trim
                ' Val returns 0 for non-numeric text, so such codes pass the over-900 test. "901"
                ' is skipped while "900" is kept.
                If cBmc = "001" OrElse cBmc = "403" OrElse Val(cBmc) > 900 Then Continue For
                aMc.Add(oRowV("bxm").ToString.Trim)
                aBm.Add(cBmc)
            Next
        End If
        ' Both ByRef arrays are always assigned, even when the view is Nothing, so callers get
        ' empty arrays. The name and code arrays correspond by index.
        aKmBXm = aMc.ToArray
        aKmBmc = aBm.ToArray
    End Sub

    ''' <summary>选中的统计项的序号（升序）</summary>
    Public Function z_GetInclTjArr(ByVal aTjSele() As Boolean) As Integer()
        ' A Nothing flag array gives Nothing rather than an empty array, which is why z_TexTjSele
        ' checks for it.
        If aTjSele Is Nothing Then Return Nothing
        Dim aIdx As New List(Of Integer)
        For i As Integer = 0 To aTjSele.Length - 1
            If aTjSele(i) Then aIdx.Add(i)
        Next
        Return aIdx.ToArray
    End Function

    ''' <summary>统计项选择的文字（选中项的名称）写入文本框</summary>
    Public Sub z_TexTjSele(ByVal aTjItems(,) As String, ByVal aTjSele() As Boolean, ByVal oTex As TextBox)
        Dim cText As String = ""
        Dim aIdx() As Integer = z_GetInclTjArr(aTjSele)
        If aIdx IsNot Nothing Then
            For Each i As Integer In aIdx
                ' Names are joined with a full-width comma. For example, flags {True, False, True}
                ' on z_arrTjItems_3 give "年级排名，排名变化".
                cText = cText & IIf(cText = "", "", "，") & aTjItems(i, 0)
            Next
        End If
        oTex.Text = cText
    End Sub

    ''' <summary>由编码求名称（编码不在其中时返回编码本身）</summary>
    Public Function z_IdToMc(ByVal aMc() As String, ByVal aId() As String, ByVal cId As String) As String
        If aId IsNot Nothing Then
            ' Array.IndexOf needs an exact match with no trimming, and it relies on aMc and aId
            ' having corresponding positions.
            Dim i As Integer = Array.IndexOf(aId, cId)
            If i >= 0 AndAlso aMc IsNot Nothing AndAlso i < aMc.Length Then Return aMc(i)
        End If
        Return cId
    End Function

    ''' <summary>输出用的数据表：每个输出字段 aSxZdmc(i,1) 一列（统计值可有小数，用 Object 列）</summary>
    Public Function z_CreaWj1Tb(ByVal aSxZdmc(,) As String) As DataTable
        Dim oTable As New DataTable
        oTable.Columns.Add("wjfl", GetType(String))         '类别（班级）在前，输出字段在后
        For i As Integer = 0 To aSxZdmc.GetLength(0) - 1
            ' Repeated field names are skipped because Columns.Add would throw on a duplicate.
            ' DataColumnCollection.Contains ignores case, so names differing only in case also
            ' give one column.
            If Not oTable.Columns.Contains(aSxZdmc(i, 1)) Then oTable.Columns.Add(aSxZdmc(i, 1), GetType(Object))
        Next
        Return oTable
    End Function

    ''' <summary>班级成绩表的字段定义（类 wj1b：sx_zd, sx_mc, sx_cd）</summary>
    Public Function z_CreaWj1bV_bj12() As DataView
        Return z_CreaWj1bV({"WJ1_Cbj", "班级", "10"}, {"WJ1_Ipjz", "平均分", "1"}, {"WJ1_Ipm", "名次", "1"}, _
                           {"WJ1_Izgz", "最高分", "1"}, {"WJ1_Izdz", "最低分", "1"}, {"WJ1_Iksrs", "考试人数", "1"})
    End Function
    ''' <summary>学生成绩汇总表的字段定义：学号、姓名、总分（各科 aKmBXm/aKmBmc 的列由窗体在输出时加上）</summary>
    Public Function z_CreaWj1bV_2(ByVal aKmBXm() As String, ByVal aKmBmc() As String) As DataView
        Return z_CreaWj1bV({"WJ1_C81", "学号", "20"}, {"WJ1_C82", "姓名", "20"}, {"WJ1_I81", "总分", "4"})
    End Function
    ''' <summary>学生名次表的字段定义（各次考试的列由窗体在输出时加上）</summary>
    Public Function z_CreaWj1bV_3() As DataView
        Return z_CreaWj1bV({"WJ1_C81", "学号", "20"}, {"WJ1_C82", "姓名", "20"})
    End Function
    '类 wj1b 的视图：每项为 {sx_zd, sx_mc, sx_cd}，按给出的次序 (sx_sx)
    Private Function z_CreaWj1bV(ByVal ParamArray aFd()() As String) As DataView
        Dim oTable As New DataTable("wj1b")
        oTable.Columns.Add("uniquekey", GetType(String)) : oTable.Columns.Add("sx_zd", GetType(String))
        oTable.Columns.Add("sx_mc", GetType(String)) : oTable.Columns.Add("sx_cd", GetType(Integer))
        oTable.Columns.Add("sx_sx", GetType(Double))
        For i As Integer = 0 To aFd.Length - 1
            ' The third element is parsed with CInt, so it must be numeric text. sx_sx is the
            ' 1-based argument position, so sorting the view by sx_sx keeps the order the fields
            ' were given.
            oTable.Rows.Add(i.ToString, aFd(i)(0), aFd(i)(1), CInt(aFd(i)(2)), i + 1)
        Next
        ' AcceptChanges marks the rows Unchanged; the view still shows them because it uses
        ' CurrentRows.
        oTable.AcceptChanges()
        Return New DataView(oTable, "", "sx_sx", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>类别编码 cWjfl 的名称（取自类别菜单）</summary>
    Public Function GetWjflName(ByVal oFlCMStrip As modXxkCMStripCrea.claFlCMStrip, ByVal cWjfl As String) As String
        If oFlCMStrip Is Nothing Then Return cWjfl
        Dim oWj2View As DataView = oFlCMStrip.zo_Wj2View
        ' When the menu has not read its categories yet, this reads them through GetWj2View, which
        ' also caches them in the wj5 row.
        If oWj2View Is Nothing Then oWj2View = modXxkCMStripAcce.GetWj2View(oFlCMStrip.zn_xxkbh, oFlCMStrip.zc_bmc)
        If oWj2View IsNot Nothing Then
            For Each oRowV As DataRowView In oWj2View
                ' Both sides are trimmed and the first match wins. If no category matches, the
                ' code itself is returned.
                If oRowV("wjfl").ToString.Trim = cWjfl.Trim Then Return oRowV("flsm").ToString.Trim
            Next
        End If
        Return cWjfl
    End Function

End Module
