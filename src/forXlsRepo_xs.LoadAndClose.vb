' Runs the report form's lifecycle. Load builds the tab names, reads the initial settings, empties
' the temporary folder and wires the combo callbacks. Shown then connects and loads data while the
' wait message that Load created is displayed. FormClosing calls z_UpdateYbFile and stores the
' current selection only when it differs from the initial values.
Option Strict Off
Option Explicit On
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.modXmlTable
Imports System.IO

Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forXlsRepo_xs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no current row there is nothing to save or store.
        If zo_Wj8RowV Is Nothing Then Exit Sub

        z_UpdateYbFile()

        Dim za As String() = New String(2) {}
        za(0) = zo_Wj8RowV("xxkbh").ToString
        za(1) = zc_IntBmc
        za(2) = zc_Wjfl

        ' Matching the initial values means nothing changed, so nothing is stored.
        If Val(za(0)) = zn_IntXxkbh AndAlso za(1) = zc_IntBmc AndAlso za(2) = zc_IntWjfl Then Exit Sub

        claPriPara.z_Put_XlsReport(za)
    End Sub
    Private Sub forXlsRepo_xs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.HelpProvider1.SetHelpKeyword(Me, "74")

        Dim zl_Count As Integer = Me.CjTabCtrl1.TabCount
        ' Makes one name per tab, so three tabs give ks1, ks2 and ks3.
        ReDim za_Bmc_ks(zl_Count - 1)
        For i As Integer = 0 To zl_Count - 1
            za_Bmc_ks(i) = String.Concat("ks", (i + 1).ToString)
        Next

        z_GetIntPara()
        z_PutWjfl(zc_IntWjfl)

        Me.zo_WaitMess = ShowMess("", Me)
        Me.CjFileBrowser1.texFile.Text = String.Concat(shaDataConllPath, "\OutPut\File1.xls")

        ' Deleting and then recreating the folder means each load starts with an empty one.
        If Directory.Exists(zc_YbTmpPath0) Then
            FileSysOperation(zc_YbTmpPath0, "", Enums.DatumOperDetail.DelDirectory, False)
        End If
        Directory.CreateDirectory(zc_YbTmpPath0)

        Me.CjXxkCombo1.DelegDeliver = New cjXxkCombo_Deleg(AddressOf z_XxkComboDeleg)
        Me.CjCombCMStrip1.zo_DelegDeliver = New cjCombCMStrip_Deleg(AddressOf z_FlDelegate)

        Me.comXssl.SelectedIndex = 0
        Me.comXspx.SelectedIndex = 0

        z_CtrlsBuju_bc()
    End Sub
    Private Sub forXlsRepo_xs_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ShowMess("连接信息库，获取数据 ...", zo_WaitMess)

        ' Checks the connection before loading the data for the initial number.
        z_ChecAutoConn(zn_IntXxkbh)
        z_IntLoad(zn_IntXxkbh)

        NoShow(zo_WaitMess)

    End Sub
End Class
