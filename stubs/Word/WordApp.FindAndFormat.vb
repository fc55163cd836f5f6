'替代品：Microsoft Word 的其余成员（导入 Word 试题调用的）：字体与颜色、单词、按颜色或文字查找、剪切与粘贴（经剪贴板，RTF）、
'段落格式。不是 Word：颜色、加粗、字号逐字读自 RichTextBox；段落格式只有缩进与对齐作用于 RichTextBox，其余只记下。

Partial Public Class Application
    '窗口状态与是否可见：本替代品没有窗口，只记下
    Public Property WindowState As Integer
    Public Property Visible As Boolean
End Class

'字符的格式相同的一段（段落标记不在其中）
Friend Class Run
    Public nStart As Integer, nLength As Integer, Font As Drawing.Font, Color As Integer
End Class

Partial Public Class Range
    Friend ReadOnly Property z_Document As Document
        Get
            Return zo_Doc
        End Get
    End Property
    Friend Sub z_SetPos(ByVal nStart As Integer, ByVal nEnd As Integer)
        zn_Start = nStart : zn_End = nEnd
    End Sub

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public Overridable ReadOnly Property Find As Find
        Get
            Return New Find(Me)
        End Get
    End Property

    '单词：连续的字母数字，或一个其他字符（汉字、标点、段落标记），连同其后的空格
    Public ReadOnly Property Words As List(Of Range)
        Get
            ' Unlike Word's Words collection, which is indexed from 1, this is a List and is
            ' indexed from 0.
            Dim aWords As New List(Of Range), cText As String = Text, i As Integer = 0
            Do While i < cText.Length
                Dim j As Integer = i + 1
                If Char.IsLetterOrDigit(cText(i)) AndAlso AscW(cText(i)) < 128 Then
                    Do While j < cText.Length AndAlso Char.IsLetterOrDigit(cText(j)) AndAlso AscW(cText(j)) < 128
                        j += 1
                    Loop
                End If
                If cText(i) <> vbCr Then
                    Do While j < cText.Length AndAlso cText(j) = " "c
                        j += 1
                    Loop
                End If
                aWords.Add(New Range(zo_Doc, zn_Start + i, zn_Start + j))
                i = j
            Loop
            Return aWords
        End Get
    End Property

    '区域内字体、颜色相同的各段（逐字读 RichTextBox）
    Friend Function z_Runs() As List(Of Run)
        Dim oRtb As RichTextBox = zo_Doc.zo_Rtb, cText As String = oRtb.Text, aRuns As New List(Of Run)
        For i As Integer = zn_Start To Math.Min(zn_End, cText.Length) - 1
            If cText(i) = vbLf Then Continue For
            oRtb.Select(i, 1)
            Dim oFont As Drawing.Font = If(oRtb.SelectionFont, oRtb.Font), oColor As Drawing.Color = oRtb.SelectionColor
            Dim nColor As Integer = If(oColor.ToArgb = oRtb.ForeColor.ToArgb, -16777216, oColor.R + oColor.G * 256 + oColor.B * 65536)
            Dim oLast As Run = aRuns.LastOrDefault
            If oLast IsNot Nothing AndAlso oLast.nStart + oLast.nLength = i AndAlso oLast.Color = nColor AndAlso oLast.Font.Equals(oFont) Then
                oLast.nLength += 1
            Else
                aRuns.Add(New Run With {.nStart = i, .nLength = 1, .Font = oFont, .Color = nColor})
            End If
        Next
        Return aRuns
    End Function

    '改各段的字体（fFont）或颜色（nColor 为 Word 的颜色值）
    Friend Sub z_SetRuns(ByVal fFont As Func(Of Drawing.Font, Drawing.Font), ByVal nColor As Object)
        Dim oRtb As RichTextBox = zo_Doc.zo_Rtb
        For Each oRun As Run In z_Runs()
            oRtb.Select(oRun.nStart, oRun.nLength)
            If fFont IsNot Nothing Then oRtb.SelectionFont = fFont(oRun.Font)
            If nColor IsNot Nothing Then
                oRtb.SelectionColor = If(CInt(nColor) = -16777216, oRtb.ForeColor,
                                         Drawing.Color.FromArgb(CInt(nColor) And 255, (CInt(nColor) >> 8) And 255, (CInt(nColor) >> 16) And 255))
            End If
        Next
    End Sub
End Class

Partial Public Class Selection
    Private zo_Find As Find

    '选中区域的查找：设置保留到下一次
    Public Overrides ReadOnly Property Find As Find
        Get
            If zo_Find Is Nothing Then zo_Find = New Find(Me)
            Return zo_Find
        End Get
    End Property

    Public ReadOnly Property ParagraphFormat As ParagraphFormat
        Get
            Return New ParagraphFormat(Me)
        End Get
    End Property

    '选中整个文档（含结束段落标记）
    Public Sub WholeStory()
        z_Set(z_Doc, 0, z_Doc.zo_Rtb.TextLength)
    End Sub

    'Unit 4 (wdParagraph)：插入点下移 Count 段，到该段的开头
    Public Sub MoveDown(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing)
        Dim cText As String = z_Doc.zo_Rtb.Text, nAt As Integer = zn_Start
        ' Unit is ignored and the move is always by paragraph, whereas Word's default unit for
        ' MoveDown is a line; Word's MoveDown also returns the number of units moved, which this
        ' Sub does not.
        For n As Integer = 1 To z_Int(Count, 1)
            Dim nMark As Integer = cText.IndexOf(vbLf, Math.Min(nAt, cText.Length))
            If nMark < 0 Then Exit For
            nAt = nMark + 1
        Next
        z_Set(z_Doc, nAt, nAt)
    End Sub

    '剪切：复制到剪贴板后删除
    Public Sub Cut()
        If zn_End <= zn_Start Then Exit Sub
        Copy()
        MyBase.Delete()
    End Sub

    '粘贴剪贴板的内容（RTF，否则文字）替换选中的内容，插入点在所粘贴的内容之后
    Public Sub Paste()
        Dim oRtb As RichTextBox = z_Doc.zo_Rtb, nLen As Integer = oRtb.TextLength
        Dim nAt As Integer = Math.Min(zn_Start, nLen - 1)
        z_Doc.z_Replace(nAt, zn_End, "")
        If Clipboard.ContainsData(DataFormats.Rtf) Then
            nLen = z_RtfInsert(oRtb, nAt, CStr(Clipboard.GetData(DataFormats.Rtf)), False)
        Else
            nLen = oRtb.TextLength
            z_Doc.z_Replace(nAt, nAt, Clipboard.GetText)
            nLen = oRtb.TextLength - nLen
        End If
        z_Set(z_Doc, nAt + nLen, nAt + nLen)
    End Sub
End Class

'查找：Format 为 True、Text 为空时找 Font.Color 颜色的文字，否则找文字（^p 段落标记，^l 手动换行符，^t 制表符）
Public Class Find
    Private ReadOnly zo_Range As Range
    Public Property Text As String = ""
    Public ReadOnly Property Replacement As New Replacement
    Public Property Forward As Boolean = True
    Public Property Wrap As Integer                  '1 (wdFindContinue)：到文档末尾后从头接着找
    Public Property Format As Boolean
    Public MatchCase, MatchWholeWord, MatchByte, MatchWildcards, MatchSoundsLike, MatchAllWordForms As Boolean  '只记下，查找时不用
    Public ReadOnly Property Font As New FindFont

    Friend Sub New(ByVal oRange As Range)
        zo_Range = oRange
    End Sub

    Public Sub ClearFormatting()
        Font.Color = 9999999
    End Sub

    Private Shared Function z_Special(ByVal cText As String) As String
        Return cText.Replace("^p", vbCr).Replace("^l", ChrW(11)).Replace("^t", vbTab)
    End Function

    '找到时区域（或选中区域）为找到的内容；Replace 为 2 (wdReplaceAll) 时区域内全部替换
    Public Function Execute(Optional ByVal Replace As Object = Nothing) As Boolean
        Dim oDoc As Document = zo_Range.z_Document, nLen As Integer = oDoc.zo_Rtb.TextLength
        Dim lSele As Boolean = TypeOf zo_Range Is Selection
        Dim nFrom As Integer = If(lSele AndAlso zo_Range.End > zo_Range.Start, zo_Range.End, zo_Range.Start)
        Dim nTo As Integer = If(lSele, nLen, Math.Min(zo_Range.End, nLen))
        ' Text matching is ordinal and therefore case-sensitive whatever MatchCase holds, whereas
        ' Word with MatchCase False ignores case.
        Dim cFind As String = z_Special(Text)
        If z_Int(Replace, 0) = 2 AndAlso cFind <> "" Then
            Dim cWith As String = z_Special(Replacement.Text), lFound As Boolean = False
            Dim nAt As Integer = oDoc.z_Text(0, nLen).IndexOf(cFind, nFrom, StringComparison.Ordinal)
            Do While nAt >= 0 AndAlso nAt + cFind.Length <= nTo
                oDoc.z_Replace(nAt, nAt + cFind.Length, cWith)
                nTo += cWith.Length - cFind.Length : lFound = True
                nAt = oDoc.z_Text(0, oDoc.zo_Rtb.TextLength).IndexOf(cFind, nAt + cWith.Length, StringComparison.Ordinal)
            Loop
            Return lFound
        End If
        For Each nStart As Integer In If(Wrap = 1 AndAlso lSele AndAlso nFrom > 0, {nFrom, 0}, {nFrom})
            Dim nFound As Integer = -1, nFoundEnd As Integer
            If Format AndAlso cFind = "" Then
                '颜色相同的各段，相隔只有段落标记的连在一起
                For Each oRun As Run In New Range(oDoc, nStart, nTo).z_Runs()
                    If nFound < 0 AndAlso oRun.Color = Font.Color Then
                        nFound = oRun.nStart : nFoundEnd = oRun.nStart + oRun.nLength
                    ElseIf nFound >= 0 AndAlso oRun.Color = Font.Color AndAlso oRun.nStart - nFoundEnd <= 1 Then
                        nFoundEnd = oRun.nStart + oRun.nLength
                    ElseIf nFound >= 0 Then
                        Exit For
                    End If
                Next
            ElseIf cFind <> "" Then
                nFound = oDoc.z_Text(0, nLen).IndexOf(cFind, nStart, StringComparison.Ordinal)
                If nFound + cFind.Length > nTo Then nFound = -1
                nFoundEnd = nFound + cFind.Length
            End If
            If nFound >= 0 Then
                zo_Range.z_SetPos(nFound, nFoundEnd)
                Return True
            End If
        Next
        Return False
    End Function
End Class

Public Class Replacement
    Public Property Text As String = ""
End Class

'查找的格式条件：颜色（9999999 为不限）
Public Class FindFont
    Public Property Color As Integer = 9999999
End Class

'段落格式：缩进（磅，按像素）与对齐作用于 RichTextBox；其余的 RichTextBox 没有，只记下
Public Class ParagraphFormat
    Private ReadOnly zo_Range As Range
    Friend Sub New(ByVal oRange As Range)
        zo_Range = oRange
    End Sub
    Private Function z_Rtb() As RichTextBox
        zo_Range.z_Document.z_Select(zo_Range.Start, zo_Range.End)
        Return zo_Range.z_Document.zo_Rtb
    End Function

    ''' <summary>
    ''' LeftIndent, RightIndent, FirstLineIndent and Alignment can only be set here, whereas in Word
    ''' they can also be read.
    ''' </summary>
    Public WriteOnly Property LeftIndent As Single
        Set(ByVal value As Single)
            z_Rtb.SelectionIndent = CInt(value)
        End Set
    End Property
    Public WriteOnly Property RightIndent As Single
        Set(ByVal value As Single)
            z_Rtb.SelectionRightIndent = CInt(value)
        End Set
    End Property
    Public WriteOnly Property FirstLineIndent As Single
        Set(ByVal value As Single)
            z_Rtb.SelectionHangingIndent = -CInt(value)
        End Set
    End Property
    '0 左对齐，1 居中，2 右对齐，3 两端对齐（RichTextBox 没有，按左对齐）
    Public WriteOnly Property Alignment As Integer
        Set(ByVal value As Integer)
            z_Rtb.SelectionAlignment = If(value = 1, HorizontalAlignment.Center, If(value = 2, HorizontalAlignment.Right, HorizontalAlignment.Left))
        End Set
    End Property

    Public SpaceBefore, SpaceBeforeAuto, SpaceAfter, SpaceAfterAuto, LineSpacingRule, WidowControl, KeepWithNext,
           KeepTogether, PageBreakBefore, NoLineNumber, Hyphenation, OutlineLevel, CharacterUnitLeftIndent,
           CharacterUnitRightIndent, CharacterUnitFirstLineIndent, LineUnitBefore, LineUnitAfter, AutoAdjustRightIndent,
           DisableLineHeightGrid, FarEastLineBreakControl, WordWrap, HangingPunctuation, HalfWidthPunctuationOnTopOfLine,
           AddSpaceBetweenFarEastAndAlpha, AddSpaceBetweenFarEastAndDigit, BaseLineAlignment As Object
End Class
