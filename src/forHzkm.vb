'选择汇总的考试科目
Public Class forHzkm
    ''' <summary>
    ''' Parallel to the list items: item i of CheckedListBox1 has the code za_KmBmc(i).
    ''' </summary>
    Private za_KmBmc() As String
    Private za_Sele() As String

    ''' <summary>aKmBXm/aKmBmc 为全部科目的名称和编码，aSeleBmc 为已选的科目编码</summary>
    Public Sub New(ByVal aKmBXm() As String, ByVal aKmBmc() As String, ByVal aSeleBmc() As String)
        InitializeComponent()
        za_KmBmc = aKmBmc
        ' Holds the preselection until confirm, so closing without confirming returns the original
        ' codes.
        za_Sele = aSeleBmc
        If aKmBXm Is Nothing Then Exit Sub
        For i As Integer = 0 To aKmBXm.Length - 1
            ' Each name is checked when its code appears in aSeleBmc. aKmBmc must be at least as
            ' long as aKmBXm.
            CheckedListBox1.Items.Add(aKmBXm(i), aSeleBmc IsNot Nothing AndAlso Array.IndexOf(aSeleBmc, aKmBmc(i)) >= 0)
        Next
    End Sub

    ''' <summary>选中的科目编码</summary>
    Public Function z_GetHzkmBmc() As String()
        Return za_Sele
    End Function

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim aBmc As New List(Of String)
        ' CheckedIndices returns checked positions in list order. They map back to codes through
        ' the parallel array.
        For Each i As Integer In CheckedListBox1.CheckedIndices
            aBmc.Add(za_KmBmc(i))
        Next
        za_Sele = aBmc.ToArray
        z_close(1)
    End Sub
End Class
