' A colour-picker form: the constructor puts a starting colour and tip on the preview box, and
' Load then paints a palette of 41 buttons with fixed colours and Chinese tip labels. Clicking any
' palette button copies that button's BackColor and tip text onto the preview box and moves focus
' back to it. The current choice lives only in picCurColor's BackColor and its tooltip, so callers
' read the result from there. The confirm button hands 1 to z_close.
Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' The form keeps no colour field of its own, so picCurColor is both the display and the storage
''' for the selected colour and its name.
''' </summary>
Public Class forWordColor
    ''' <summary>
    ''' Shows oColor in the preview box. cTipText is the preview's tip; Load keeps it unless it is empty.
    ''' </summary>
    Public Sub New(ByVal oColor As Color, ByVal cTipText As String)

        InitializeComponent()

        ' This is the starting value that z_PicColorSet later overwrites on each palette click;
        ' until a click it stays exactly as passed in.
        Me.picCurColor.BackColor = oColor

        ' The tip must be set here, before Load, because z_Int reads it to decide whether to put
        ' "无" in its place.
        Me.ToolTip1.SetToolTip(Me.picCurColor, cTipText)
    End Sub

#Region "窗体事件"
    ''' <summary>
    '''窗体加载事件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub forWordColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化对象
        Call z_Int()
    End Sub
    ''' <summary>
    ''' 窗体显示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub forWordColor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown fires after Load, so focus lands on the preview rather than on a palette button,
        ' matching what z_PicColorSet does after each pick.
        Me.picCurColor.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' The value 1 is handed to z_close unchanged; nothing else in this form reads it.
    ''' </summary>
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        '确定
        Call z_close(1)
    End Sub
    ''' <summary>
    ''' 颜色点选事件
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button0.Click, Button10.Click, Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click, Button16.Click, Button17.Click, Button18.Click, Button19.Click, Button2.Click, Button20.Click, Button21.Click, Button22.Click, Button23.Click, Button24.Click, Button25.Click, Button26.Click, Button27.Click, Button28.Click, Button29.Click, Button3.Click, Button30.Click, Button31.Click, Button32.Click, Button33.Click, Button34.Click, Button35.Click, Button36.Click, Button37.Click, Button38.Click, Button39.Click, Button4.Click, Button40.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button1.Click
        '设置颜色选择
        Call z_PicColorSet(CType(sender, Windows.Forms.Button))
    End Sub

#Region "自建函数"
    ''' <summary>
    ''' 初始化对象
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub z_Int()
        ' Load runs after the constructor, so this gives the preview "无" only when New gave no tip text.
        ' The preview keeps the colour passed in.
        If Me.ToolTip1.GetToolTip(Me.picCurColor) = "" Then Me.ToolTip1.SetToolTip(Me.picCurColor, "无")
        '颜色对象
        Me.Button0.BackColor = Color.Transparent
        ' Button0 stands for no colour: Transparent with the same "无" label the preview gets when
        ' no tip is passed. Picking it copies Transparent and "无" onto the preview.
        Me.ToolTip1.SetToolTip(Me.Button0, "无")

        ' Each button from here on pairs a named Color with a Chinese label. The label matters
        ' beyond hovering, because z_PicColorSet copies it onto the preview as the colour's name.
        ' For example, clicking Button3 leaves the preview Red with the tip "红色".
        Me.Button1.BackColor = Color.Black
        Me.ToolTip1.SetToolTip(Me.Button1, "黑色")

        Me.Button2.BackColor = Color.DarkRed
        Me.ToolTip1.SetToolTip(Me.Button2, "深红")

        Me.Button3.BackColor = Color.Red
        Me.ToolTip1.SetToolTip(Me.Button3, "红色")

        Me.Button4.BackColor = Color.HotPink
        Me.ToolTip1.SetToolTip(Me.Button4, "粉红")

        Me.Button5.BackColor = Color.LightPink
        Me.ToolTip1.SetToolTip(Me.Button5, "玫瑰红")

        Me.Button6.BackColor = Color.Brown
        Me.ToolTip1.SetToolTip(Me.Button6, "褐色")

        Me.Button7.BackColor = Color.DarkOrange
        Me.ToolTip1.SetToolTip(Me.Button7, "橙色")

        Me.Button8.BackColor = Color.Orange
        Me.ToolTip1.SetToolTip(Me.Button8, "浅橙色")

        Me.Button9.BackColor = Color.Gold
        Me.ToolTip1.SetToolTip(Me.Button9, "金色")

        Me.Button10.BackColor = Color.Tan
        Me.ToolTip1.SetToolTip(Me.Button10, "茶色")

        Me.Button11.BackColor = Color.DarkOliveGreen
        Me.ToolTip1.SetToolTip(Me.Button11, "橄榄色")

        Me.Button12.BackColor = Color.Olive
        Me.ToolTip1.SetToolTip(Me.Button12, "深黄")

        Me.Button13.BackColor = Color.GreenYellow
        Me.ToolTip1.SetToolTip(Me.Button13, "酸橙色")

        Me.Button14.BackColor = Color.Yellow
        Me.ToolTip1.SetToolTip(Me.Button14, "黄色")

        Me.Button15.BackColor = Color.LightYellow
        Me.ToolTip1.SetToolTip(Me.Button15, "浅黄")

        Me.Button16.BackColor = Color.DarkGreen
        Me.ToolTip1.SetToolTip(Me.Button16, "深绿")

        Me.Button17.BackColor = Color.Green
        Me.ToolTip1.SetToolTip(Me.Button17, "绿色")

        Me.Button18.BackColor = Color.SeaGreen
        Me.ToolTip1.SetToolTip(Me.Button18, "海绿")

        Me.Button19.BackColor = Color.Lime
        Me.ToolTip1.SetToolTip(Me.Button19, "鲜绿")

        Me.Button20.BackColor = Color.LightGreen
        Me.ToolTip1.SetToolTip(Me.Button20, "浅绿")

        Me.Button21.BackColor = Color.DarkSlateGray
        Me.ToolTip1.SetToolTip(Me.Button21, "深青色")

        Me.Button22.BackColor = Color.Teal
        Me.ToolTip1.SetToolTip(Me.Button22, "青色")

        Me.Button23.BackColor = Color.Aqua
        Me.ToolTip1.SetToolTip(Me.Button23, "水绿")

        Me.Button24.BackColor = Color.Turquoise
        Me.ToolTip1.SetToolTip(Me.Button24, "青绿")

        Me.Button25.BackColor = Color.PaleTurquoise
        Me.ToolTip1.SetToolTip(Me.Button25, "浅青绿")

        Me.Button26.BackColor = Color.DarkBlue
        Me.ToolTip1.SetToolTip(Me.Button26, "深蓝")

        Me.Button27.BackColor = Color.Blue
        Me.ToolTip1.SetToolTip(Me.Button27, "蓝色")

        Me.Button28.BackColor = Color.LightBlue
        Me.ToolTip1.SetToolTip(Me.Button28, "浅蓝")

        Me.Button29.BackColor = Color.SkyBlue
        Me.ToolTip1.SetToolTip(Me.Button29, "天蓝")

        Me.Button30.BackColor = Color.AliceBlue
        Me.ToolTip1.SetToolTip(Me.Button30, "淡蓝")

        Me.Button31.BackColor = Color.Indigo
        Me.ToolTip1.SetToolTip(Me.Button31, "靛蓝")

        Me.Button32.BackColor = Color.SteelBlue
        Me.ToolTip1.SetToolTip(Me.Button32, "蓝灰")

        Me.Button33.BackColor = Color.Violet
        Me.ToolTip1.SetToolTip(Me.Button33, "紫罗兰")

        Me.Button34.BackColor = Color.Plum
        Me.ToolTip1.SetToolTip(Me.Button34, "梅红")

        Me.Button35.BackColor = Color.LavenderBlush
        Me.ToolTip1.SetToolTip(Me.Button35, "淡紫色")

        Me.Button36.BackColor = Color.DimGray
        Me.ToolTip1.SetToolTip(Me.Button36, "灰色－80%")

        Me.Button37.BackColor = Color.DarkGray
        Me.ToolTip1.SetToolTip(Me.Button37, "灰色－50%")

        Me.Button38.BackColor = Color.Silver
        Me.ToolTip1.SetToolTip(Me.Button38, "灰色－40%")

        Me.Button39.BackColor = Color.Gainsboro
        Me.ToolTip1.SetToolTip(Me.Button39, "灰色－25%")

        Me.Button40.BackColor = Color.White
        ' Button40 is the last palette entry. Every button from Button0 to Button40 is also listed
        ' in Button0_Click's Handles clause, so a new palette button needs a line here and an
        ' entry there.
        Me.ToolTip1.SetToolTip(Me.Button40, "白色")
    End Sub

    ''' <summary>
    ''' 颜色选择集合
    ''' </summary>
    ''' <param name="oBut">选择</param>
    ''' <remarks></remarks>
    Private Sub z_PicColorSet(ByVal oBut As Button)
        '颜色对象
        Me.picCurColor.BackColor = oBut.BackColor
        ' The button's tip comes from z_Int, so this depends on Load having run first; clicks only
        ' arrive once the form is loaded. A button given no tip would copy an empty string, which
        ' blanks the preview's name.
        Me.ToolTip1.SetToolTip(Me.picCurColor, Me.ToolTip1.GetToolTip(oBut))
        '给予焦点
        Me.picCurColor.Focus()
    End Sub
#End Region
End Class
