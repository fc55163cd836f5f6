' Lets the user toggle seven checkbox options and passes them to and from claPriPara as an array
' of "1"/"0" strings. On load the returned array fills the checkboxes, with fixed defaults when
' nothing usable comes back. Confirming writes the current states back and then calls z_close(1).
' Both directions share one index order: checkXhSort, checkNoteId, cheDocFormat, cheDocSize,
' cheDocColor, cheDocBold, checTixing at 0 through 6.
Imports dllEvrerel_cj.claPubClass
Imports dllEvrerel_cj.claSqlExec
Imports dllEvrerel_cj.public_MsgModule
Public Class forWordInpu_1

    Private Sub forWordInpu_1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call z_GetIntPara()
    End Sub

    Private Sub forWordInpu_1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Focus is set in Shown rather than Load because a control can only take focus once the
        ' form is visible.
        butCancel.Focus()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click

        ' Upper bound 6 gives seven slots, which must stay in step with the indexes z_GetIntPara
        ' reads.
        Dim v_temp(6) As String
        If checkXhSort.Checked = True Then
            v_temp(0) = "1"
        Else
            v_temp(0) = "0"
        End If

        If checkNoteId.Checked = True Then
            v_temp(1) = "1"
        Else
            v_temp(1) = "0"
        End If

        If cheDocFormat.Checked = True Then
            v_temp(2) = "1"
        Else
            v_temp(2) = "0"
        End If

        If cheDocSize.Checked = True Then
            v_temp(3) = "1"
        Else
            v_temp(3) = "0"
        End If

        If cheDocColor.Checked = True Then
            v_temp(4) = "1"
        Else
            v_temp(4) = "0"
        End If

        If cheDocBold.Checked = True Then
            v_temp(5) = "1"
        Else
            v_temp(5) = "0"
        End If

        If checTixing.Checked = True Then
            v_temp(6) = "1"
        Else
            v_temp(6) = "0"
        End If


        Call dllEvrerel_cj2.claPriPara.z_Put_WordInpu_1(v_temp)

        Call z_close(1)
    End Sub
    Private Sub z_GetIntPara()
        checkDaNum.Visible = False
        Dim v_Temp() As String = Nothing

        v_Temp = dllEvrerel_cj2.claPriPara.z_Get_WordInpu_1

        ' A null array or one with fewer than six entries falls through to the defaults below.
        If v_Temp IsNot Nothing AndAlso v_Temp.Length >= 6 Then
            ' Val returns 0 for non-numeric text, so anything other than a leading 1 leaves the
            ' box unchecked.
            If Val(v_Temp(0)) = 1 Then
                checkXhSort.Checked = True
            Else
                checkXhSort.Checked = False
            End If

            If Val(v_Temp(1)) = 1 Then
                checkNoteId.Checked = True
            Else
                checkNoteId.Checked = False
            End If

            If Val(v_Temp(2)) = 1 Then
                cheDocFormat.Checked = True
            Else
                cheDocFormat.Checked = False
            End If

            If Val(v_Temp(3)) = 1 Then
                cheDocSize.Checked = True
            Else
                cheDocSize.Checked = False
            End If

            If Val(v_Temp(4)) = 1 Then
                cheDocColor.Checked = True
            Else
                cheDocColor.Checked = False
            End If

            If Val(v_Temp(5)) = 1 Then
                cheDocBold.Checked = True
            Else
                cheDocBold.Checked = False
            End If

            ' Index 6 is optional; only an explicit 0 clears checTixing, so a six-entry array like
            ' {"1","1","0","0","0","0"} leaves it checked.
            If v_Temp.Length >= 7 AndAlso Val(v_Temp(6)) = 0 Then
                checTixing.Checked = False
            Else
                checTixing.Checked = True
            End If
        Else
            checkXhSort.Checked = True
            checkNoteId.Checked = True
            checTixing.Checked = True
            cheDocFormat.Checked = True
            cheDocSize.Checked = True
            cheDocColor.Checked = False
            cheDocBold.Checked = False
        End If

    End Sub
End Class
