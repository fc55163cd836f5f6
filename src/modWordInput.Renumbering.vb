' Renumbers selected paragraphs of a late-bound Word document with plain bracketed numbers. Each
' non-blank paragraph that z_FindIdInde_ti matches has its existing number removed, and the next
' value of a running counter is typed in its place. The z_GetFs result for that paragraph is added
' to the caller's nFs_jh, which is never reset here.
Partial Public Class modWordInput

    Private Shared Sub z_ChecTiXh_in(ByVal oDocument_ti As Object, ByRef nFs_jh As Integer)
        Dim cIdInde As String
        Dim nCount As Integer
        Dim nXh As Integer
        Dim cText As String, cId As String
        Dim lErr As Boolean, lFind As Boolean
        Dim i As Integer, nLen As Integer
        Dim oRange As Object
        Dim cXh As String
        Dim lOk As Boolean
        Dim nFs As Integer, nEnd As Integer, nBegin As Integer, nStart As Integer

        oDocument_ti.Activate()
        nCount = CInt(oDocument_ti.Paragraphs.Count)
        cIdInde = "0"
        nXh = 0

        For i = 1 To nCount
            oRange = oDocument_ti.Paragraphs(i).Range
            lErr = False
            cText = z_GetParagText(oRange, lErr)
            If Not lErr Then
                If cText Is Nothing _
                        OrElse cText.Trim() = "" Then
                    Continue For
                End If

                lFind = False
                cId = Nothing
                ' A positive nLen marks the paragraph for renumbering. If Word's own number cannot
                ' be removed, nLen is also the count of characters deleted.
                nLen = z_FindIdInde_ti(cText, cIdInde, cId)
                If nLen > 0 Then
                    nBegin = -1
                    nEnd = 0
                    nFs = z_GetFs(cText.Trim(), nBegin, nEnd)
                    If nFs > 0 Then
                        ' nFs_jh accumulates across calls because it is only ever added to.
                        nFs_jh += nFs
                    End If

                    lOk = True
                    ' SelectNumber throws when the paragraph has no automatic list number. The
                    ' range is fetched again after the delete because its start has moved.
                    Try
                        oDocument_ti.Paragraphs(i).SelectNumber()
                        oDocument_ti.Application.Selection.Delete()
                        oRange = oDocument_ti.Paragraphs(i).Range
                    Catch ex As Exception
                        lOk = False
                    End Try

                    nStart = CInt(oRange.Start)
                    oDocument_ti.Application.Selection.Start = nStart
                    oDocument_ti.Application.Selection.End = nStart
                    ' In the fallback, the typed prefix is removed by extending the collapsed
                    ' selection nLen characters right (character unit, extend mode) and deleting
                    ' it.
                    If Not lOk Then
                        oDocument_ti.Application.Selection.MoveRight(1, nLen, 1)
                        oDocument_ti.Application.Selection.Delete()
                    End If

                    nXh += 1
                    ' nXh counts only matched paragraphs, so the third match becomes "[3] ",
                    ' whatever its paragraph index.
                    cXh = "[" & nXh.ToString() & "] "
                    oDocument_ti.Application.Selection.InsertAfter(cXh)
                End If
            End If
        Next

        ' Collapsing the selection to the document start leaves no text selected after the edits.
        oDocument_ti.Application.Selection.Start = 0
        oDocument_ti.Application.Selection.End = 0
    End Sub

End Class
