<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.st_t1 = New System.Windows.Forms.Label
        Me.st_t2 = New System.Windows.Forms.Label
        Me.st_t3 = New System.Windows.Forms.Label
        Me.st_t4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.t_daan = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.t_yida = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.st_bt = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.t_dangqan = New System.Windows.Forms.Label
        Me.newtime = New System.Windows.Forms.Timer
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(798, 455)
        '
        'Panel5
        '
        Me.Panel5.Location = New System.Drawing.Point(3, 79)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(439, 245)
        Me.Panel5.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Location = New System.Drawing.Point(0, 76)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(445, 251)
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(445, 251)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'st_t1
        '
        Me.st_t1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.st_t1.Location = New System.Drawing.Point(3, 327)
        Me.st_t1.Name = "st_t1"
        Me.st_t1.Size = New System.Drawing.Size(480, 33)
        Me.st_t1.Text = "A:答案"
        '
        'st_t2
        '
        Me.st_t2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.st_t2.Location = New System.Drawing.Point(3, 357)
        Me.st_t2.Name = "st_t2"
        Me.st_t2.Size = New System.Drawing.Size(480, 33)
        Me.st_t2.Text = "B:答案"
        '
        'st_t3
        '
        Me.st_t3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.st_t3.Location = New System.Drawing.Point(3, 386)
        Me.st_t3.Name = "st_t3"
        Me.st_t3.Size = New System.Drawing.Size(480, 33)
        Me.st_t3.Text = "C:答案"
        '
        'st_t4
        '
        Me.st_t4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.st_t4.Location = New System.Drawing.Point(3, 416)
        Me.st_t4.Name = "st_t4"
        Me.st_t4.Size = New System.Drawing.Size(480, 33)
        Me.st_t4.Text = "D:答案"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(501, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 26)
        Me.Label6.Text = "时间:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(551, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 26)
        Me.Label7.Text = "45分钟"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label8.Location = New System.Drawing.Point(685, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 26)
        Me.Label8.Text = "100分"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label9.Location = New System.Drawing.Point(635, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 26)
        Me.Label9.Text = "成绩:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Location = New System.Drawing.Point(485, 327)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(183, 128)
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button5.ForeColor = System.Drawing.Color.Blue
        Me.Button5.Location = New System.Drawing.Point(89, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(77, 38)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "下一题"
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button6.ForeColor = System.Drawing.Color.Blue
        Me.Button6.Location = New System.Drawing.Point(6, 3)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(77, 38)
        Me.Button6.TabIndex = 4
        Me.Button6.Text = "上一题"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button3.ForeColor = System.Drawing.Color.Blue
        Me.Button3.Location = New System.Drawing.Point(89, 43)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(77, 38)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "D"
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.ForeColor = System.Drawing.Color.Blue
        Me.Button4.Location = New System.Drawing.Point(6, 43)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(77, 38)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "C"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button2.ForeColor = System.Drawing.Color.Blue
        Me.Button2.Location = New System.Drawing.Point(89, 83)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(77, 38)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "B/错"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.Blue
        Me.Button1.Location = New System.Drawing.Point(6, 83)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(77, 38)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "A/对"
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Button7.ForeColor = System.Drawing.Color.Blue
        Me.Button7.Location = New System.Drawing.Point(524, 34)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(82, 39)
        Me.Button7.TabIndex = 17
        Me.Button7.Text = "考试模式"
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Tahoma", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Button8.ForeColor = System.Drawing.Color.Blue
        Me.Button8.Location = New System.Drawing.Point(630, 34)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(79, 39)
        Me.Button8.TabIndex = 18
        Me.Button8.Text = "科一开始"
        '
        't_daan
        '
        Me.t_daan.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.t_daan.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.t_daan.Location = New System.Drawing.Point(724, 360)
        Me.t_daan.Name = "t_daan"
        Me.t_daan.Size = New System.Drawing.Size(71, 26)
        Me.t_daan.Text = "ABCD"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label11.Location = New System.Drawing.Point(674, 360)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 26)
        Me.Label11.Text = "答案:"
        '
        't_yida
        '
        Me.t_yida.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.t_yida.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.t_yida.Location = New System.Drawing.Point(724, 391)
        Me.t_yida.Name = "t_yida"
        Me.t_yida.Size = New System.Drawing.Size(71, 26)
        Me.t_yida.Text = "ABCD"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label13.Location = New System.Drawing.Point(674, 391)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 26)
        Me.Label13.Text = "已答:"
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Button9.ForeColor = System.Drawing.Color.Fuchsia
        Me.Button9.Location = New System.Drawing.Point(702, 413)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(82, 39)
        Me.Button9.TabIndex = 27
        Me.Button9.Text = "退出软件"
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Button10.ForeColor = System.Drawing.Color.Blue
        Me.Button10.Location = New System.Drawing.Point(715, 34)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(79, 39)
        Me.Button10.TabIndex = 28
        Me.Button10.Text = "科四开始"
        '
        'st_bt
        '
        Me.st_bt.BackColor = System.Drawing.SystemColors.Control
        Me.st_bt.Location = New System.Drawing.Point(0, 5)
        Me.st_bt.Multiline = True
        Me.st_bt.Name = "st_bt"
        Me.st_bt.Size = New System.Drawing.Size(495, 68)
        Me.st_bt.TabIndex = 29
        Me.st_bt.Text = "第一题（选择题）标题"
        '
        'Panel3
        '
        Me.Panel3.AutoScroll = True
        Me.Panel3.Location = New System.Drawing.Point(442, 76)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(352, 251)
        '
        't_dangqan
        '
        Me.t_dangqan.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.t_dangqan.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.t_dangqan.Location = New System.Drawing.Point(715, 330)
        Me.t_dangqan.Name = "t_dangqan"
        Me.t_dangqan.Size = New System.Drawing.Size(40, 26)
        Me.t_dangqan.Text = "1"
        '
        'newtime
        '
        Me.newtime.Interval = 60000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(798, 455)
        Me.Controls.Add(Me.t_dangqan)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.st_bt)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.t_yida)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.t_daan)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.st_t4)
        Me.Controls.Add(Me.st_t3)
        Me.Controls.Add(Me.st_t2)
        Me.Controls.Add(Me.st_t1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Form1"
        Me.Text = "考必顺 科目一科目三安全知识（科目四）模拟考试系统"
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents st_t1 As System.Windows.Forms.Label
    Friend WithEvents st_t2 As System.Windows.Forms.Label
    Friend WithEvents st_t3 As System.Windows.Forms.Label
    Friend WithEvents st_t4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents t_daan As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents t_yida As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents st_bt As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents t_dangqan As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents newtime As System.Windows.Forms.Timer

End Class
