' Pulls answer content out of Word documents, either by paragraph position or by font colour, and
' pastes it into another document. The position path copies one document range and then trims,
' formats and saves the target. The colour path either cuts coloured runs into the target, or cuts
' numbered spans between a colour start and the next item number. Progress is passed through ByRef
' arguments, return codes and the shared zl_WordOk flag.
Partial Public Class modWordInput


    ''' <summary>
    ''' Copies the answer block that starts at paragraph nDaParaNum of oDocument_test into
    ''' oDocument_da, then trims, formats and saves it into cDaText. Returns 1 on success, or 0 for
    ''' an out-of-range paragraph or a Word failure.
    ''' </summary>
    Private Shared Function z_FindDaFromTest(ByVal oDocument_da As Object, ByRef cDaText As String, ByVal aDaLast() As String, ByVal nDaParaNum As Integer, ByVal oDocument_test As Object, ByVal cTxFgf As String, ByRef nFs_da As Integer, ByVal cTiXh As String) As Integer
        Dim nResu As Integer = 1
        Dim aTiXh() As String
        Dim nParaEnd As Integer, lCuteHasFgf As Boolean, nCuteEndInde As Integer
        Dim nParaCount As Integer = oDocument_test.Paragraphs.Count
        Dim nIndex As Integer
        Dim cT_tx As String
        If nDaParaNum <= 0 Or nDaParaNum > nParaCount Then Return 0
        Dim cDaText1 As String, oRange_da As Object
        Dim cDaText2 As String, nDaEnd As Integer = 0
        Dim nDaStart As Integer = 0
        Dim nDaNeedNo As Integer, nDaNeedNo2 As Integer, lDaOk As Boolean
        If cTxFgf = "0" OrElse Val(cTxFgf) > 0 Then
            lCuteHasFgf = True
        Else
            lCuteHasFgf = False
        End If
        ' A two-part cTiXh is a question range: the scan for the block end starts after the
        ' paragraph z_GetTiParaNum finds for the range's last item. If that search fails, nParaEnd
        ' becomes nParaCount + 1 and no scan runs.
        aTiXh = z_SpliTiXh(cTiXh)
        If aTiXh IsNot Nothing AndAlso aTiXh.Length = 2 Then
            nCuteEndInde = z_GetTiParaNum(oDocument_test, nParaCount, nDaParaNum + 1, aTiXh(1))
            If nCuteEndInde >= nDaParaNum + 1 Then
                nParaEnd = nCuteEndInde + 1
            Else
                nParaEnd = nParaCount + 1
            End If
        Else
            ' Without a range, the block may end at the very next paragraph. For example,
            ' nDaParaNum 4 of 10 scans paragraphs 5 to 10.
            nParaEnd = nDaParaNum + 1
        End If
        oRange_da = Nothing
        ' The copy always starts at the beginning of the answer paragraph itself.
        oRange_da = oDocument_test.Paragraphs(nDaParaNum).Range()
        nDaStart = oRange_da.Start

        If nParaEnd <= nParaCount Then
            For nIndex = nParaEnd To nParaCount
                oRange_da = oDocument_test.Paragraphs(nIndex).Range()
                lDaOk = False
                cT_tx = z_GetParagText(oRange_da, lDaOk)
                ' Paragraphs that z_GetParagText flags, empty ones and blank ones never end the
                ' block.
                If lDaOk = True Then Continue For
                If cT_tx Is Nothing Then Continue For
                If cT_tx.Trim = "" Then Continue For

                ' The block ends at the start of the first paragraph carrying an id, a note marker
                ' or any item number. If paragraph 7 matches, the copy runs from the start of 4 to
                ' the start of 7.
                cDaText1 = Nothing
                nDaNeedNo = z_FindIdInde_tx(cT_tx, cTxFgf, cDaText1)
                If nDaNeedNo > 0 Then
                    nDaEnd = oRange_da.Start
                    Exit For
                End If

                If z_FindNoTi(cT_tx, zc_NoteId) = True Then
                    nDaEnd = oRange_da.Start
                    Exit For
                End If

                cDaText2 = Nothing
                nDaNeedNo2 = z_FindXhIndex_any(cT_tx, cDaText2, 0)
                If nDaNeedNo2 > 0 Then
                    nDaEnd = oRange_da.Start
                    Exit For
                End If
            Next
        Else
            ' When no scan ran, the block extends to the last paragraph.
            If nDaParaNum <> nParaCount Then
                oRange_da = oDocument_test.Paragraphs(nParaCount).Range()
            End If
        End If
        ' With no stop found, the end is the last range's End minus 1, leaving out its final
        ' paragraph mark.
        If nDaEnd = 0 Then nDaEnd = oRange_da.End - 1

        ' The clipboard is cleared first so the paste can only bring in this range.
        My.Computer.Clipboard.Clear()
        oDocument_test.Range(nDaStart, nDaEnd).Copy()
        oDocument_da.Activate()
        oDocument_da.Application.Selection.Paste()
        oDocument_da.Application.Selection.Start = 0
        oDocument_da.Application.Selection.End = 0

        ' Range blocks are checked against their item numbers, while single answers get their
        ' number cut. Both may update nFs_da.
        If aTiXh IsNot Nothing AndAlso aTiXh.Length = 2 Then
            z_ChecTiXh_in(oDocument_da, nFs_da)
        Else
            z_CutXh(oDocument_da, nFs_da, 1)
        End If
        z_SetDocFormat(oDocument_da, 0)
        ' zl_WordOk is shared state set by the formatting and save helpers, so it is checked after
        ' each call.
        If zl_WordOk = False Then Return 0

        cDaText = z_SavTiOrDa(oDocument_da, zc_DaFile)
        If zl_WordOk = False Then Return 0

        Return nResu
    End Function

    ''' <summary>
    ''' arrColor(0) picks the mode and elements from 1 on are font colours, so fewer than two
    ''' elements returns 0.
    ''' </summary>
    Private Shared Function z_FindDaFormColor(ByVal oActiveDoc1 As Object, ByVal arrColor() As Integer, ByVal oDocument2 As Object, ByVal cTiXh As String) As Integer
        Dim nFindState As Integer = 0
        If arrColor Is Nothing OrElse arrColor.Length <= 1 Then
            Return 0
        End If
        If arrColor(0) = 0 Then
            Return z_FindDaFormColor0(oActiveDoc1, arrColor, oDocument2)
        Else
            Return z_FindDaFormColor1(oActiveDoc1, arrColor, oDocument2, cTiXh)
        End If
    End Function

    ''' <summary>
    ''' For each colour, repeatedly finds text in that colour, cuts it and pastes any non-blank text
    ''' or image into oDocument2. Returns 0 if nothing was pasted, 1 if something was, and 2 if 99
    ''' cuts were reached for a colour.
    ''' </summary>
    Private Shared Function z_FindDaFormColor0(ByVal oActiveDoc1 As Object, ByVal arrColor() As Integer, ByVal oDocument2 As Object) As Integer
        Dim nFindState As Integer = 0

        My.Computer.Clipboard.Clear()
        Dim i As Integer

        For i = 1 To arrColor.Length - 1
            Dim varColor As Integer
            varColor = arrColor(i)

            oActiveDoc1.Application.Selection.Find.ClearFormatting()
            With oActiveDoc1.Application.Selection.Find
                .Text = "" '顏色字無法用指定文字找
                .Replacement.Text = ""
                .Forward = True
                ' Wrap 1 continues the search from the top, so a wrap-around has to be detected by
                ' position.
                .Wrap = 1
                .Format = True
                .MatchCase = False
                .MatchWholeWord = False
                .MatchByte = True
                .MatchWildcards = False
                .MatchSoundsLike = False
                .MatchAllWordForms = False
                .Font.Color = varColor
            End With
            Dim lnCount As Integer = -1
            Dim lnLoop3 As Integer = 0
            Dim lnLoop As Integer = 0

            Do
                oActiveDoc1.Application.Selection.Find.Execute()

                ' lnCount holds the furthest match start. A match starting earlier means the
                ' search wrapped, so this colour is done. An equal start is allowed because
                ' cutting shifts later text back to that spot.
                If oActiveDoc1.Application.Selection.End > oActiveDoc1.Application.Selection.Start Then
                    'it is frist use
                    If lnCount < oActiveDoc1.Application.Selection.Start Then
                        lnCount = oActiveDoc1.Application.Selection.Start
                    ElseIf lnCount > oActiveDoc1.Application.Selection.Start Then
                        Exit Do
                    End If

                    oActiveDoc1.Application.Selection.Cut()
                    ' Only non-blank text or an image counts as an answer, but blank cuts still
                    ' count toward the 99 limit.
                    If Clipboard.ContainsImage = True OrElse (Clipboard.ContainsText = True AndAlso Clipboard.GetText().Trim <> "") Then

                        If nFindState = 0 Then nFindState = 1
                        oDocument2.Activate()
                        oDocument2.Application.Selection.Paste()
                        oActiveDoc1.Activate()
                    End If
                    lnLoop = lnLoop + 1
                    ' The counter restarts for each colour, so later colours are still searched
                    ' after state 2 is set.
                    If lnLoop = 99 Then
                        nFindState = 2
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        Next
        oActiveDoc1.Activate()
        Return nFindState
    End Function

    ''' <summary>
    ''' For a question range, answer k runs from a colour start up to the position of item number k,
    ''' and is labelled "[k] " counting from 1. Without a range, a single cut from the colour start
    ''' is made with an empty label.
    ''' </summary>
    Private Shared Function z_FindDaFormColor1(ByVal oActiveDoc1 As Object, ByVal arrColor() As Integer, ByVal oDocument2 As Object, ByVal cTiXh As String) As Integer
        Dim lnEndCell As Integer
        Dim cDaFormColor, cColorString As String
        Dim aTixhs() As String
        Dim lnCutEnd As Integer = 0
        Dim lnFindByColor As Integer = 0
        cColorString = ""
        aTixhs = z_SpliTiXh(cTiXh)
        If aTixhs IsNot Nothing AndAlso aTixhs.Length = 2 Then
            Dim lnFindByColContin As Integer
            Dim nIndexDa As Integer
            lnFindByColContin = 0
            Dim lnNoCutInde As Boolean = False
            For nIndexTixh As Integer = Val(aTixhs(0)) To Val(aTixhs(1))
                lnFindByColContin = lnFindByColContin + 1
                ' This reuses the previous colour start when the last number was found before it,
                ' without searching again.
                If lnNoCutInde = True Then
                    lnNoCutInde = False
                Else
                    lnEndCell = 0
                    lnCutEnd = z_FindDaFromColor_Start(oActiveDoc1, arrColor, lnEndCell)
                    If lnCutEnd <= 0 Then Exit For
                End If
                ' The last number has no following marker, so its span is left for the final
                ' four-argument cut with label "[count] ". Range "3","5" gives labels [1], [2] and
                ' [3].
                If nIndexTixh = Val(aTixhs(1)) Then
                    If cColorString = "" Then Exit For
                    cColorString = "[" & lnFindByColContin.ToString() & "] "
                    Exit For
                End If
                cDaFormColor = nIndexTixh.ToString
                nIndexDa = z_GetRangeEnd_2(oActiveDoc1, 1, cDaFormColor)
                If nIndexDa <= 0 Then
                    cColorString = ""
                    Exit For
                End If
                ' A number at or before the colour start cannot close this span, so it is skipped.
                If nIndexDa <= lnCutEnd Then
                    lnNoCutInde = True
                    Continue For
                End If
                cColorString = "[" & lnFindByColContin.ToString() & "] "
                lnFindByColor = z_CutDaFromStart(oActiveDoc1, lnCutEnd, nIndexDa, oDocument2, cColorString)
            Next
        Else
            lnEndCell = 0
            lnCutEnd = z_FindDaFromColor_Start(oActiveDoc1, arrColor, lnEndCell)
        End If
        ' This cut still runs after an early exit as long as a colour start was found. In that
        ' case the label may be empty.
        If lnCutEnd > 0 Then
            lnFindByColor = z_CutDaFromStart(oActiveDoc1, lnCutEnd, oDocument2, cColorString)
        End If

        Return lnFindByColor
    End Function
End Class
