'主界面快捷工具条的设置（显示哪些按钮，存于 claPubuni2.MainToolStrip：显示的按钮名，以 "," 分隔；"" 为全部显示）
Public Module modToolStrip
    ''' <summary>
    ''' This tag tells items hidden by this setting apart from items hidden by other code, which the
    ''' dialog leaves out.
    ''' </summary>
    Private Const con_Hide As String = "TsHide"   '由本设置隐藏的按钮的 Tag

    ''' <summary>按 cLayout 隐藏不在其中的按钮（分隔线除外）</summary>
    Public Sub ToolStripSet1(ByVal oToolStrip As ToolStrip, ByVal cLayout As String)
        ' An empty layout hides nothing, and items already hidden are not restored.
        If cLayout Is Nothing OrElse cLayout.Trim = "" Then Exit Sub
        ' Commas around the list and the name make only whole names match, so "tsOpen" does not
        ' match inside "tsOpenAll"; case is ignored.
        Dim cList As String = "," & cLayout.Trim & ","
        For Each oItem As ToolStripItem In oToolStrip.Items
            If TypeOf oItem Is ToolStripSeparator Then Continue For
            If cList.IndexOf("," & oItem.Name & ",", StringComparison.OrdinalIgnoreCase) < 0 Then
                oItem.Available = False : oItem.Tag = con_Hide
            End If
        Next
    End Sub

    ''' <summary>设置对话框：勾选要显示的按钮；确定后应用并保存，返回 True</summary>
    Public Function ShowTooSetForm1(ByVal oToolStrip As ToolStrip) As Boolean
        Dim oForm As New dllEvrerel_cj2.for_Mod1
        Dim oList As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Dim lisItems As New List(Of ToolStripItem)
        oForm.Text = "快捷工具条"
        oForm.ClientSize = New Size(260, 380)
        oForm.SpliForm.SplitterDistance = 330
        oForm.SpliForm.Panel1.Controls.Add(oList)
        For Each oItem As ToolStripItem In oToolStrip.Items
            If TypeOf oItem Is ToolStripSeparator Then Continue For
            '被功能菜单设置隐藏的按钮不列出
            If oItem.Available = False AndAlso CStr(oItem.Tag) <> con_Hide Then Continue For
            ' lisItems keeps the same order as the check list, so IndexOf below finds each item's
            ' checkbox.
            lisItems.Add(oItem)
            oList.Items.Add(If(oItem.ToolTipText <> "", oItem.ToolTipText, oItem.Text), oItem.Available)
        Next
        AddHandler oForm.butConfirm.Click, Sub(sender As Object, e As EventArgs) oForm.z_close(1)
        If oForm.ShowDialog() <> DialogResult.OK Then Return False

        Dim lisShow As New List(Of String)
        For Each oItem As ToolStripItem In oToolStrip.Items
            If TypeOf oItem Is ToolStripSeparator Then Continue For
            ' Items not in the dialog (index -1) keep their current visibility but are still saved
            ' as shown.
            Dim nInd As Integer = lisItems.IndexOf(oItem)
            If nInd >= 0 AndAlso Not oList.GetItemChecked(nInd) Then
                oItem.Available = False : oItem.Tag = con_Hide
            Else
                If nInd >= 0 Then oItem.Available = True : oItem.Tag = Nothing
                lisShow.Add(oItem.Name)
            End If
        Next
        ' Saved in the same comma-separated form that ToolStripSet1 reads.
        dllEvrerel_cj2.claPubuni2.MainToolStrip = String.Join(",", lisShow.ToArray)
        dllEvrerel_cj2.claPubuni2.SavePubunit()
        Return True
    End Function
End Module
