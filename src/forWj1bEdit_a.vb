''' <summary>
''' Edits the option list stored in the "sx_bz" column of an attribute row, either as a flat
''' drop-down list or as a tree. One constructor takes a single row and locks the name box. The
''' other takes a view, builds a menu from its rows and loads the first row with an enabled entry.
''' z_IntCtrls1 reads the current row into zc_zdmc and sets the radio buttons, whose handlers route
''' to z_RadiChanged to create or show the matching editor. On confirm, z_GetComb1Items collects the
''' edited text and writes it back to the row.
''' </summary>
Public Class forWj1bEdit_a
    Inherits dllEvrerel_cj2.for_Mod1

    Private zc_zdmc As String

    Private zn_index1 As Integer
    Private zn_RadiSele As Integer = 0

    Private zo_Wj1bView As DataView = Nothing
    Private zo_Wj1bRowV As DataRowView
    Private WithEvents zo_WjsxStrip As claXxkCMStrip

    Private zo_ZdCombEdit As dllEvrerel_cj2.cjCombItemsEdit = Nothing
    Private zo_ZdTreeEdit As dllEvrerel_cj2.cjTreeItemsEdit = Nothing

    Public Sub New(ByVal oWj1bRowV As DataRowView)
        MyBase.New()
        InitializeComponent()

        ' The single blank item gives z_IntCtrls1 an Items(0) slot to overwrite with the attribute
        ' name.
        combSxmc.Items.Add("")
        combSxmc.SelectedIndex = 0
        ' The box stays locked here because the attribute menu zo_WjsxStrip is built only by the
        ' view constructor, so clicking could not show it.
        combSxmc.Enabled = False

        zo_Wj1bRowV = oWj1bRowV
        z_IntCtrls1()
    End Sub

    Public Sub New(ByVal oWj1bView As DataView)
        MyBase.New()
        InitializeComponent()

        combSxmc.Items.Add("")
        combSxmc.SelectedIndex = 0

        zo_Wj1bView = oWj1bView
        z_IntCtrls2()
    End Sub

    Private Sub forWj1bEdit_a_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    Public Function z_GetComb1Items() As String

        If radiDrop.Checked Then
            Return zo_ZdCombEdit.z_GetComb1Items()
        Else
            Dim cNowItems As String
            cNowItems = zo_ZdTreeEdit.z_GetTreeItems()
            ' The marker line is the first element z_IntCtrls1 checks when it reopens this text in
            ' tree mode; an empty tree stays an empty string with no marker.
            If cNowItems <> "" Then cNowItems = "<ZdTreeEdit>" & vbNewLine & cNowItems
            Return cNowItems
        End If

    End Function

    Private Sub z_IntCtrls1()

        If zo_Wj1bRowV Is Nothing Then Exit Sub

        combSxmc.Items(0) = zo_Wj1bRowV("sx_mc").Trim
        combSxmc.Text = zo_Wj1bRowV("sx_mc").Trim

        zc_zdmc = zo_Wj1bRowV("sx_zd").ToString().Trim()

        Dim cCombItems() As String

        cCombItems = dllCommon_cj.namArrays.StrToArr(zo_Wj1bRowV("sx_bz").TrimEnd, True)

        ' Any value that does not start with the marker, including an empty one or one that yields
        ' no array, opens in drop-down mode.
        If cCombItems Is Nothing OrElse cCombItems.Length <= 0 OrElse cCombItems(0) <> "<ZdTreeEdit>" Then
            ' Setting Checked raises CheckedChanged, which calls z_RadiChanged. When the button is
            ' already checked no event fires, so the else branch calls it directly to reload the
            ' editor for the new row.
            If Not radiDrop.Checked Then
                radiDrop.Checked = True
            Else
                z_RadiChanged()
            End If
        Else
            If Not radiTree.Checked Then
                radiTree.Checked = True
            Else
                z_RadiChanged()
            End If
        End If

        ' Switching between list and tree is allowed only for fields whose name starts with WJ1_C
        ' in any letter case, e.g. "wj1_c03".
        If zc_zdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
            panRadi1.Enabled = True
        Else
            panRadi1.Enabled = False
        End If

    End Sub

    Private Sub z_IntCtrls2()

        Dim bFirstSame As Boolean = False

        zo_WjsxStrip = New claXxkCMStrip(0, combSxmc.Font.Size)

        Dim cSx_zd As String
        Dim aSxStrip1 As ToolStripMenuItem
        ' The loop variable shadows the field of the same name, so the line that stores the chosen
        ' row uses Me to reach the field.
        For Each zo_Wj1bRowV As DataRowView In zo_Wj1bView
            cSx_zd = zo_Wj1bRowV("sx_zd").Trim()
            aSxStrip1 = New ToolStripMenuItem
            aSxStrip1.Name = cSx_zd
            aSxStrip1.Text = zo_Wj1bRowV("sx_mc").Trim
            ' Entries are added in view order whether enabled or not, so an entry's position
            ' equals its row index in zo_Wj1bView, which the Closing handler relies on. Only
            ' fields whose auto-value kind is cWjzbb stay enabled, and the first such row is
            ' loaded.
            If dllEvrerel_cj.modSxAutoValue.GetEnuValue("", cSx_zd) <> dllEvrerel_cj.modSxAutoValue.enuAutoValueSx.cWjzbb Then
                aSxStrip1.Enabled = False
            Else
                If Not bFirstSame Then
                    bFirstSame = True
                    Me.zo_Wj1bRowV = zo_Wj1bRowV
                    z_IntCtrls1()
                End If
            End If
            zo_WjsxStrip.Items.Add(aSxStrip1)
        Next

        ' When no entry is enabled, zo_Wj1bRowV stays Nothing and no editor is created.
        If Not bFirstSame Then Exit Sub

    End Sub

    Private Sub z_RadiChanged()

        If zo_Wj1bRowV Is Nothing Then Exit Sub

        ' Editors are created on first use and then kept. Switching mode hides the other editor
        ' and reinitialises an existing one from the current row's stored text.
        If radiDrop.Checked Then
            If zo_ZdTreeEdit IsNot Nothing Then zo_ZdTreeEdit.Visible = False
            If zo_ZdCombEdit Is Nothing Then
                zo_ZdCombEdit = z_AddZdCombEdit(zo_Wj1bRowV("sx_zd").Trim(), zo_Wj1bRowV("sx_bz").TrimEnd)
            Else
                zo_ZdCombEdit.Visible = True
                zo_ZdCombEdit.z_InitGetComb1(zo_Wj1bRowV("sx_zd").Trim(), zo_Wj1bRowV("sx_bz").TrimEnd)
            End If
        Else
            If zo_ZdCombEdit IsNot Nothing Then zo_ZdCombEdit.Visible = False
            If zo_ZdTreeEdit Is Nothing Then
                zo_ZdTreeEdit = z_AddZdTreeEdit(zo_Wj1bRowV("sx_bz").TrimEnd)
            Else
                zo_ZdTreeEdit.Visible = True
                zo_ZdTreeEdit.z_InitTree(zo_Wj1bRowV("sx_bz").TrimEnd)
            End If
        End If

    End Sub

    Private Function z_AddZdCombEdit(ByVal cSx_zd As String, ByVal cStri As String) As dllEvrerel_cj2.cjCombItemsEdit

        ' The combo editor receives the same marker string that the tree format uses.
        Dim aZdCombEdit As New dllEvrerel_cj2.cjCombItemsEdit("<ZdTreeEdit>")

        Panel1.Controls.Add(aZdCombEdit)

        aZdCombEdit.Left = 21
        aZdCombEdit.Top = 12

        aZdCombEdit.z_InitGetComb1(cSx_zd, cStri)
        aZdCombEdit.Visible = True

        Return aZdCombEdit

    End Function

    Private Function z_AddZdTreeEdit(ByVal cStri As String) As dllEvrerel_cj2.cjTreeItemsEdit

        Dim aZdTreeEdit As New dllEvrerel_cj2.cjTreeItemsEdit

        Panel1.Controls.Add(aZdTreeEdit)
        aZdTreeEdit.Dock = DockStyle.Fill

        aZdTreeEdit.z_New("<ZdTreeEdit>", 0)
        aZdTreeEdit.z_InitTree(cStri)
        aZdTreeEdit.Visible = True

        Return aZdTreeEdit

    End Function

    Private Sub z_CtrlsBuju_bc()

        ' The splitter is scaled only at sizes of 110 or more; e.g. a distance of 300 at 125
        ' becomes 375.
        If dllEvrerel_cj.modGlobal.shaSysSizeLarge < 110 Then Exit Sub

        SplitContainer2.SplitterDistance = CInt(SplitContainer2.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100)

    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click

        ' Only the view constructor sets zo_Wj1bView, so a form opened on a single row writes
        ' nothing back. The column is assigned only when the text differs, so an unchanged value
        ' is not reassigned.
        If zo_Wj1bView IsNot Nothing AndAlso zo_Wj1bRowV IsNot Nothing Then
            Dim cNowItems As String
            cNowItems = z_GetComb1Items()
            If zo_Wj1bRowV("sx_bz") <> cNowItems Then
                zo_Wj1bRowV("sx_bz") = cNowItems
            End If
        End If
        z_close(1)

    End Sub

    Private Sub radiDrop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radiDrop.CheckedChanged
        z_RadiChanged()
    End Sub

    Private Sub radiTree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiTree.CheckedChanged
        z_RadiChanged()
    End Sub

    Private Sub combSxmc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles combSxmc.Click
        ' The attribute menu opens just below the combo box instead of the box's own list.
        zo_WjsxStrip.Show(combSxmc, New Point(0, combSxmc.Height))
        zo_WjsxStrip.Focus()
    End Sub

    Private Sub zo_WjsxStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_WjsxStrip.Closing
        Dim cSerr As Integer = -1

        ' cSerr starts at -1 so the first item counts as index 0, matching the view row at the
        ' same position.
        For Each cStrip As Object In sender.Items()
            cSerr += 1
            If cStrip.Selected Then
                ' The form reloads only when a different field is picked, because reloading
                ' reinitialises the editors from the stored text and would discard unsaved edits.
                If zo_Wj1bView(cSerr)("sx_zd").ToString().Trim() <> zc_zdmc Then
                    zo_Wj1bRowV = zo_Wj1bView(cSerr)
                    z_IntCtrls1()
                End If
                Exit For
            End If
        Next

    End Sub

End Class
