' Helpers for turning Word exam documents into separate question and answer files, plus related
' metadata. They read score markers such as "(5分)" or "每小题5分", map colors to Word color integers,
' build SQL insert text for a file record, and guess a question type from answer text. The Word
' routines share module state: zl_WordOk is cleared on any failure and checked after each step,
' while zc_TiFile and zc_DaFile hold the current question and answer paths. z_ChecTiandDa saves
' the question document to zc_TiFile, so that path must already be set, as z_SavDocOther does
' before it opens the question file.
Option Explicit On
Imports System.IO
Imports dllEvrerel_cj.DataBase
Imports dllEvrerel_cj2

Partial Public Class modWordInput

    ''' <summary>
    ''' Finds a score marker such as "(5分)" and returns its number, or 0 if none. nIndex2 receives
    ''' the position just past the marker, or -1 when the score is 0. nFsLen receives the marker's
    ''' length. For "abc(5分)" the marker is at 5, so nIndex2 = 7, and the scan back finds '(' at 3,
    ''' so nFsLen = 5 - 3 + 2 = 4. nFsLen is only ever assigned, never reset, so callers must pass
    ''' 0.
    ''' </summary>
    Public Shared Function z_GetFs(ByVal cStri1 As String, ByRef nIndex2 As Integer, ByRef nFsLen As Integer) As Integer
        ' Closing markers and opening brackets pair up by index, so cFs2(i) is the opening bracket
        ' for cFs1(i).
        Dim cFs1 As String() = {"分)", "分）", "分]", "分】"}
        Dim cFs2 As String() = {"(", "（", "[", "【"}
        Dim cStri As String
        Dim cFs2_ As String
        Dim cF2 As String = ""

        Dim nIndex As Integer
        Dim i As Integer
        Dim oChr As Char
        Dim nChar As Integer
        Dim j As Integer
        Dim nIndex3 As Integer

        For i = 0 To cFs1.Length - 1
            nIndex = cStri1.IndexOf(cFs1(i))
            ' A marker at position 0 has no room for digits before it and is skipped. Only the
            ' first marker kind found is used, because of the Exit For below.
            If nIndex > 0 Then
                cFs2_ = cFs2(i)

                cStri = cStri1.Substring(0, nIndex)
                ' Walks backward from the marker, skipping spaces and prepending digits. It stops
                ' at the matching opening bracket, at which point the length is known, or at any
                ' other character.
                For j = cStri.Length - 1 To 0 Step -1
                    oChr = cStri.Substring(j, 1)
                    If oChr = " " Then
                        Continue For
                    End If
                    nChar = AscW(oChr)
                    If nChar >= 48 AndAlso nChar <= 57 Then
                        cF2 = oChr & cF2
                    ElseIf oChr = cFs2_ Then
                        ' Every closing marker is two characters long, so cFs1(0).Length serves
                        ' for all of them.
                        nFsLen = nIndex - j + cFs1(0).Length
                        Exit For
                    Else
                        Exit For
                    End If
                Next

                nIndex2 = nIndex + cFs1(0).Length
                If nFsLen > 0 Then Exit For

                ' Fallback when the digits were not directly bracketed, as in "(共10分)". The length
                ' is measured from the first opening bracket of any kind in cStri, so the earlier
                ' text is swallowed too.
                For j = 0 To cFs2.Length - 1
                    nIndex3 = cStri.IndexOf(cFs2(j))
                    If nIndex3 >= 0 Then
                        nFsLen = nIndex2 - nIndex3
                        Exit For
                    End If
                Next
                Exit For
            End If

        Next

        ' Val of an empty or digit-free string is 0, which marks "no score" for callers.
        If Val(cF2) = 0 Then
            nIndex2 = -1
        End If
        Return Val(cF2)

    End Function

    ''' <summary>
    ''' Reads a per-question score from a heading such as "选择题（每小题 5 分）", which gives 5. "每小题" is
    ''' tried before "每题". After each hit the string is cut past the key and searched again, so a
    ''' later occurrence can still yield a score. A key at position 0, or one ending the string,
    ''' ends the search for that key.
    ''' </summary>
    Public Shared Function z_GetFs_tx(ByVal cStri As String) As Integer
        Dim cKeys As String() = {"每小题", "每题"}
        Dim oChr_end As Char = "分"
        Dim bInNumber As Boolean = False
        Dim nFs As Integer = 0

        Dim oKey As String
        Dim cStri_ As String
        Dim nIndex_ As Integer
        Dim nIndex2_ As Integer
        Dim i As Integer

        For i = 0 To cKeys.Length - 1
            cStri_ = cStri
            oKey = cKeys(i)
            Do
                nIndex_ = cStri_.IndexOf(oKey)
                If nIndex_ > 0 AndAlso nIndex_ + oKey.Length < cStri_.Length Then
                    nIndex2_ = nIndex_ + oKey.Length
                    cStri_ = cStri_.Substring(nIndex2_)
                    nFs = z_GetFs_tx2(cStri_, oChr_end)
                    If nFs > 0 Then
                        Return nFs
                    End If
                Else
                    Exit Do
                End If
            Loop

        Next

        Return 0

    End Function

    ''' <summary>
    ''' Collects digits from the start, skipping spaces, so "1 0分" gives 10. The result counts only
    ''' if the end character is reached before any other character; otherwise it returns 0.
    ''' </summary>
    Public Shared Function z_GetFs_tx2(ByVal cFsStri As String, ByVal cFsChr_end As Char) As Integer
        Dim cF As String = ""
        Dim oChr As Char
        Dim nChar As Integer
        Dim bHaveFen As Boolean = False
        Dim i As Integer

        For i = 0 To cFsStri.Length - 1
            oChr = cFsStri.Substring(i, 1)
            If oChr = " " Then
                Continue For
            End If
            nChar = AscW(oChr)
            If nChar >= 48 AndAlso nChar <= 57 Then
                cF = cF & oChr
            ElseIf oChr = cFsChr_end Then
                bHaveFen = True
                Exit For
            Else
                Exit For
            End If
        Next

        If bHaveFen = True Then
            Return Val(cF)
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Converts a .NET color into the integer Word expects, with red in the low byte. Red gives 255
    ''' and Blue gives 255 * 65536 = 16711680. The comparison is by full ARGB value, so only exact
    ''' matches hit. Transparent and any unlisted color give -1.
    ''' </summary>
    Public Shared Function z_GetWordColorVal(ByVal oColor As Color) As Integer

        Dim nARGB As Integer = oColor.ToArgb()

        Select Case nARGB
            Case Color.Transparent.ToArgb() : Return -1
            Case Color.Black.ToArgb() : Return 0
            Case Color.DarkRed.ToArgb() : Return 128
            Case Color.Red.ToArgb() : Return 255
            Case Color.HotPink.ToArgb() : Return 16711935
            Case Color.LightPink.ToArgb() : Return 13408767
            Case Color.Brown.ToArgb() : Return 13209
            Case Color.DarkOrange.ToArgb() : Return 26367
            Case Color.Orange.ToArgb() : Return 39423
            Case Color.Gold.ToArgb() : Return 52479
            Case Color.Tan.ToArgb() : Return 10079487
            Case Color.DarkOliveGreen.ToArgb() : Return 13107
            Case Color.Olive.ToArgb() : Return 32896
            Case Color.GreenYellow.ToArgb() : Return 52377
            Case Color.Yellow.ToArgb() : Return 65535
            Case Color.LightYellow.ToArgb() : Return 10092543
            Case Color.DarkGreen.ToArgb() : Return 13056
            Case Color.Green.ToArgb() : Return 32768
            Case Color.SeaGreen.ToArgb() : Return 6723891
            Case Color.Lime.ToArgb() : Return 65280
            Case Color.LightGreen.ToArgb() : Return 13434828
            Case Color.DarkSlateGray.ToArgb() : Return 6697728
            Case Color.Teal.ToArgb() : Return 8421376
            Case Color.Aqua.ToArgb() : Return 13421619
            Case Color.Turquoise.ToArgb() : Return 16776960
            Case Color.PaleTurquoise.ToArgb() : Return 16777164
            Case Color.DarkBlue.ToArgb() : Return 8388608
            Case Color.Blue.ToArgb() : Return 16711680
            Case Color.LightBlue.ToArgb() : Return 16737843
            Case Color.SkyBlue.ToArgb() : Return 16763904
            Case Color.AliceBlue.ToArgb() : Return 16764057
            Case Color.Indigo.ToArgb() : Return 10040115
            Case Color.SteelBlue.ToArgb() : Return 10053222
            Case Color.Violet.ToArgb() : Return 8388736
            Case Color.Plum.ToArgb() : Return 6697881
            Case Color.LavenderBlush.ToArgb() : Return 16751052
            Case Color.DimGray.ToArgb() : Return 3355443
            Case Color.DarkGray.ToArgb() : Return 8421504
            Case Color.Silver.ToArgb() : Return 10066329
            Case Color.Gainsboro.ToArgb() : Return 12632256
            Case Color.White.ToArgb() : Return 16777215
            Case Else : Return -1
        End Select

    End Function

    ''' <summary>
    ''' Builds and returns the text of an INSERT statement for a file record but does not execute
    ''' it. The target table name is built from cBmc, so "sx" gives "wj1_sxc". The file at cFile is
    ''' read for its size and write time, so it must exist.
    ''' </summary>
    Public Shared Function Wj1cAddFromText(ByVal oWj8RowV As DataRowView, _
                ByVal cBmc As String, ByVal cRqsj As String, ByVal cFile As String, _
                ByVal cUniqueKey As String, ByVal cText As String) As String

        Dim oRowV_1c As DataRow = dllEvrerel_cj.DataBase.Wj1cNewRow()

        oRowV_1c("rqsj_1c") = cRqsj
        oRowV_1c("wjmc_1c") = Path.GetFileName(cFile)
        oRowV_1c("wjcc_1c") = dllEvrerel_cj.modSxAutoValue.z_ByteToKB(My.Computer.FileSystem.GetFileInfo(cFile).Length)
        oRowV_1c("xgrq_1c") = File.GetLastWriteTime(cFile)
        oRowV_1c("uniquekey") = cUniqueKey
        oRowV_1c("wbnr_1c") = ""

        ' Only a file named "题.doc", compared case-insensitively, gets the key list extracted from
        ' cText.
        If oRowV_1c.Item("wjmc_1c").ToUpper() = "题.doc".ToUpper Then
            Dim cKeyList As String = modRepeatCheck.z_GetDocKeys_sy(cText)
            oRowV_1c("wbnr_sy") = cKeyList
        End If

        Dim cFdStri As String = ""
        Dim cBm1c As String = "wj1_" & cBmc & "c"
        Dim cSql_add As String = "Insert into " & cBm1c & " " & _
                    dllEvrerel_cj.DataBase.InsertFdValExpe(oRowV_1c, cFdStri)

        Return cSql_add

    End Function

    ''' <summary>
    ''' Moves answer content from the open question document into the answer file. Answers are found
    ''' by color if aDaRGB has entries, otherwise by keys. If neither list has entries, nDaOk keeps
    ''' the caller's value. Only when nDaOk &gt; 0 are both documents reformatted and the question
    ''' numbering cut. Both are saved either way. The answer text is returned through cDaText and
    ''' the saved question text as the result.
    ''' </summary>
    Public Shared Function z_ChecTiandDa(ByVal oDocument_ti As Object, ByVal cFile_da As String, _
                ByVal nDelStart As Integer, ByRef nDaOk As Integer, _
                ByRef cDaText As String, ByVal aDaRGB() As Integer, ByVal aDaKeys() As String) As String

        If Not IO.File.Exists(cFile_da) Then
            z_CreaDocFile(cFile_da)
        End If
        zc_DaFile = cFile_da

        ' The answer file is opened writable in the same Word instance as the question document.
        ' The question document is then reactivated, so the search runs against it.
        Dim oDocument_da As Object = _
                oDocument_ti.Application.Documents.Open(cFile_da, , False)
        oDocument_ti.Activate()

        If aDaRGB IsNot Nothing AndAlso aDaRGB.Length > 0 Then
            nDaOk = z_FindDaFormColor(oDocument_ti, aDaRGB, oDocument_da, "")
        ElseIf aDaKeys IsNot Nothing AndAlso aDaKeys.Length > 0 Then
            nDaOk = z_FindDaFromKeys(oDocument_ti, aDaKeys, oDocument_da, "")
        End If

        If nDaOk > 0 Then
            oDocument_da.Activate()
            z_CutTopSpace(oDocument_da)
            z_SetDocFormat(oDocument_da, 0)
            ' Each Word step can clear zl_WordOk, so the flag is checked before going on to save.
            If zl_WordOk = False Then Return ""
        End If

        cDaText = z_SavTiOrDa(oDocument_da, zc_DaFile)
        If zl_WordOk = False Then Return ""

        If nDaOk > 0 Then
            oDocument_ti.Activate()
            Dim nTiQzw_in As Integer = 0
            z_CutXh(oDocument_ti, nTiQzw_in, 0)
            z_SetDocFormat(oDocument_ti, 0)
            If zl_WordOk = False Then Return ""
        End If

        Return z_SavTiOrDa(oDocument_ti, zc_TiFile)

    End Function

    ''' <summary>
    ''' Strips a trailing score marker such as "(12分)" from cStri and returns {score, marker
    ''' length}, or Nothing. Only the last 9 characters are searched, and the marker must end
    ''' exactly there (nIndex2 = 9). For "...值(12分)" the tail yields 12 and length 5, so 5
    ''' characters are cut and the rest is end-trimmed. Strings of 9 characters or fewer are left
    ''' unchanged.
    ''' </summary>
    Public Shared Function z_CutFs_end(ByRef cStri As String) As Integer()

        Dim aFs() As Integer = Nothing
        Dim nFsAllLen_max As Integer = 9
        Dim nStriLen As Integer = cStri.Length

        If nStriLen > nFsAllLen_max Then

            Dim cFsStri As String = cStri.Substring(nStriLen - nFsAllLen_max)
            Dim nIndex2 As Integer = -1
            Dim nFsLen As Integer = 0
            Dim nFs As Integer = z_GetFs(cFsStri, nIndex2, nFsLen)
            If nFs > 0 AndAlso nFsLen > 0 AndAlso nIndex2 = nFsAllLen_max Then
                cStri = cStri.Substring(0, nStriLen - nFsLen).TrimEnd()
                ReDim aFs(1)
                aFs(0) = nFs
                aFs(1) = nFsLen
            End If
        End If

        Return aFs

    End Function

    ''' <summary>
    ''' Returns False and sets oDocument1 to Nothing if any step throws, also clearing zl_WordOk.
    ''' Because the parameter is ByRef, the caller's variable is cleared both on failure and after a
    ''' direct close.
    ''' </summary>
    Public Shared Function z_CloseDoc(ByRef oDocument1 As Object, ByVal IsSave As Boolean, _
                ByVal cDocFile As String) As Boolean

        Try
            Clipboard.Clear()
            If IsSave = True Then
                oDocument1.Save()
            End If
            If cDocFile IsNot Nothing Then
                claExtractTex.z_ChecPrevFile(oDocument1, cDocFile, Nothing, False)
            Else
                ' 0 tells Word to close without saving changes.
                oDocument1.Close(0, , )
                oDocument1 = Nothing
            End If

        Catch ex As Exception
            zl_WordOk = False
            oDocument1 = Nothing
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' A Nothing reference counts as success. The repeated collect-and-wait passes release the COM
    ''' wrappers so the Word process can exit.
    ''' </summary>
    Public Shared Function z_WordQuit(ByRef oWordApp As Object) As Boolean

        If oWordApp Is Nothing Then Return True

        Try
            Clipboard.Clear()
            oWordApp.Quit()
            oWordApp = Nothing

            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
            GC.WaitForPendingFinalizers()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "错误：modWordInput.z_WordQuit")
            oWordApp = Nothing
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Any existing instance is quit first. GetObject with an empty path creates a new instance of
    ''' the named class. A missing Documents collection counts as failure, and on failure oWordApp
    ''' is always left as Nothing.
    ''' </summary>
    Public Shared Function z_NewWordAppli(ByRef oWordApp As Object) As Boolean

        Dim bOk As Boolean = True

        Try
            z_WordQuit(oWordApp)
            claExtractTex.ReleaseApp()

            oWordApp = GetObject("", "Word.Application")

            If oWordApp Is Nothing OrElse oWordApp.Documents Is Nothing Then
                bOk = False
            End If

        Catch ex As Exception
            zl_WordOk = False
            MessageBox.Show(ex.Message, "错误：modWordInput.z_NewWordAppli")
            bOk = False
        End Try

        If bOk = False Then
            oWordApp = Nothing
        End If

        Return bOk

    End Function

    ''' <summary>
    ''' Copies the whole source document into a fresh question file, then hands off to
    ''' z_SavTiandDa_in to split out answers. The source is closed without saving whether the copy
    ''' succeeds, throws, or finds nothing to copy. An empty source returns "".
    ''' </summary>
    Public Shared Function z_SavDocOther(ByVal oDocument_sou As Object, _
                            ByVal cFile_ti As String, ByVal cFile_da As String, _
                            ByVal nDelStart As Integer, ByRef nDaOk As Integer, _
                            ByRef cDa As String, ByVal aDaRGB() As Integer, ByVal aDaKeys() As String, _
                            ByRef nFs As Integer) As String

        Dim cTi As String = ""
        Dim oDocument_ti As Object = Nothing

        Try
            My.Computer.Clipboard.Clear()
            oDocument_sou.Activate()
            oDocument_sou.Application.Selection.WholeStory()

            Dim nEnd As Integer = oDocument_sou.Application.Selection.End()
            ' The selection end is pulled back one position so the document's final paragraph mark
            ' is left out of the copy.
            If nEnd > 1 Then
                nEnd = nEnd - 1
                oDocument_sou.Application.Selection.End = nEnd
            End If
            If nEnd > oDocument_sou.Application.Selection.Start Then

                oDocument_sou.Application.Selection.Copy()

                Dim oWordApp As Object = oDocument_sou.Application
                z_CreaDocFile(cFile_ti)
                zc_TiFile = cFile_ti
                oDocument_ti = oWordApp.Documents.Open(cFile_ti, , False)
                ' Opening the new file makes it the active document, so the application-level
                ' Selection pastes into it.
                oWordApp.Selection.Paste()

                My.Computer.Clipboard.Clear()
                ' z_CloseDoc sets oDocument_sou to Nothing here. The later checks therefore do not
                ' close it a second time.
                z_CloseDoc(oDocument_sou, False, Nothing)
            End If

        Catch ex As Exception
            zl_WordOk = False
            If oDocument_sou IsNot Nothing Then
                z_CloseDoc(oDocument_sou, False, Nothing)
            End If
        End Try

        If zl_WordOk = False Then Return ""

        ' Reached without an exception only when the source had no content to copy, so the source
        ' is still open and is closed here.
        If oDocument_ti Is Nothing Then
            If oDocument_sou IsNot Nothing Then
                z_CloseDoc(oDocument_sou, False, Nothing)
            End If
            Return ""
        End If

        Return z_SavTiandDa_in(oDocument_ti, cFile_da, nDelStart, nDaOk, cDa, aDaRGB, _
                                aDaKeys, nFs, 1, "")

    End Function

    ''' <summary>
    ''' Guesses a question type from answer text. A line starting "答案" is classified by counting its
    ''' option letters. A line starting "解：" or "解:" gives "解答题". The first line that yields a type
    ''' ends the scan. If nothing matched and the text had exactly one non-empty line, that line is
    ''' classified as if it were the bare answer, so "B" gives "单选题".
    ''' </summary>
    Public Shared Function z_GetTx(ByVal cWbnr_da As String) As String

        If cWbnr_da Is Nothing OrElse cWbnr_da = "" Then Return ""

        Dim cTx As String = ""
        Dim nLines As Integer = 0
        Dim cOldLine As String = ""
        Dim reader As StringReader
        Dim cLine As String

        reader = New StringReader(cWbnr_da)
        Do
            cLine = reader.ReadLine()
            If cLine Is Nothing Then Exit Do
            cLine = cLine.Trim()
            If cLine.Length = 0 Then Continue Do

            If cLine.StartsWith("答案") Then
                cTx = z_GetTx2(cLine.Substring(2))
            ElseIf cLine.StartsWith("解：") OrElse cLine.StartsWith("解:") Then
                cTx = "解答题"
            End If
            ' An "答案" line with no option letters yields "" and does not stop the scan. It still
            ' counts toward nLines.
            If cTx <> "" Then Exit Do
            nLines = nLines + 1
            cOldLine = cLine
        Loop
        reader.Close()
        If cTx = "" AndAlso nLines = 1 Then
            cTx = z_GetTx2(cOldLine)
        End If

        Return cTx

    End Function

    ''' <summary>
    ''' Counts every half-width A–G and full-width Ａ–Ｇ character, including repeats, so "：ＡＣ" gives
    ''' 2 and "多选题". One letter gives "单选题" and none gives "".
    ''' </summary>
    Private Shared Function z_GetTx2(ByVal cLine_da As String) As String

        Dim cTx As String = ""
        Dim cKs As String = "ＡＢＣＤＥＦＧ"
        Dim nLen_line As Integer
        Dim nsum As Integer = 0
        Dim oChr As Char
        Dim nChr As Integer
        Dim i As Integer

        nLen_line = cLine_da.Length
        For i = 0 To nLen_line - 1
            oChr = cLine_da(i)
            nChr = AscW(oChr)
            If nChr >= AscW("A") AndAlso nChr <= AscW("G") Then
                nsum = nsum + 1
            ElseIf cKs.IndexOf(oChr) >= 0 Then
                nsum = nsum + 1
            End If
        Next
        If nsum = 1 Then
            cTx = "单选题"
        ElseIf nsum > 1 Then
            cTx = "多选题"
        End If

        Return cTx

    End Function

End Class
