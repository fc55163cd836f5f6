Imports dllEvrerel_cj2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWordColor
    Inherits for_Mod1

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button24 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button26 = New System.Windows.Forms.Button
        Me.Button27 = New System.Windows.Forms.Button
        Me.Button28 = New System.Windows.Forms.Button
        Me.Button29 = New System.Windows.Forms.Button
        Me.Button30 = New System.Windows.Forms.Button
        Me.Button31 = New System.Windows.Forms.Button
        Me.Button32 = New System.Windows.Forms.Button
        Me.Button33 = New System.Windows.Forms.Button
        Me.Button34 = New System.Windows.Forms.Button
        Me.Button35 = New System.Windows.Forms.Button
        Me.Button36 = New System.Windows.Forms.Button
        Me.Button37 = New System.Windows.Forms.Button
        Me.Button38 = New System.Windows.Forms.Button
        Me.Button39 = New System.Windows.Forms.Button
        Me.Button40 = New System.Windows.Forms.Button
        Me.Button0 = New System.Windows.Forms.Button
        Me.picCurColor = New System.Windows.Forms.PictureBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        CType(Me.picCurColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SpliForm.Panel1.Controls.Add(Me.Button0)
        Me.SpliForm.Panel1.Controls.Add(Me.Button21)
        Me.SpliForm.Panel1.Controls.Add(Me.Button22)
        Me.SpliForm.Panel1.Controls.Add(Me.Button23)
        Me.SpliForm.Panel1.Controls.Add(Me.Button24)
        Me.SpliForm.Panel1.Controls.Add(Me.Button25)
        Me.SpliForm.Panel1.Controls.Add(Me.Button26)
        Me.SpliForm.Panel1.Controls.Add(Me.Button27)
        Me.SpliForm.Panel1.Controls.Add(Me.Button28)
        Me.SpliForm.Panel1.Controls.Add(Me.Button29)
        Me.SpliForm.Panel1.Controls.Add(Me.Button30)
        Me.SpliForm.Panel1.Controls.Add(Me.Button31)
        Me.SpliForm.Panel1.Controls.Add(Me.Button32)
        Me.SpliForm.Panel1.Controls.Add(Me.Button33)
        Me.SpliForm.Panel1.Controls.Add(Me.Button34)
        Me.SpliForm.Panel1.Controls.Add(Me.Button35)
        Me.SpliForm.Panel1.Controls.Add(Me.Button36)
        Me.SpliForm.Panel1.Controls.Add(Me.Button37)
        Me.SpliForm.Panel1.Controls.Add(Me.Button38)
        Me.SpliForm.Panel1.Controls.Add(Me.Button39)
        Me.SpliForm.Panel1.Controls.Add(Me.Button40)
        Me.SpliForm.Panel1.Controls.Add(Me.Button11)
        Me.SpliForm.Panel1.Controls.Add(Me.Button12)
        Me.SpliForm.Panel1.Controls.Add(Me.Button13)
        Me.SpliForm.Panel1.Controls.Add(Me.Button14)
        Me.SpliForm.Panel1.Controls.Add(Me.Button15)
        Me.SpliForm.Panel1.Controls.Add(Me.Button16)
        Me.SpliForm.Panel1.Controls.Add(Me.Button17)
        Me.SpliForm.Panel1.Controls.Add(Me.Button18)
        Me.SpliForm.Panel1.Controls.Add(Me.Button19)
        Me.SpliForm.Panel1.Controls.Add(Me.Button20)
        Me.SpliForm.Panel1.Controls.Add(Me.Button6)
        Me.SpliForm.Panel1.Controls.Add(Me.Button7)
        Me.SpliForm.Panel1.Controls.Add(Me.Button8)
        Me.SpliForm.Panel1.Controls.Add(Me.Button9)
        Me.SpliForm.Panel1.Controls.Add(Me.Button10)
        Me.SpliForm.Panel1.Controls.Add(Me.Button4)
        Me.SpliForm.Panel1.Controls.Add(Me.Button3)
        Me.SpliForm.Panel1.Controls.Add(Me.Button2)
        Me.SpliForm.Panel1.Controls.Add(Me.Button1)
        Me.SpliForm.Panel1.Controls.Add(Me.Button5)
        Me.SpliForm.Size = New System.Drawing.Size(226, 212)
        Me.SpliForm.SplitterDistance = 162
        '
        'SpliBottom
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.picCurColor)
        Me.SpliBottom.Panel1MinSize = 40
        Me.SpliBottom.Size = New System.Drawing.Size(222, 42)
        Me.SpliBottom.SplitterDistance = 40
        '
        'butConfirm
        '
        Me.butConfirm.Size = New System.Drawing.Size(60, 23)
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(69, 11)
        Me.butCancel.Size = New System.Drawing.Size(60, 23)
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Location = New System.Drawing.Point(10, 125)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(20, 20)
        Me.Button5.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Button5, "玫瑰红")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(10, 33)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Button1, "黑色")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Location = New System.Drawing.Point(10, 79)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(20, 20)
        Me.Button3.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button3, "红色")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(10, 56)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 20)
        Me.Button2.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Button2, "深红")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Location = New System.Drawing.Point(10, 102)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(20, 20)
        Me.Button4.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Button4, "粉红")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Location = New System.Drawing.Point(36, 33)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(20, 20)
        Me.Button6.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.Button6, "金色")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Location = New System.Drawing.Point(36, 56)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(20, 20)
        Me.Button7.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.Button7, "浅橙色")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Location = New System.Drawing.Point(36, 79)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(20, 20)
        Me.Button8.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.Button8, "橙色")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Location = New System.Drawing.Point(36, 102)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(20, 20)
        Me.Button9.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Button9, "褐色")
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Location = New System.Drawing.Point(36, 125)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(20, 20)
        Me.Button10.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Button10, "茶色")
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Location = New System.Drawing.Point(62, 33)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(20, 20)
        Me.Button11.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.Button11, "鲜绿")
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Location = New System.Drawing.Point(62, 56)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(20, 20)
        Me.Button12.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.Button12, "海绿")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.Location = New System.Drawing.Point(62, 79)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(20, 20)
        Me.Button13.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.Button13, "绿色")
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.Location = New System.Drawing.Point(62, 102)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(20, 20)
        Me.Button14.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.Button14, "深绿")
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Location = New System.Drawing.Point(62, 125)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(20, 20)
        Me.Button15.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.Button15, "浅绿")
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Location = New System.Drawing.Point(88, 33)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(20, 20)
        Me.Button16.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.Button16, "黄色")
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button17.Location = New System.Drawing.Point(88, 56)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(20, 20)
        Me.Button17.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.Button17, "酸橙色")
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button18.Location = New System.Drawing.Point(88, 79)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(20, 20)
        Me.Button18.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Button18, "深黄")
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button19.Location = New System.Drawing.Point(88, 102)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(20, 20)
        Me.Button19.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Button19, "橄榄色")
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button20.Location = New System.Drawing.Point(88, 125)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(20, 20)
        Me.Button20.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.Button20, "浅黄")
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button21.Location = New System.Drawing.Point(114, 33)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(20, 20)
        Me.Button21.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Button21, "灰25%")
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button22.Location = New System.Drawing.Point(114, 56)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(20, 20)
        Me.Button22.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.Button22, "灰40%")
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button23.Location = New System.Drawing.Point(114, 79)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(20, 20)
        Me.Button23.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.Button23, "灰50%")
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button24.Location = New System.Drawing.Point(114, 102)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(20, 20)
        Me.Button24.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.Button24, "灰80%")
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button25.Location = New System.Drawing.Point(114, 125)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(20, 20)
        Me.Button25.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.Button25, "白色")
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button26.Location = New System.Drawing.Point(140, 33)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(20, 20)
        Me.Button26.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.Button26, "梅红")
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button27.Location = New System.Drawing.Point(140, 56)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(20, 20)
        Me.Button27.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.Button27, "紫罗兰")
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button28.Location = New System.Drawing.Point(140, 79)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(20, 20)
        Me.Button28.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.Button28, "蓝灰")
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button29.Location = New System.Drawing.Point(140, 102)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(20, 20)
        Me.Button29.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.Button29, "靛蓝")
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button30.Location = New System.Drawing.Point(140, 125)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(20, 20)
        Me.Button30.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.Button30, "淡紫")
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button31.Location = New System.Drawing.Point(166, 33)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(20, 20)
        Me.Button31.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.Button31, "天蓝")
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button32.Location = New System.Drawing.Point(166, 56)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(20, 20)
        Me.Button32.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.Button32, "浅蓝")
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button33.Location = New System.Drawing.Point(166, 79)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(20, 20)
        Me.Button33.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.Button33, "蓝色")
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button34.Location = New System.Drawing.Point(166, 102)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(20, 20)
        Me.Button34.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.Button34, "深蓝")
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button35.Location = New System.Drawing.Point(166, 125)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(20, 20)
        Me.Button35.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.Button35, "淡蓝")
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button36.Location = New System.Drawing.Point(190, 33)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(20, 20)
        Me.Button36.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.Button36, "青绿")
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button37.Location = New System.Drawing.Point(190, 56)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(20, 20)
        Me.Button37.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.Button37, "水绿")
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button38.Location = New System.Drawing.Point(190, 79)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(20, 20)
        Me.Button38.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.Button38, "青色")
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button39.Location = New System.Drawing.Point(190, 102)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(20, 20)
        Me.Button39.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.Button39, "深青")
        Me.Button39.UseVisualStyleBackColor = True
        '
        'Button40
        '
        Me.Button40.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button40.Location = New System.Drawing.Point(190, 125)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(20, 20)
        Me.Button40.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.Button40, "浅青绿")
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Button0
        '
        Me.Button0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button0.Location = New System.Drawing.Point(0, 0)
        Me.Button0.Name = "Button0"
        Me.Button0.Size = New System.Drawing.Size(222, 23)
        Me.Button0.TabIndex = 40
        Me.Button0.Text = "无"
        Me.Button0.UseVisualStyleBackColor = True
        '
        'picCurColor
        '
        Me.picCurColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCurColor.Location = New System.Drawing.Point(6, 7)
        Me.picCurColor.Name = "picCurColor"
        Me.picCurColor.Size = New System.Drawing.Size(28, 28)
        Me.picCurColor.TabIndex = 0
        Me.picCurColor.TabStop = False
        '
        'forWordColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(226, 212)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = False
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forWordColor"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Text = "Word颜色板"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        CType(Me.picCurColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button0 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Public WithEvents picCurColor As System.Windows.Forms.PictureBox
End Class
