'本程序的控件：标准(wjzy)文本的编辑框，带工具按钮
Public Class cjDhtmlBrowse
    Inherits UserControl

    ''' <summary>所在窗口的种类</summary>
    Public Enum enuPareForm
        for_NewFile = 1
    End Enum

    ''' <summary>编辑区</summary>
    Public Class cjWebBrowsEdit
        Inherits TextBox
        Public Sub New()
            Me.Multiline = True
            Me.ScrollBars = Windows.Forms.ScrollBars.Both
        End Sub
        ''' <summary>内容是否为空</summary>
        Public ReadOnly Property z_empty As Boolean
            Get
                ' Whitespace-only text counts as empty.
                Return Me.Text.Trim = ""
            End Get
        End Property
        ''' <summary>编辑的内容</summary>
        Public ReadOnly Property z_GetValue As String
            Get
                ' Returns the raw text, untrimmed.
                Return Me.Text
            End Get
        End Property
    End Class

    Public WithEvents CjWebBrowsEdit1 As New cjWebBrowsEdit With {.Dock = DockStyle.Fill}
    Public WithEvents butMax As New Button With {.Text = "最大化", .AutoSize = True}
    Public WithEvents butBzEdit As New Button With {.Text = "编辑", .AutoSize = True}
    Public WithEvents butDataGrid As New Button With {.Text = "表格", .AutoSize = True}
    ''' <summary>
    ''' Set only by z_Load and z_Load2.
    ''' </summary>
    Private zo_ParentForm As Form, zn_PareForm As enuPareForm, zn_LoadFlag As Integer

    Public Sub New()
        Dim oBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        ' The toolbar shows Edit, Table, Maximize from left to right.
        oBar.Controls.AddRange(New Control() {butBzEdit, butDataGrid, butMax})
        Me.Controls.Add(CjWebBrowsEdit1)
        ' The Top bar is added after the Fill edit box, so it is docked first and the edit box
        ' fills the rest.
        Me.Controls.Add(oBar)
    End Sub

    ''' <summary>nFlag=1：修改文件，且禁止另存为</summary>
    Public Sub z_Load(ByVal nFlag As Integer)
        ' The flag is only stored; the box is made editable whatever its value.
        zn_LoadFlag = nFlag
        CjWebBrowsEdit1.ReadOnly = False
    End Sub

    ''' <summary>记下所在的窗口</summary>
    Public Sub z_Load2(ByVal oForm As Form, ByVal nPareForm As enuPareForm)
        zo_ParentForm = oForm
        zn_PareForm = nPareForm
    End Sub

    ''' <summary>置编辑的内容</summary>
    Public Sub z_init(ByVal cValue As String)
        CjWebBrowsEdit1.Text = cValue
    End Sub
End Class
