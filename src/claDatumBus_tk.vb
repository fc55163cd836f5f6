' Reads the sx_bz text of the WJ1_Ctx row in Wj1b for the bmc that FindBmc picks under z_XmPermit,
' splits it with namArrays.StrToArr, and returns the items after an empty first entry. Returns
' Nothing when no such row exists.
Imports System.Data
Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums

Public Class claDatumBus_tk
    Public Shared Function z_TxmcArr(ByVal oWj8RowV As DataRowView) As String()
        Dim aReTemp() As String = Nothing, aTemp() As String
        Dim enQx As XmAccessQx = XmAccessQx.z_XmPermit

        Dim cFindBmc As String, cCommand As String, cName As String
        cFindBmc = FindBmc(enQx, "", oWj8RowV("xxkbh"))
        cCommand = "Select sx_bz From " & _
                "Wj1b Where bmc='" & cFindBmc & "'" & _
                " AND sx_zd='WJ1_Ctx'" & _
                " AND sx_yh=0"
        cName = claDatumBusi.GetXmTbScalar(oWj8RowV, cCommand)
        If cName Is Nothing Then Return Nothing
        aTemp = namArrays.StrToArr(cName, False)
        If aTemp Is Nothing OrElse aTemp.Length <= 0 Then
            ReDim aReTemp(0)
            aReTemp(0) = ""
            Return aReTemp
        End If

        ' A leading <ZdTreeEdit> item becomes the empty first entry; otherwise an empty entry is
        ' prepended, so A,B becomes "",A,B.
        If aTemp(0) = "<ZdTreeEdit>" Then
            aTemp(0) = ""
            aReTemp = aTemp
        Else
            ReDim aReTemp(aTemp.Length)
            aTemp.CopyTo(aReTemp, 1)
            aReTemp(0) = ""
        End If
        Return aReTemp
    End Function
End Class
