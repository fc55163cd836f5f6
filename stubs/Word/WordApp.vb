'替代品：Microsoft Word（程序以后期绑定的 "Word.Application" 调用）。不是 Word：文档是 RTF 文件（以 .doc 为名），
'打开后放在一个 RichTextBox 中编辑，保存时写回 RTF。只有程序调用的成员。
'位置按 Word 的方式计：文档的文字之后有一个结束段落标记（RichTextBox 中的最后一个 vbLf），段落标记在 Text 中为 vbCr。
Imports System.Runtime.InteropServices

<ProgId("Word.Application"), ComVisible(True)>
Public Class Application
    Public ReadOnly Documents As Documents
    Public ReadOnly Selection As Selection
    Friend zo_Active As Document

    Public Sub New()
        Documents = New Documents(Me)
        Selection = New Selection(Me)
    End Sub

    Public ReadOnly Property ActiveDocument As Document
        Get
            If zo_Active Is Nothing Then Throw New COMException("没有打开的文档。")
            Return zo_Active
        End Get
    End Property

    Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
        ' In this stub Quit only closes the open documents, and the Application object stays
        ' usable afterwards, whereas Word's Quit ends the application itself.
        For Each oDoc As Document In Documents.za_Docs.ToArray
            oDoc.Close(SaveChanges)
        Next
    End Sub
End Class

Friend Module modArgs
    '省略的参数（Nothing 或 Missing）取 nDefault
    Friend Function z_Int(ByVal oArg As Object, ByVal nDefault As Integer) As Integer
        If oArg Is Nothing OrElse TypeOf oArg Is Reflection.Missing Then Return nDefault
        Return CInt(oArg)
    End Function
End Module

Public Class Documents
    Private ReadOnly zo_App As Application
    Friend ReadOnly za_Docs As New List(Of Document)

    Friend Sub New(ByVal oApp As Application)
        zo_App = oApp
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return za_Docs.Count
        End Get
    End Property

    '打开 RTF 文件（不是 RTF 的文件按纯文字读入）；打开后为活动文档，插入点在开头
    Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing,
                         Optional ByVal [ReadOnly] As Object = Nothing) As Document
        Dim cFile As String = CStr(FileName)
        If Not IO.File.Exists(cFile) Then Throw New COMException("找不到文件：" & cFile)
        Dim oDoc As New Document(zo_App, cFile, z_Int([ReadOnly], 0) <> 0)
        za_Docs.Add(oDoc)
        oDoc.Activate()
        Return oDoc
    End Function
End Class

Public Class Document
    Public ReadOnly Application As Application
    Private ReadOnly zc_File As String
    Friend ReadOnly zo_Rtb As New RichTextBox
    Private ReadOnly zl_ReadOnly As Boolean

    Friend Sub New(ByVal oApp As Application, ByVal cFile As String, ByVal lReadOnly As Boolean)
        Application = oApp : zc_File = cFile : zl_ReadOnly = lReadOnly
        Dim cHead As String = IO.File.ReadAllText(cFile, System.Text.Encoding.Default)
        zo_Rtb.Text = vbLf
        If cHead.StartsWith("{\rtf") Then
            z_RtfInsert(zo_Rtb, 0, cHead, True)
        Else
            z_Replace(0, 0, cHead)
        End If
    End Sub

    '各文档的选中区域各自保留（新打开的在开头）
    Friend za_Sele() As Integer = {0, 0}
    Public Sub Activate()
        Dim oPrev As Document = Application.zo_Active
        If oPrev IsNot Nothing AndAlso oPrev IsNot Me Then oPrev.za_Sele = {Application.Selection.Start, Application.Selection.End}
        Application.zo_Active = Me
        Dim nMax As Integer = zo_Rtb.TextLength
        Application.Selection.z_Set(Me, Math.Min(za_Sele(0), nMax), Math.Min(za_Sele(1), nMax))
    End Sub

    '文档全部（无参数）或从 Start 到 End 的区域
    Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
        If z_Int(Start, -1) < 0 Then Return New Range(Me, 0, zo_Rtb.TextLength)
        Return New Range(Me, CInt(Start), z_Int([End], CInt(Start)))
    End Function

    Public ReadOnly Property Paragraphs As Paragraphs
        Get
            Return New Paragraphs(Me, 0, zo_Rtb.TextLength)
        End Get
    End Property

    Public Sub Save()
        If zl_ReadOnly Then Exit Sub
        IO.File.WriteAllText(zc_File, z_RtfWrite(New Range(Me, 0, zo_Rtb.TextLength - 1)), System.Text.Encoding.ASCII)
    End Sub

    'SaveChanges: -1 保存，0 不保存
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing,
                     Optional ByVal RouteDocument As Object = Nothing)
        ' Any SaveChanges other than -1 closes without saving and without asking in this stub.
        ' That includes an omitted argument and wdPromptToSaveChanges (-2), where Word prompts
        ' when the document has unsaved changes.
        If z_Int(SaveChanges, 0) = -1 Then Save()
        Application.Documents.za_Docs.Remove(Me)
        If Application.zo_Active Is Me Then
            Application.zo_Active = Application.Documents.za_Docs.LastOrDefault
            If Application.zo_Active IsNot Nothing Then Application.zo_Active.Activate()
        End If
        zo_Rtb.Dispose()
    End Sub

    '文字（段落标记为 vbCr）及插入、删除
    Friend Function z_Text(ByVal nStart As Integer, ByVal nEnd As Integer) As String
        Dim cWhole As String = zo_Rtb.Text
        nStart = Math.Max(0, Math.Min(nStart, cWhole.Length)) : nEnd = Math.Max(nStart, Math.Min(nEnd, cWhole.Length))
        Return cWhole.Substring(nStart, nEnd - nStart).Replace(vbLf, vbCr)
    End Function
    Friend Sub z_Select(ByVal nStart As Integer, ByVal nEnd As Integer)
        nStart = Math.Max(0, Math.Min(nStart, zo_Rtb.TextLength))
        zo_Rtb.Select(nStart, 0)    'Mono 的 Select 沿用上一次选中的长度，从空行开始选时可能选不上（删不去空段落的段落标记）
        zo_Rtb.Select(nStart, Math.Max(0, Math.Min(nEnd, zo_Rtb.TextLength) - nStart))
    End Sub
    Friend Sub z_Replace(ByVal nStart As Integer, ByVal nEnd As Integer, ByVal cText As String)
        z_Select(Math.Min(nStart, zo_Rtb.TextLength - 1), Math.Min(nEnd, zo_Rtb.TextLength - 1))   '结束段落标记不删
        zo_Rtb.SelectedText = cText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
    End Sub
End Class

Public Class Range
    Protected zo_Doc As Document
    Protected zn_Start As Integer, zn_End As Integer

    Friend Sub New(ByVal oDoc As Document, ByVal nStart As Integer, ByVal nEnd As Integer)
        zo_Doc = oDoc : zn_Start = Math.Max(0, nStart) : zn_End = Math.Max(zn_Start, nEnd)
    End Sub

    Public Overridable Property Start As Integer
        Get
            Return zn_Start
        End Get
        Set(ByVal value As Integer)
            zn_Start = Math.Max(0, Math.Min(value, zo_Doc.zo_Rtb.TextLength))
            If zn_End < zn_Start Then zn_End = zn_Start
        End Set
    End Property
    Public Overridable Property [End] As Integer
        Get
            Return zn_End
        End Get
        Set(ByVal value As Integer)
            zn_End = Math.Max(0, Math.Min(value, zo_Doc.zo_Rtb.TextLength))
            If zn_Start > zn_End Then zn_Start = zn_End
        End Set
    End Property

    Public ReadOnly Property Text As String
        Get
            Return zo_Doc.z_Text(zn_Start, zn_End)
        End Get
    End Property

    '下划线：全部有下划线为 1，没有为 0
    Public ReadOnly Property Underline As Integer
        Get
            zo_Doc.z_Select(zn_Start, zn_End)
            Dim oFont As Drawing.Font = zo_Doc.zo_Rtb.SelectionFont
            ' In this stub a range with mixed underlining gives 0, whereas Word returns
            ' wdUndefined (9999999). Any underline style gives 1 here, where Word reports the
            ' style's own value.
            Return If(oFont IsNot Nothing AndAlso oFont.Underline, 1, 0)
        End Get
    End Property

    Public ReadOnly Property Paragraphs As Paragraphs
        Get
            Return New Paragraphs(zo_Doc, zn_Start, zn_End)
        End Get
    End Property

    '表格的单元格：本替代品的文档中没有表格
    Public ReadOnly Property Cells As Object
        Get
            Throw New COMException("所需的成员不在表格中。")
        End Get
    End Property

    Public Overridable Sub Delete()
        zo_Doc.z_Replace(zn_Start, zn_End, "")
        zn_End = zn_Start
    End Sub

    '复制到剪贴板（RTF 及文字）
    Public Sub Copy()
        Dim cRtf As String = z_RtfWrite(Me)
        Dim oData As New DataObject
        oData.SetData(DataFormats.Rtf, cRtf)
        oData.SetData(DataFormats.UnicodeText, Text.Replace(vbCr, vbCrLf))
        Clipboard.SetDataObject(oData, True)
    End Sub
End Class

Public Class Paragraphs
    Private ReadOnly zo_Doc As Document
    Private ReadOnly za_Start As New List(Of Integer)

    '与区域 nStart..nEnd 相交的段落（各段的起点）
    Friend Sub New(ByVal oDoc As Document, ByVal nStart As Integer, ByVal nEnd As Integer)
        zo_Doc = oDoc
        Dim cText As String = oDoc.zo_Rtb.Text
        Dim nPara As Integer = 0
        Do
            If nPara >= cText.Length Then Exit Do
            Dim nMark As Integer = cText.IndexOf(vbLf, nPara)
            Dim nParaEnd As Integer = If(nMark < 0, cText.Length + 1, nMark + 1)
            If nParaEnd > nStart AndAlso (nPara < nEnd OrElse nPara = nStart) Then za_Start.Add(nPara)
            If nMark < 0 Then Exit Do
            nPara = nMark + 1
        Loop
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return za_Start.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Paragraph
        Get
            Dim nStart As Integer = za_Start(Index - 1)
            Dim nMark As Integer = zo_Doc.zo_Rtb.Text.IndexOf(vbLf, nStart)
            Return New Paragraph(New Range(zo_Doc, nStart, If(nMark < 0, zo_Doc.zo_Rtb.TextLength + 1, nMark + 1)))
        End Get
    End Property
End Class

Public Class Paragraph
    Public ReadOnly Range As Range
    Friend Sub New(ByVal oRange As Range)
        Range = oRange
    End Sub
    '选中自动编号：本替代品的段落没有自动编号
    Public Sub SelectNumber()
        Throw New COMException("此段落没有编号。")
    End Sub
End Class

Public Class Font
    Private ReadOnly zo_Range As Range
    Friend Sub New(ByVal oRange As Range)
        zo_Range = oRange
    End Sub
    '加粗：全部为 -1 (True)，没有为 0，有的加粗为 9999999 (wdUndefined)
    Public Property Bold As Integer
        Get
            Dim aBold = zo_Range.z_Runs.Select(Function(o) o.Font.Bold).Distinct.ToArray
            If aBold.Length <> 1 Then Return If(aBold.Length = 0, 0, 9999999)
            Return If(aBold(0), -1, 0)
        End Get
        Set(ByVal value As Integer)
            zo_Range.z_SetRuns(Function(o) New Drawing.Font(o, If(value <> 0, o.Style Or Drawing.FontStyle.Bold, o.Style And Not Drawing.FontStyle.Bold)), Nothing)
        End Set
    End Property
    '字号（磅）
    Public WriteOnly Property Size As Single
        Set(ByVal value As Single)
            zo_Range.z_SetRuns(Function(o) New Drawing.Font(o.FontFamily, value, o.Style), Nothing)
        End Set
    End Property
    '颜色：Word 的颜色值（红色在低位字节），-16777216 为自动（文档的默认颜色），颜色不一为 9999999
    Public Property Color As Integer
        Get
            Dim aColor = zo_Range.z_Runs.Select(Function(o) o.Color).Distinct.ToArray
            Return If(aColor.Length = 1, aColor(0), 9999999)
        End Get
        Set(ByVal value As Integer)
            zo_Range.z_SetRuns(Nothing, value)
        End Set
    End Property
End Class

'插入点或选中的区域（活动文档中）
Public Class Selection
    Inherits Range
    Private ReadOnly zo_App As Application

    Friend Sub New(ByVal oApp As Application)
        MyBase.New(Nothing, 0, 0)
        zo_App = oApp
    End Sub

    Friend ReadOnly Property z_Doc As Document
        Get
            Return zo_App.ActiveDocument
        End Get
    End Property
    Friend Sub z_Set(ByVal oDoc As Document, ByVal nStart As Integer, ByVal nEnd As Integer)
        zo_Doc = oDoc : zn_Start = nStart : zn_End = nEnd
    End Sub

    'Unit 6 (wdStory)：插入点移到文档末尾
    Public Sub EndKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing)
        ' Unit and Extend are ignored in this stub, so the insertion point always collapses just
        ' before the end paragraph mark. Word's EndKey defaults to the end of the line, and with
        ' Extend wdExtend (1) it keeps the anchor and extends the selection.
        z_Set(z_Doc, z_Doc.zo_Rtb.TextLength - 1, z_Doc.zo_Rtb.TextLength - 1)
    End Sub

    '以段落标记替换选中的内容，插入点在其后
    Public Sub TypeParagraph()
        z_Doc.z_Replace(zn_Start, zn_End, vbLf)
        z_Set(z_Doc, zn_Start + 1, zn_Start + 1)
    End Sub

    '文字加在选中区域之后，选中区域随之扩大
    Public Sub InsertAfter(ByVal Text As String)
        Dim cText As String = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        Dim nAt As Integer = Math.Min(zn_End, z_Doc.zo_Rtb.TextLength - 1)
        z_Doc.z_Replace(nAt, nAt, cText)
        zn_End = nAt + cText.Length
        '段落开头的文字不沿用上一段末尾的颜色（Mono 的 RichTextBox 沿用，Word 不）
        If nAt = 0 OrElse z_Doc.zo_Rtb.Text(nAt - 1) = vbLf Then
            Dim oTyped As New Range(z_Doc, nAt, zn_End)
            oTyped.Font.Color = -16777216
        End If
    End Sub

    '在插入点插入整个文件（RTF 保留格式），连同文件的结束段落标记；插入点移到所插内容之后
    Public Sub InsertFile(ByVal FileName As String)
        Dim cHead As String = IO.File.ReadAllText(FileName, System.Text.Encoding.Default)
        Dim nAt As Integer = Math.Min(zn_Start, z_Doc.zo_Rtb.TextLength - 1), nLen As Integer = z_Doc.zo_Rtb.TextLength
        z_Doc.z_Replace(nAt, zn_End, "")
        If cHead.StartsWith("{\rtf") Then
            nLen = z_RtfInsert(z_Doc.zo_Rtb, nAt, cHead, True)
        Else
            z_Doc.z_Replace(nAt, nAt, cHead)
            nLen = z_Doc.zo_Rtb.TextLength - nLen
        End If
        z_Doc.z_Replace(nAt + nLen, nAt + nLen, vbLf)
        z_Set(z_Doc, nAt + nLen + 1, nAt + nLen + 1)
    End Sub

    '删除选中的内容；没有选中时删除其后的 Count 个字符
    Public Overloads Sub Delete(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing)
        If zn_End = zn_Start Then zn_End = zn_Start + z_Int(Count, 1)
        MyBase.Delete()
    End Sub

    'Extend 1 (wdExtend) 时移动选中区域的终点，否则移动插入点（Unit 为字符）
    Public Sub MoveRight(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing)
        z_Move(z_Int(Count, 1), z_Int(Extend, 0) = 1)
    End Sub
    Public Sub MoveLeft(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing)
        z_Move(-z_Int(Count, 1), z_Int(Extend, 0) = 1)
    End Sub
    Private Sub z_Move(ByVal nCount As Integer, ByVal lExtend As Boolean)
        Dim nMax As Integer = z_Doc.zo_Rtb.TextLength - 1
        If lExtend Then
            Dim nTo As Integer = Math.Max(0, Math.Min(nMax, zn_End + nCount))
            If nTo < zn_Start Then z_Set(z_Doc, nTo, zn_Start) Else zn_End = nTo
        Else
            Dim nTo As Integer = Math.Max(0, Math.Min(nMax, If(nCount > 0, zn_End, zn_Start) + nCount))
            z_Set(z_Doc, nTo, nTo)
        End If
    End Sub
End Class
