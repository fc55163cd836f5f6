'数据检索：设置检索范围与条件，保存为检索记录（SearRecno）
Public Class forSearchFile
    Inherits dllEvrerel_cj2.for_Mod1

    Public zo_SearRow As DataRow = Nothing          '检索条件记录
    Public zo_SCondiView As DataView = Nothing      '检索条件
    Public zo_SCondiVie_c As DataView = Nothing     '子表的检索条件
    Private zc_UniqueKey As String
    Private zn_Xxkbh As Integer, zc_Bmc As String, zc_Wjfl As String
    Private zn_Flag As Integer

    ''' <summary>新的检索（nFlag 为打开方式，0 由主界面）</summary>
    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        Me.New("--NO", nXxkbh, cBmc, cWjfl)
        zn_Flag = nFlag
    End Sub

    ''' <summary>修改检索记录 cUniqueKey（"--NO" 为新的检索）</summary>
    Public Sub New(ByVal cUniqueKey As String, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        InitializeComponent()
        zc_UniqueKey = cUniqueKey : zn_Xxkbh = nXxkbh : zc_Bmc = cBmc : zc_Wjfl = cWjfl
    End Sub

    Private Sub forSearchFile_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(zc_UniqueKey, zo_SearRow, zo_SCondiView, zn_Xxkbh, zc_Bmc, zc_Wjfl, 0)
        If zo_SearRow IsNot Nothing Then
            labJsfw.Text = "检索范围：" & zo_SearRow("jsfwms").ToString.Trim
            texJstj.Text = zo_SearRow("jstjms").ToString.Trim
        End If
    End Sub

    '按设置的条件保存检索记录（ChangeSearRec），主界面打开时在数据管理器中显示结果
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
