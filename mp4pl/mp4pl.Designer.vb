<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mp4pl
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.Container = Nothing

    '描述: 清理所有正在使用的资源。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Friend TextBox10 As System.Windows.Forms.TextBox
    Friend Button13 As System.Windows.Forms.Button
    Friend Button12 As System.Windows.Forms.Button
    Friend Button9 As System.Windows.Forms.Button
    Friend Button5 As System.Windows.Forms.Button
    Friend Button6 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox10.ForeColor = System.Drawing.Color.Red
        Me.TextBox10.Location = New System.Drawing.Point(282, 243)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(311, 57)
        Me.TextBox10.TabIndex = 33
        Me.TextBox10.Text = "视频文件来自互联网，视频可自行下载，自上往下分别为1.avi,2.avi,3.avi,4.avi,将视" & _
            "频复制到debug下即可。"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(55, 257)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(165, 43)
        Me.Button13.TabIndex = 32
        Me.Button13.Text = "科目二桩考教学视频"
        AddHandler Me.Button13.Click, AddressOf Me.Button13_Click_1
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(55, 196)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(165, 43)
        Me.Button12.TabIndex = 31
        Me.Button12.Text = "科目二教学视频"
        AddHandler Me.Button12.Click, AddressOf Me.Button12_Click_1
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(628, 361)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(110, 54)
        Me.Button9.TabIndex = 30
        Me.Button9.Text = "退  出"
        AddHandler Me.Button9.Click, AddressOf Me.Button9_Click_1
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(55, 138)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(165, 43)
        Me.Button5.TabIndex = 29
        Me.Button5.Text = "科目三教学视频(2)"
        AddHandler Me.Button5.Click, AddressOf Me.Button5_Click_1
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(55, 77)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(165, 43)
        Me.Button6.TabIndex = 28
        Me.Button6.Text = "科目三教学视频"
        AddHandler Me.Button6.Click, AddressOf Me.Button6_Click_1
        '
        'mp4pl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(798, 455)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Name = "mp4pl"
        Me.Text = "视频播放"
        Me.ResumeLayout(False)

    End Sub
End Class
