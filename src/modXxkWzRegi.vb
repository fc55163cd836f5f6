' Converts between separator-delimited text files and two-dimensional string arrays, and looks up
' server parameters under a fixed registration folder. z_SaveArray writes rows joined by cFgf.
' z_GetArray_2 reads lines back as left/right pairs split at cFgf.
Imports dllCommon_cj

Public Class modXxkWzRegi

    Public Const conRegiFolder As String = "Lh_RegiInfo"

    Public Shared Function z_GetArray_2(ByVal cFile As String, ByVal cFgf As String, _
               ByVal lSpace As Boolean) As String(,)
        Dim aryR As String()
        Dim aryAll As String(,)
        Dim n As Integer
        Dim i As Integer

        aryR = namArrays.FileToArr(cFile, lSpace)
        If aryR Is Nothing _
                OrElse aryR.Length <= 0 Then
            Return Nothing
        End If

        ' The result always has exactly two columns, one row per line read.
        n = aryR.Length - 1
        ReDim aryAll(n, 1)
        For i = 0 To n
            aryAll(i, 0) = namStrings.GetFgfLeft(aryR(i), cFgf)
            aryAll(i, 1) = namStrings.GetFgfRight(aryR(i), cFgf)
        Next

        z_GetArray_2 = aryAll
    End Function

    Public Shared Sub z_SaveArray(ByVal Array1 As String(,), _
            ByVal cFile As String, ByVal cFgf As String)
        Dim aryR As String()
        Dim n As Integer, m As Integer
        Dim i As Integer, j As Integer

        If Array1 Is Nothing _
                OrElse Array1.Length <= 0 Then
            Return
        End If

        m = Array1.GetLength(1)
        ' A single-column array is passed to ArrToFile as is, without joining.
        If m <= 1 Then
            namArrays.ArrToFile(Array1, cFile, False)
            Return
        End If

        n = Array1.GetLength(0) - 1
        ReDim aryR(n)
        For i = 0 To n
            aryR(i) = Array1(i, 0)
            For j = 1 To m - 1
                ' Columns are joined in order, so a row ("a","b","c") with cFgf "=" becomes
                ' "a=b=c". Read back, it splits at cFgf into the two columns that GetFgfLeft and
                ' GetFgfRight return.
                aryR(i) &= cFgf & Array1(i, j)
            Next
        Next

        namArrays.ArrToFile(aryR, cFile, False)
    End Sub

    Public Shared Function z_ServPara(ByVal cXxkWzUrl As String, _
             ByVal enServerPara1 As dllEvrerel_cj.Enums.ServerPara, ByVal cPara2 As String) As String
        Dim cFolder As String

        ' For cXxkWzUrl "srv" the folder passed on is "srv:Lh_RegiInfo".
        cFolder = cXxkWzUrl & ":" & conRegiFolder
        z_ServPara = CStr(claDatumBusi.GetServPara(cFolder, enServerPara1, cPara2))
    End Function

End Class
