using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace gpscar
{
    public partial class setting : System.Windows.Forms.Form
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.TabControl1 = new System.Windows.Forms.TabControl();
            this.TabPage1 = new System.Windows.Forms.TabPage();
            this.Button47 = new System.Windows.Forms.Button();
            this.Button44 = new System.Windows.Forms.Button();
            this.Label28 = new System.Windows.Forms.Label();
            this.Button38 = new System.Windows.Forms.Button();
            this.Button34 = new System.Windows.Forms.Button();
            this.Button28 = new System.Windows.Forms.Button();
            this.Button18 = new System.Windows.Forms.Button();
            this.Button6 = new System.Windows.Forms.Button();
            this.Button4 = new System.Windows.Forms.Button();
            this.Button3 = new System.Windows.Forms.Button();
            this.Button2 = new System.Windows.Forms.Button();
            this.Button1 = new System.Windows.Forms.Button();
            this.TabPage2 = new System.Windows.Forms.TabPage();
            this.ComboBox4 = new System.Windows.Forms.ComboBox();
            this.Label25 = new System.Windows.Forms.Label();
            this.Panel2 = new System.Windows.Forms.Panel();
            this.Button5 = new System.Windows.Forms.Button();
            this.Panel1 = new System.Windows.Forms.Panel();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.TabPage3 = new System.Windows.Forms.TabPage();
            this.Button7 = new System.Windows.Forms.Button();
            this.Label7 = new System.Windows.Forms.Label();
            this.Panel3 = new System.Windows.Forms.Panel();
            this.Label6 = new System.Windows.Forms.Label();
            this.TabPage4 = new System.Windows.Forms.TabPage();
            this.button49 = new System.Windows.Forms.Button();
            this.Button48 = new System.Windows.Forms.Button();
            this.Button46 = new System.Windows.Forms.Button();
            this.Button45 = new System.Windows.Forms.Button();
            this.Button43 = new System.Windows.Forms.Button();
            this.Button42 = new System.Windows.Forms.Button();
            this.TextBox6 = new System.Windows.Forms.TextBox();
            this.Button33 = new System.Windows.Forms.Button();
            this.Button29 = new System.Windows.Forms.Button();
            this.TextBox7 = new System.Windows.Forms.TextBox();
            this.Label27 = new System.Windows.Forms.Label();
            this.Label26 = new System.Windows.Forms.Label();
            this.Button40 = new System.Windows.Forms.Button();
            this.Button39 = new System.Windows.Forms.Button();
            this.TextBox4 = new System.Windows.Forms.TextBox();
            this.TextBox5 = new System.Windows.Forms.TextBox();
            this.Label22 = new System.Windows.Forms.Label();
            this.Label23 = new System.Windows.Forms.Label();
            this.Label21 = new System.Windows.Forms.Label();
            this.Button17 = new System.Windows.Forms.Button();
            this.Button16 = new System.Windows.Forms.Button();
            this.Button15 = new System.Windows.Forms.Button();
            this.TextBox3 = new System.Windows.Forms.TextBox();
            this.TextBox2 = new System.Windows.Forms.TextBox();
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.Button14 = new System.Windows.Forms.Button();
            this.Label14 = new System.Windows.Forms.Label();
            this.Label10 = new System.Windows.Forms.Label();
            this.Label9 = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.Button13 = new System.Windows.Forms.Button();
            this.Button11 = new System.Windows.Forms.Button();
            this.Button10 = new System.Windows.Forms.Button();
            this.Button9 = new System.Windows.Forms.Button();
            this.Button8 = new System.Windows.Forms.Button();
            this.ListBox1 = new System.Windows.Forms.ListBox();
            this.Panel5 = new System.Windows.Forms.Panel();
            this.Label8 = new System.Windows.Forms.Label();
            this.TabPage5 = new System.Windows.Forms.TabPage();
            this.Label13 = new System.Windows.Forms.Label();
            this.Panel6 = new System.Windows.Forms.Panel();
            this.Label11 = new System.Windows.Forms.Label();
            this.Panel4 = new System.Windows.Forms.Panel();
            this.Label12 = new System.Windows.Forms.Label();
            this.Button12 = new System.Windows.Forms.Button();
            this.TabPage6 = new System.Windows.Forms.TabPage();
            this.Button37 = new System.Windows.Forms.Button();
            this.ComboBox1 = new System.Windows.Forms.ComboBox();
            this.Label17 = new System.Windows.Forms.Label();
            this.Button26 = new System.Windows.Forms.Button();
            this.Button27 = new System.Windows.Forms.Button();
            this.Button25 = new System.Windows.Forms.Button();
            this.Button24 = new System.Windows.Forms.Button();
            this.Panel8 = new System.Windows.Forms.Panel();
            this.Button23 = new System.Windows.Forms.Button();
            this.Button19 = new System.Windows.Forms.Button();
            this.Label15 = new System.Windows.Forms.Label();
            this.Button20 = new System.Windows.Forms.Button();
            this.Button21 = new System.Windows.Forms.Button();
            this.Button22 = new System.Windows.Forms.Button();
            this.ListBox2 = new System.Windows.Forms.ListBox();
            this.Panel7 = new System.Windows.Forms.Panel();
            this.Label16 = new System.Windows.Forms.Label();
            this.Label18 = new System.Windows.Forms.Label();
            this.TabPage7 = new System.Windows.Forms.TabPage();
            this.Label24 = new System.Windows.Forms.Label();
            this.Button41 = new System.Windows.Forms.Button();
            this.ComboBox3 = new System.Windows.Forms.ComboBox();
            this.Button36 = new System.Windows.Forms.Button();
            this.Button35 = new System.Windows.Forms.Button();
            this.ComboBox2 = new System.Windows.Forms.ComboBox();
            this.Button32 = new System.Windows.Forms.Button();
            this.Button30 = new System.Windows.Forms.Button();
            this.Button31 = new System.Windows.Forms.Button();
            this.Label19 = new System.Windows.Forms.Label();
            this.Panel9 = new System.Windows.Forms.Panel();
            this.Label20 = new System.Windows.Forms.Label();
            this.Timer1 = new System.Windows.Forms.Timer();
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel(this.components);
            this.Timer2 = new System.Windows.Forms.Timer();
            this.StatusBar1 = new System.Windows.Forms.StatusBar();
            this.TabControl1.SuspendLayout();
            this.TabPage1.SuspendLayout();
            this.TabPage2.SuspendLayout();
            this.TabPage3.SuspendLayout();
            this.TabPage4.SuspendLayout();
            this.TabPage5.SuspendLayout();
            this.TabPage6.SuspendLayout();
            this.TabPage7.SuspendLayout();
            this.SuspendLayout();
            // 
            // TabControl1
            // 
            this.TabControl1.Controls.Add(this.TabPage1);
            this.TabControl1.Controls.Add(this.TabPage2);
            this.TabControl1.Controls.Add(this.TabPage3);
            this.TabControl1.Controls.Add(this.TabPage4);
            this.TabControl1.Controls.Add(this.TabPage5);
            this.TabControl1.Controls.Add(this.TabPage6);
            this.TabControl1.Controls.Add(this.TabPage7);
            this.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TabControl1.Font = new Font("Tahoma", 20F, FontStyle.Regular);
            this.TabControl1.Location = new Point(0, 0);
            this.TabControl1.Name = "TabControl1";
            this.TabControl1.SelectedIndex = 0;
            this.TabControl1.Size = new Size(798, 455);
            this.TabControl1.TabIndex = 1;
            // 
            // TabPage1
            // 
            this.TabPage1.Controls.Add(this.Button47);
            this.TabPage1.Controls.Add(this.Button44);
            this.TabPage1.Controls.Add(this.Label28);
            this.TabPage1.Controls.Add(this.Button38);
            this.TabPage1.Controls.Add(this.Button34);
            this.TabPage1.Controls.Add(this.Button28);
            this.TabPage1.Controls.Add(this.Button18);
            this.TabPage1.Controls.Add(this.Button6);
            this.TabPage1.Controls.Add(this.Button4);
            this.TabPage1.Controls.Add(this.Button3);
            this.TabPage1.Controls.Add(this.Button2);
            this.TabPage1.Controls.Add(this.Button1);
            this.TabPage1.Location = new Point(4, 42);
            this.TabPage1.Name = "TabPage1";
            this.TabPage1.Size = new Size(790, 409);
            this.TabPage1.Text = "导航";
            // 
            // Button47
            // 
            this.Button47.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button47.Location = new Point(705, 27);
            this.Button47.Name = "Button47";
            this.Button47.Size = new Size(82, 35);
            this.Button47.TabIndex = 12;
            this.Button47.Text = "高级设置";
            this.Button47.Click += new System.EventHandler(this.Button47_Click);
            // 
            // Button44
            // 
            this.Button44.Location = new Point(92, 366);
            this.Button44.Name = "Button44";
            this.Button44.Size = new Size(81, 23);
            this.Button44.TabIndex = 10;
            this.Button44.Text = "里程置零";
            this.Button44.Click += new System.EventHandler(this.Button44_Click);
            // 
            // Label28
            // 
            this.Label28.Location = new Point(3, 366);
            this.Label28.Name = "Label28";
            this.Label28.Size = new Size(83, 19);
            this.Label28.Text = "0";
            // 
            // Button38
            // 
            this.Button38.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button38.Location = new Point(373, 283);
            this.Button38.Name = "Button38";
            this.Button38.Size = new Size(153, 63);
            this.Button38.TabIndex = 8;
            this.Button38.Text = "辅助评判";
            this.Button38.Click += new System.EventHandler(this.Button38_Click);
            // 
            // Button34
            // 
            this.Button34.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button34.Location = new Point(373, 190);
            this.Button34.Name = "Button34";
            this.Button34.Size = new Size(153, 63);
            this.Button34.TabIndex = 7;
            this.Button34.Text = "评判设置";
            this.Button34.Click += new System.EventHandler(this.Button34_Click);
            // 
            // Button28
            // 
            this.Button28.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button28.Location = new Point(373, 103);
            this.Button28.Name = "Button28";
            this.Button28.Size = new Size(153, 63);
            this.Button28.TabIndex = 6;
            this.Button28.Text = "站点设置";
            this.Button28.Click += new System.EventHandler(this.Button28_Click);
            // 
            // Button18
            // 
            this.Button18.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button18.Location = new Point(373, 14);
            this.Button18.Name = "Button18";
            this.Button18.Size = new Size(153, 63);
            this.Button18.TabIndex = 5;
            this.Button18.Text = "灯光设置";
            this.Button18.Click += new System.EventHandler(this.Button18_Click);
            // 
            // Button6
            // 
            this.Button6.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button6.Location = new Point(608, 283);
            this.Button6.Name = "Button6";
            this.Button6.Size = new Size(167, 63);
            this.Button6.TabIndex = 4;
            this.Button6.Text = "返回主界面";
            this.Button6.Click += new System.EventHandler(this.Button6_Click);
            // 
            // Button4
            // 
            this.Button4.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button4.Location = new Point(64, 190);
            this.Button4.Name = "Button4";
            this.Button4.Size = new Size(208, 63);
            this.Button4.TabIndex = 3;
            this.Button4.Text = "修改路线";
            this.Button4.Click += new System.EventHandler(this.Button4_Click);
            // 
            // Button3
            // 
            this.Button3.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button3.Location = new Point(64, 284);
            this.Button3.Name = "Button3";
            this.Button3.Size = new Size(208, 63);
            this.Button3.TabIndex = 2;
            this.Button3.Text = "更新站点GPS";
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            // 
            // Button2
            // 
            this.Button2.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button2.Location = new Point(64, 103);
            this.Button2.Name = "Button2";
            this.Button2.Size = new Size(208, 63);
            this.Button2.TabIndex = 1;
            this.Button2.Text = "删除路线";
            this.Button2.Click += new System.EventHandler(this.Button2_Click);
            // 
            // Button1
            // 
            this.Button1.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            this.Button1.Location = new Point(64, 14);
            this.Button1.Name = "Button1";
            this.Button1.Size = new Size(208, 63);
            this.Button1.TabIndex = 0;
            this.Button1.Text = "添加路线";
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            // 
            // TabPage2
            // 
            this.TabPage2.Controls.Add(this.ComboBox4);
            this.TabPage2.Controls.Add(this.Label25);
            this.TabPage2.Controls.Add(this.Panel2);
            this.TabPage2.Controls.Add(this.Button5);
            this.TabPage2.Controls.Add(this.Panel1);
            this.TabPage2.Controls.Add(this.Label4);
            this.TabPage2.Controls.Add(this.Label3);
            this.TabPage2.Controls.Add(this.Label2);
            this.TabPage2.Controls.Add(this.Label1);
            this.TabPage2.Location = new Point(4, 42);
            this.TabPage2.Name = "TabPage2";
            this.TabPage2.Size = new Size(790, 409);
            this.TabPage2.Text = "线路";
            // 
            // ComboBox4
            // 
            this.ComboBox4.Font = new Font("Tahoma", 18F, FontStyle.Regular);
            this.ComboBox4.Location = new Point(276, 23);
            this.ComboBox4.Name = "ComboBox4";
            this.ComboBox4.Size = new Size(125, 35);
            this.ComboBox4.TabIndex = 75;
            this.ComboBox4.SelectedIndexChanged += new System.EventHandler(this.ComboBox4_SelectedIndexChanged);
            // 
            // Label25
            // 
            this.Label25.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            this.Label25.Location = new Point(196, 28);
            this.Label25.Name = "Label25";
            this.Label25.Size = new Size(92, 30);
            this.Label25.Text = "语音库：";
            // 
            // Panel2
            // 
            this.Panel2.AutoScroll = true;
            this.Panel2.BackColor = Color.Gainsboro;
            this.Panel2.Location = new Point(407, 3);
            this.Panel2.Name = "Panel2";
            this.Panel2.Size = new Size(380, 340);
            this.Panel2.GotFocus += new System.EventHandler(this.Panel2_GotFocus);
            // 
            // Button5
            // 
            this.Button5.Location = new Point(684, 349);
            this.Button5.Name = "Button5";
            this.Button5.Size = new Size(103, 35);
            this.Button5.TabIndex = 10;
            this.Button5.Text = "返回";
            this.Button5.Click += new System.EventHandler(this.Button5_Click);
            // 
            // Panel1
            // 
            this.Panel1.AutoScroll = true;
            this.Panel1.Location = new Point(3, 61);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new Size(404, 321);
            this.Panel1.GotFocus += new System.EventHandler(this.Panel1_GotFocus);
            // 
            // Label4
            // 
            this.Label4.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Label4.ForeColor = Color.Red;
            this.Label4.Location = new Point(3, 30);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(217, 28);
            this.Label4.Text = "点击选择项目";
            // 
            // Label3
            // 
            this.Label3.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label3.ForeColor = Color.Red;
            this.Label3.Location = new Point(413, 355);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(190, 29);
            this.Label3.Text = "己选项目：";
            // 
            // Label2
            // 
            this.Label2.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label2.ForeColor = Color.Red;
            this.Label2.Location = new Point(147, 0);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(107, 40);
            this.Label2.Text = "线路一";
            // 
            // Label1
            // 
            this.Label1.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label1.Location = new Point(3, 0);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(148, 30);
            this.Label1.Text = "当前路线：";
            // 
            // TabPage3
            // 
            this.TabPage3.Controls.Add(this.Button7);
            this.TabPage3.Controls.Add(this.Label7);
            this.TabPage3.Controls.Add(this.Panel3);
            this.TabPage3.Controls.Add(this.Label6);
            this.TabPage3.Location = new Point(4, 42);
            this.TabPage3.Name = "TabPage3";
            this.TabPage3.Size = new Size(790, 409);
            this.TabPage3.Text = "删除";
            // 
            // Button7
            // 
            this.Button7.Location = new Point(662, 306);
            this.Button7.Name = "Button7";
            this.Button7.Size = new Size(85, 46);
            this.Button7.TabIndex = 11;
            this.Button7.Text = "返回";
            this.Button7.Click += new System.EventHandler(this.Button7_Click);
            // 
            // Label7
            // 
            this.Label7.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            this.Label7.ForeColor = Color.FromArgb(192, 0, 0);
            this.Label7.Location = new Point(179, 11);
            this.Label7.Name = "Label7";
            this.Label7.Size = new Size(514, 30);
            this.Label7.Text = "点击删除路线，含路线的所有站点信息。";
            // 
            // Panel3
            // 
            this.Panel3.AutoScroll = true;
            this.Panel3.BackColor = Color.Gainsboro;
            this.Panel3.Location = new Point(179, 44);
            this.Panel3.Name = "Panel3";
            this.Panel3.Size = new Size(439, 328);
            this.Panel3.GotFocus += new System.EventHandler(this.Panel3_GotFocus);
            // 
            // Label6
            // 
            this.Label6.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label6.Location = new Point(3, 20);
            this.Label6.Name = "Label6";
            this.Label6.Size = new Size(148, 30);
            this.Label6.Text = "路线列表：";
            // 
            // TabPage4
            // 
            this.TabPage4.Controls.Add(this.button49);
            this.TabPage4.Controls.Add(this.Button48);
            this.TabPage4.Controls.Add(this.Button46);
            this.TabPage4.Controls.Add(this.Button45);
            this.TabPage4.Controls.Add(this.Button43);
            this.TabPage4.Controls.Add(this.Button42);
            this.TabPage4.Controls.Add(this.TextBox6);
            this.TabPage4.Controls.Add(this.Button33);
            this.TabPage4.Controls.Add(this.Button29);
            this.TabPage4.Controls.Add(this.TextBox7);
            this.TabPage4.Controls.Add(this.Label27);
            this.TabPage4.Controls.Add(this.Label26);
            this.TabPage4.Controls.Add(this.Button40);
            this.TabPage4.Controls.Add(this.Button39);
            this.TabPage4.Controls.Add(this.TextBox4);
            this.TabPage4.Controls.Add(this.TextBox5);
            this.TabPage4.Controls.Add(this.Label22);
            this.TabPage4.Controls.Add(this.Label23);
            this.TabPage4.Controls.Add(this.Label21);
            this.TabPage4.Controls.Add(this.Button17);
            this.TabPage4.Controls.Add(this.Button16);
            this.TabPage4.Controls.Add(this.Button15);
            this.TabPage4.Controls.Add(this.TextBox3);
            this.TabPage4.Controls.Add(this.TextBox2);
            this.TabPage4.Controls.Add(this.TextBox1);
            this.TabPage4.Controls.Add(this.Button14);
            this.TabPage4.Controls.Add(this.Label14);
            this.TabPage4.Controls.Add(this.Label10);
            this.TabPage4.Controls.Add(this.Label9);
            this.TabPage4.Controls.Add(this.Label5);
            this.TabPage4.Controls.Add(this.Button13);
            this.TabPage4.Controls.Add(this.Button11);
            this.TabPage4.Controls.Add(this.Button10);
            this.TabPage4.Controls.Add(this.Button9);
            this.TabPage4.Controls.Add(this.Button8);
            this.TabPage4.Controls.Add(this.ListBox1);
            this.TabPage4.Controls.Add(this.Panel5);
            this.TabPage4.Controls.Add(this.Label8);
            this.TabPage4.Location = new Point(4, 42);
            this.TabPage4.Name = "TabPage4";
            this.TabPage4.Size = new Size(790, 409);
            this.TabPage4.Text = "修改";
            // 
            // button49
            // 
            this.button49.Location = new Point(256, 314);
            this.button49.Name = "button49";
            this.button49.Size = new Size(79, 34);
            this.button49.TabIndex = 132;
            this.button49.Text = "替换站点";
            this.button49.Click += new System.EventHandler(this.button49_Click);
            // 
            // Button48
            // 
            this.Button48.Location = new Point(683, 77);
            this.Button48.Name = "Button48";
            this.Button48.Size = new Size(96, 24);
            this.Button48.TabIndex = 120;
            this.Button48.Text = "保存公里数";
            this.Button48.Click += new System.EventHandler(this.Button48_Click);
            // 
            // Button46
            // 
            this.Button46.Location = new Point(567, 199);
            this.Button46.Name = "Button46";
            this.Button46.Size = new Size(74, 29);
            this.Button46.TabIndex = 108;
            this.Button46.Text = "有方向";
            this.Button46.Click += new System.EventHandler(this.Button46_Click);
            // 
            // Button45
            // 
            this.Button45.Location = new Point(683, 199);
            this.Button45.Name = "Button45";
            this.Button45.Size = new Size(104, 29);
            this.Button45.TabIndex = 96;
            this.Button45.Text = "全部恢复按距";
            this.Button45.Click += new System.EventHandler(this.Button45_Click);
            // 
            // Button43
            // 
            this.Button43.Location = new Point(683, 164);
            this.Button43.Name = "Button43";
            this.Button43.Size = new Size(104, 29);
            this.Button43.TabIndex = 95;
            this.Button43.Text = "全部恢复按点";
            this.Button43.Click += new System.EventHandler(this.Button43_Click);
            // 
            // Button42
            // 
            this.Button42.Location = new Point(567, 135);
            this.Button42.Name = "Button42";
            this.Button42.Size = new Size(74, 29);
            this.Button42.TabIndex = 94;
            this.Button42.Text = "按点";
            this.Button42.Click += new System.EventHandler(this.Button42_Click);
            // 
            // TextBox6
            // 
            this.TextBox6.Location = new Point(603, 81);
            this.TextBox6.Name = "TextBox6";
            this.TextBox6.Size = new Size(75, 23);
            this.TextBox6.TabIndex = 75;
            this.TextBox6.Text = "0";
            // 
            // Button33
            // 
            this.Button33.Location = new Point(735, 105);
            this.Button33.Name = "Button33";
            this.Button33.Size = new Size(44, 24);
            this.Button33.TabIndex = 82;
            this.Button33.Text = "-";
            this.Button33.Click += new System.EventHandler(this.Button33_Click);
            // 
            // Button29
            // 
            this.Button29.Location = new Point(683, 105);
            this.Button29.Name = "Button29";
            this.Button29.Size = new Size(44, 24);
            this.Button29.TabIndex = 81;
            this.Button29.Text = "+";
            this.Button29.Click += new System.EventHandler(this.Button29_Click);
            // 
            // TextBox7
            // 
            this.TextBox7.Location = new Point(603, 106);
            this.TextBox7.Name = "TextBox7";
            this.TextBox7.Size = new Size(75, 23);
            this.TextBox7.TabIndex = 78;
            this.TextBox7.Text = "0";
            // 
            // Label27
            // 
            this.Label27.Location = new Point(572, 80);
            this.Label27.Name = "Label27";
            this.Label27.Size = new Size(48, 21);
            this.Label27.Text = "S1:";
            // 
            // Label26
            // 
            this.Label26.Location = new Point(572, 107);
            this.Label26.Name = "Label26";
            this.Label26.Size = new Size(48, 21);
            this.Label26.Text = "S2:";
            // 
            // Button40
            // 
            this.Button40.Location = new Point(735, 298);
            this.Button40.Name = "Button40";
            this.Button40.Size = new Size(52, 29);
            this.Button40.TabIndex = 64;
            this.Button40.Text = "获取";
            this.Button40.Click += new System.EventHandler(this.Button40_Click);
            // 
            // Button39
            // 
            this.Button39.Location = new Point(735, 261);
            this.Button39.Name = "Button39";
            this.Button39.Size = new Size(52, 29);
            this.Button39.TabIndex = 63;
            this.Button39.Text = "获取";
            this.Button39.Click += new System.EventHandler(this.Button39_Click);
            // 
            // TextBox4
            // 
            this.TextBox4.Location = new Point(636, 267);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Size = new Size(97, 23);
            this.TextBox4.TabIndex = 60;
            // 
            // TextBox5
            // 
            this.TextBox5.Location = new Point(636, 298);
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new Size(97, 23);
            this.TextBox5.TabIndex = 59;
            // 
            // Label22
            // 
            this.Label22.Location = new Point(569, 303);
            this.Label22.Name = "Label22";
            this.Label22.Size = new Size(72, 21);
            this.Label22.Text = "结束位置:";
            // 
            // Label23
            // 
            this.Label23.Location = new Point(570, 271);
            this.Label23.Name = "Label23";
            this.Label23.Size = new Size(82, 21);
            this.Label23.Text = "开始位置:";
            // 
            // Label21
            // 
            this.Label21.Location = new Point(581, 243);
            this.Label21.Name = "Label21";
            this.Label21.Size = new Size(161, 21);
            this.Label21.Text = "辅助评判位置采集:";
            // 
            // Button17
            // 
            this.Button17.Location = new Point(256, 41);
            this.Button17.Name = "Button17";
            this.Button17.Size = new Size(79, 34);
            this.Button17.TabIndex = 48;
            this.Button17.Text = "修改名称";
            this.Button17.Click += new System.EventHandler(this.Button17_Click);
            // 
            // Button16
            // 
            this.Button16.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button16.Location = new Point(720, 3);
            this.Button16.Name = "Button16";
            this.Button16.Size = new Size(52, 22);
            this.Button16.TabIndex = 41;
            this.Button16.Text = "英文";
            this.Button16.Click += new System.EventHandler(this.Button16_Click);
            // 
            // Button15
            // 
            this.Button15.Location = new Point(715, 31);
            this.Button15.Name = "Button15";
            this.Button15.Size = new Size(72, 34);
            this.Button15.TabIndex = 40;
            this.Button15.Text = "修改GPS";
            this.Button15.Click += new System.EventHandler(this.Button15_Click);
            // 
            // TextBox3
            // 
            this.TextBox3.Location = new Point(636, 47);
            this.TextBox3.Name = "TextBox3";
            this.TextBox3.Size = new Size(75, 23);
            this.TextBox3.TabIndex = 39;
            this.TextBox3.LostFocus += new System.EventHandler(this.TextBox3_TextChanged);
            // 
            // TextBox2
            // 
            this.TextBox2.Location = new Point(636, 24);
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.Size = new Size(75, 23);
            this.TextBox2.TabIndex = 38;
            this.TextBox2.Visible = false;
            // 
            // TextBox1
            // 
            this.TextBox1.Location = new Point(636, 2);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Size = new Size(75, 23);
            this.TextBox1.TabIndex = 37;
            this.TextBox1.Visible = false;
            // 
            // Button14
            // 
            this.Button14.Location = new Point(263, 261);
            this.Button14.Name = "Button14";
            this.Button14.Size = new Size(72, 34);
            this.Button14.TabIndex = 27;
            this.Button14.Text = "添加站点";
            this.Button14.Click += new System.EventHandler(this.Button14_Click);
            // 
            // Label14
            // 
            this.Label14.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label14.ForeColor = Color.Red;
            this.Label14.Location = new Point(132, 7);
            this.Label14.Name = "Label14";
            this.Label14.Size = new Size(203, 30);
            this.Label14.Text = "路线";
            // 
            // Label10
            // 
            this.Label10.Location = new Point(593, 43);
            this.Label10.Name = "Label10";
            this.Label10.Size = new Size(48, 21);
            this.Label10.Text = "方向:";
            // 
            // Label9
            // 
            this.Label9.Location = new Point(593, 27);
            this.Label9.Name = "Label9";
            this.Label9.Size = new Size(48, 21);
            this.Label9.Text = "纬度:";
            // 
            // Label5
            // 
            this.Label5.Location = new Point(593, 6);
            this.Label5.Name = "Label5";
            this.Label5.Size = new Size(48, 21);
            this.Label5.Text = "经度:";
            // 
            // Button13
            // 
            this.Button13.Location = new Point(263, 354);
            this.Button13.Name = "Button13";
            this.Button13.Size = new Size(72, 34);
            this.Button13.TabIndex = 13;
            this.Button13.Text = "删除站点";
            this.Button13.Click += new System.EventHandler(this.Button13_Click);
            // 
            // Button11
            // 
            this.Button11.Location = new Point(702, 329);
            this.Button11.Name = "Button11";
            this.Button11.Size = new Size(85, 46);
            this.Button11.TabIndex = 12;
            this.Button11.Text = "返回";
            this.Button11.Click += new System.EventHandler(this.Button11_Click);
            // 
            // Button10
            // 
            this.Button10.Location = new Point(256, 162);
            this.Button10.Name = "Button10";
            this.Button10.Size = new Size(79, 34);
            this.Button10.TabIndex = 7;
            this.Button10.Text = "更新顺序";
            this.Button10.Click += new System.EventHandler(this.Button10_Click);
            // 
            // Button9
            // 
            this.Button9.Location = new Point(276, 124);
            this.Button9.Name = "Button9";
            this.Button9.Size = new Size(59, 34);
            this.Button9.TabIndex = 6;
            this.Button9.Text = "往后";
            this.Button9.Click += new System.EventHandler(this.Button9_Click);
            // 
            // Button8
            // 
            this.Button8.Location = new Point(276, 86);
            this.Button8.Name = "Button8";
            this.Button8.Size = new Size(59, 34);
            this.Button8.TabIndex = 5;
            this.Button8.Text = "往前";
            this.Button8.Click += new System.EventHandler(this.Button8_Click);
            // 
            // ListBox1
            // 
            this.ListBox1.DisplayMember = "sitename";
            this.ListBox1.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            this.ListBox1.Location = new Point(341, 0);
            this.ListBox1.Name = "ListBox1";
            this.ListBox1.Size = new Size(224, 370);
            this.ListBox1.TabIndex = 4;
            this.ListBox1.ValueMember = "sitename";
            this.ListBox1.SelectedIndexChanged += new System.EventHandler(this.ListBox1_SelectedIndexChanged);
            // 
            // Panel5
            // 
            this.Panel5.AutoScroll = true;
            this.Panel5.Location = new Point(3, 50);
            this.Panel5.Name = "Panel5";
            this.Panel5.Size = new Size(247, 332);
            // 
            // Label8
            // 
            this.Label8.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label8.Location = new Point(3, 9);
            this.Label8.Name = "Label8";
            this.Label8.Size = new Size(148, 30);
            this.Label8.Text = "当前路线：";
            // 
            // TabPage5
            // 
            this.TabPage5.Controls.Add(this.Label13);
            this.TabPage5.Controls.Add(this.Panel6);
            this.TabPage5.Controls.Add(this.Label11);
            this.TabPage5.Controls.Add(this.Panel4);
            this.TabPage5.Controls.Add(this.Label12);
            this.TabPage5.Controls.Add(this.Button12);
            this.TabPage5.Location = new Point(4, 42);
            this.TabPage5.Name = "TabPage5";
            this.TabPage5.Size = new Size(790, 409);
            this.TabPage5.Text = "更新";
            // 
            // Label13
            // 
            this.Label13.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label13.ForeColor = Color.Red;
            this.Label13.Location = new Point(358, 10);
            this.Label13.Name = "Label13";
            this.Label13.Size = new Size(432, 30);
            this.Label13.Text = "更新成功后，重新选择路线！！！";
            // 
            // Panel6
            // 
            this.Panel6.AutoScroll = true;
            this.Panel6.Location = new Point(256, 43);
            this.Panel6.Name = "Panel6";
            this.Panel6.Size = new Size(440, 332);
            this.Panel6.GotFocus += new System.EventHandler(this.Panel6_GotFocus);
            // 
            // Label11
            // 
            this.Label11.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label11.ForeColor = Color.Red;
            this.Label11.Location = new Point(132, 10);
            this.Label11.Name = "Label11";
            this.Label11.Size = new Size(171, 30);
            this.Label11.Text = "路线";
            // 
            // Panel4
            // 
            this.Panel4.AutoScroll = true;
            this.Panel4.Location = new Point(3, 43);
            this.Panel4.Name = "Panel4";
            this.Panel4.Size = new Size(247, 332);
            // 
            // Label12
            // 
            this.Label12.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label12.Location = new Point(3, 10);
            this.Label12.Name = "Label12";
            this.Label12.Size = new Size(148, 30);
            this.Label12.Text = "当前路线：";
            // 
            // Button12
            // 
            this.Button12.Location = new Point(702, 329);
            this.Button12.Name = "Button12";
            this.Button12.Size = new Size(85, 46);
            this.Button12.TabIndex = 12;
            this.Button12.Text = "返回";
            this.Button12.Click += new System.EventHandler(this.Button12_Click);
            // 
            // TabPage6
            // 
            this.TabPage6.Controls.Add(this.Button37);
            this.TabPage6.Controls.Add(this.ComboBox1);
            this.TabPage6.Controls.Add(this.Label17);
            this.TabPage6.Controls.Add(this.Button26);
            this.TabPage6.Controls.Add(this.Button27);
            this.TabPage6.Controls.Add(this.Button25);
            this.TabPage6.Controls.Add(this.Button24);
            this.TabPage6.Controls.Add(this.Panel8);
            this.TabPage6.Controls.Add(this.Button23);
            this.TabPage6.Controls.Add(this.Button19);
            this.TabPage6.Controls.Add(this.Label15);
            this.TabPage6.Controls.Add(this.Button20);
            this.TabPage6.Controls.Add(this.Button21);
            this.TabPage6.Controls.Add(this.Button22);
            this.TabPage6.Controls.Add(this.ListBox2);
            this.TabPage6.Controls.Add(this.Panel7);
            this.TabPage6.Controls.Add(this.Label16);
            this.TabPage6.Controls.Add(this.Label18);
            this.TabPage6.Location = new Point(4, 42);
            this.TabPage6.Name = "TabPage6";
            this.TabPage6.Size = new Size(790, 409);
            this.TabPage6.Text = "灯光";
            // 
            // Button37
            // 
            this.Button37.BackColor = Color.Gray;
            this.Button37.Font = new Font("Tahoma", 10F, FontStyle.Bold | FontStyle.Underline);
            this.Button37.ForeColor = Color.FromArgb(0, 64, 192);
            this.Button37.Location = new Point(157, 350);
            this.Button37.Name = "Button37";
            this.Button37.Size = new Size(67, 34);
            this.Button37.TabIndex = 77;
            this.Button37.Text = "修改灯光";
            this.Button37.Click += new System.EventHandler(this.Button37_Click);
            // 
            // ComboBox1
            // 
            this.ComboBox1.Font = new Font("Tahoma", 16F, FontStyle.Regular);
            this.ComboBox1.Items.Add("选择播报");
            this.ComboBox1.Items.Add("随机播报");
            this.ComboBox1.Location = new Point(389, 4);
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Size = new Size(112, 32);
            this.ComboBox1.TabIndex = 70;
            this.ComboBox1.SelectedIndexChanged += new System.EventHandler(this.ComboBox1_SelectedIndexChanged);
            // 
            // Label17
            // 
            this.Label17.Font = new Font("Tahoma", 16F, FontStyle.Bold);
            this.Label17.ForeColor = Color.Red;
            this.Label17.Location = new Point(235, 353);
            this.Label17.Name = "Label17";
            this.Label17.Size = new Size(266, 30);
            this.Label17.Text = "夜间灯光";
            // 
            // Button26
            // 
            this.Button26.BackColor = Color.Gray;
            this.Button26.Font = new Font("Tahoma", 10F, FontStyle.Bold | FontStyle.Underline);
            this.Button26.ForeColor = Color.FromArgb(0, 64, 192);
            this.Button26.Location = new Point(84, 349);
            this.Button26.Name = "Button26";
            this.Button26.Size = new Size(67, 34);
            this.Button26.TabIndex = 64;
            this.Button26.Text = "删除灯光";
            this.Button26.Click += new System.EventHandler(this.Button26_Click);
            // 
            // Button27
            // 
            this.Button27.BackColor = Color.Gray;
            this.Button27.Font = new Font("Tahoma", 10F, FontStyle.Bold | FontStyle.Underline);
            this.Button27.ForeColor = Color.FromArgb(0, 64, 192);
            this.Button27.Location = new Point(11, 349);
            this.Button27.Name = "Button27";
            this.Button27.Size = new Size(67, 34);
            this.Button27.TabIndex = 63;
            this.Button27.Text = "添加灯光";
            this.Button27.Click += new System.EventHandler(this.Button27_Click);
            // 
            // Button25
            // 
            this.Button25.BackColor = Color.Gray;
            this.Button25.Font = new Font("Tahoma", 10F, FontStyle.Bold | FontStyle.Underline);
            this.Button25.ForeColor = Color.FromArgb(0, 64, 192);
            this.Button25.Location = new Point(134, 131);
            this.Button25.Name = "Button25";
            this.Button25.Size = new Size(94, 34);
            this.Button25.TabIndex = 62;
            this.Button25.Text = "删除灯光组";
            this.Button25.Click += new System.EventHandler(this.Button25_Click);
            // 
            // Button24
            // 
            this.Button24.Location = new Point(702, 53);
            this.Button24.Name = "Button24";
            this.Button24.Size = new Size(59, 34);
            this.Button24.TabIndex = 61;
            this.Button24.Text = "删除";
            this.Button24.Click += new System.EventHandler(this.Button24_Click);
            // 
            // Panel8
            // 
            this.Panel8.AutoScroll = true;
            this.Panel8.Location = new Point(14, 177);
            this.Panel8.Name = "Panel8";
            this.Panel8.Size = new Size(487, 169);
            // 
            // Button23
            // 
            this.Button23.Location = new Point(702, 331);
            this.Button23.Name = "Button23";
            this.Button23.Size = new Size(85, 46);
            this.Button23.TabIndex = 60;
            this.Button23.Text = "返回";
            this.Button23.Click += new System.EventHandler(this.Button23_Click);
            // 
            // Button19
            // 
            this.Button19.BackColor = Color.Gray;
            this.Button19.Font = new Font("Tahoma", 10F, FontStyle.Bold | FontStyle.Underline);
            this.Button19.ForeColor = Color.FromArgb(0, 64, 192);
            this.Button19.Location = new Point(12, 131);
            this.Button19.Name = "Button19";
            this.Button19.Size = new Size(94, 34);
            this.Button19.TabIndex = 56;
            this.Button19.Text = "添加灯光组";
            this.Button19.Click += new System.EventHandler(this.Button19_Click);
            // 
            // Label15
            // 
            this.Label15.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label15.ForeColor = Color.Red;
            this.Label15.Location = new Point(143, 7);
            this.Label15.Name = "Label15";
            this.Label15.Size = new Size(208, 30);
            this.Label15.Text = "第一组";
            // 
            // Button20
            // 
            this.Button20.Location = new Point(702, 217);
            this.Button20.Name = "Button20";
            this.Button20.Size = new Size(79, 34);
            this.Button20.TabIndex = 55;
            this.Button20.Text = "更新顺序";
            this.Button20.Click += new System.EventHandler(this.Button20_Click);
            // 
            // Button21
            // 
            this.Button21.Location = new Point(702, 177);
            this.Button21.Name = "Button21";
            this.Button21.Size = new Size(59, 34);
            this.Button21.TabIndex = 54;
            this.Button21.Text = "往后";
            this.Button21.Click += new System.EventHandler(this.Button21_Click);
            // 
            // Button22
            // 
            this.Button22.Location = new Point(702, 137);
            this.Button22.Name = "Button22";
            this.Button22.Size = new Size(59, 34);
            this.Button22.TabIndex = 53;
            this.Button22.Text = "往前";
            this.Button22.Click += new System.EventHandler(this.Button22_Click);
            // 
            // ListBox2
            // 
            this.ListBox2.DisplayMember = "lhname";
            this.ListBox2.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            this.ListBox2.Location = new Point(507, 7);
            this.ListBox2.Name = "ListBox2";
            this.ListBox2.Size = new Size(189, 370);
            this.ListBox2.TabIndex = 52;
            this.ListBox2.ValueMember = "lhname";
            // 
            // Panel7
            // 
            this.Panel7.AutoScroll = true;
            this.Panel7.Location = new Point(14, 40);
            this.Panel7.Name = "Panel7";
            this.Panel7.Size = new Size(487, 87);
            // 
            // Label16
            // 
            this.Label16.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label16.Location = new Point(14, 7);
            this.Label16.Name = "Label16";
            this.Label16.Size = new Size(148, 30);
            this.Label16.Text = "当前灯光：";
            // 
            // Label18
            // 
            this.Label18.Location = new Point(14, 162);
            this.Label18.Name = "Label18";
            this.Label18.Size = new Size(487, 19);
            this.Label18.Text = "——————————————————————————————————————";
            // 
            // TabPage7
            // 
            this.TabPage7.Controls.Add(this.Label24);
            this.TabPage7.Controls.Add(this.Button41);
            this.TabPage7.Controls.Add(this.ComboBox3);
            this.TabPage7.Controls.Add(this.Button36);
            this.TabPage7.Controls.Add(this.Button35);
            this.TabPage7.Controls.Add(this.ComboBox2);
            this.TabPage7.Controls.Add(this.Button32);
            this.TabPage7.Controls.Add(this.Button30);
            this.TabPage7.Controls.Add(this.Button31);
            this.TabPage7.Controls.Add(this.Label19);
            this.TabPage7.Controls.Add(this.Panel9);
            this.TabPage7.Controls.Add(this.Label20);
            this.TabPage7.Location = new Point(4, 42);
            this.TabPage7.Name = "TabPage7";
            this.TabPage7.Size = new Size(790, 409);
            this.TabPage7.Text = "站点";
            // 
            // Label24
            // 
            this.Label24.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label24.Location = new Point(345, 17);
            this.Label24.Name = "Label24";
            this.Label24.Size = new Size(92, 30);
            this.Label24.Text = "语音库：";
            // 
            // Button41
            // 
            this.Button41.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button41.Location = new Point(680, 261);
            this.Button41.Name = "Button41";
            this.Button41.Size = new Size(107, 59);
            this.Button41.TabIndex = 78;
            this.Button41.Text = "语音库";
            this.Button41.Click += new System.EventHandler(this.Button41_Click);
            // 
            // ComboBox3
            // 
            this.ComboBox3.Font = new Font("Tahoma", 18F, FontStyle.Regular);
            this.ComboBox3.Location = new Point(443, 12);
            this.ComboBox3.Name = "ComboBox3";
            this.ComboBox3.Size = new Size(125, 35);
            this.ComboBox3.TabIndex = 74;
            this.ComboBox3.SelectedIndexChanged += new System.EventHandler(this.ComboBox3_SelectedIndexChanged);
            // 
            // Button36
            // 
            this.Button36.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button36.Location = new Point(680, 128);
            this.Button36.Name = "Button36";
            this.Button36.Size = new Size(107, 59);
            this.Button36.TabIndex = 70;
            this.Button36.Text = "修  改";
            this.Button36.Click += new System.EventHandler(this.Button36_Click);
            // 
            // Button35
            // 
            this.Button35.Enabled = false;
            this.Button35.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button35.Location = new Point(696, 12);
            this.Button35.Name = "Button35";
            this.Button35.Size = new Size(91, 35);
            this.Button35.TabIndex = 66;
            this.Button35.Text = "设  置";
            this.Button35.Click += new System.EventHandler(this.Button35_Click);
            // 
            // ComboBox2
            // 
            this.ComboBox2.Font = new Font("Tahoma", 18F, FontStyle.Regular);
            this.ComboBox2.Items.Add("按点播报");
            this.ComboBox2.Items.Add("按时播报");
            this.ComboBox2.Items.Add("夜间灯光");
            this.ComboBox2.Items.Add("自动结束");
            this.ComboBox2.Items.Add("随机播报");
            this.ComboBox2.Location = new Point(574, 12);
            this.ComboBox2.Name = "ComboBox2";
            this.ComboBox2.Size = new Size(116, 35);
            this.ComboBox2.TabIndex = 65;
            this.ComboBox2.SelectedIndexChanged += new System.EventHandler(this.ComboBox2_SelectedIndexChanged);
            // 
            // Button32
            // 
            this.Button32.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button32.Location = new Point(680, 326);
            this.Button32.Name = "Button32";
            this.Button32.Size = new Size(107, 55);
            this.Button32.TabIndex = 61;
            this.Button32.Text = "返  回";
            this.Button32.Click += new System.EventHandler(this.Button32_Click);
            // 
            // Button30
            // 
            this.Button30.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button30.Location = new Point(680, 196);
            this.Button30.Name = "Button30";
            this.Button30.Size = new Size(107, 59);
            this.Button30.TabIndex = 25;
            this.Button30.Text = "删   除";
            this.Button30.Click += new System.EventHandler(this.Button30_Click);
            // 
            // Button31
            // 
            this.Button31.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.Button31.Location = new Point(680, 63);
            this.Button31.Name = "Button31";
            this.Button31.Size = new Size(107, 59);
            this.Button31.TabIndex = 24;
            this.Button31.Text = "新   增";
            this.Button31.Click += new System.EventHandler(this.Button31_Click);
            // 
            // Label19
            // 
            this.Label19.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label19.ForeColor = Color.Red;
            this.Label19.Location = new Point(125, 17);
            this.Label19.Name = "Label19";
            this.Label19.Size = new Size(223, 30);
            this.Label19.Text = "站点";
            // 
            // Panel9
            // 
            this.Panel9.AutoScroll = true;
            this.Panel9.Location = new Point(17, 50);
            this.Panel9.Name = "Panel9";
            this.Panel9.Size = new Size(641, 331);
            // 
            // Label20
            // 
            this.Label20.Font = new Font("Tahoma", 18F, FontStyle.Bold);
            this.Label20.Location = new Point(3, 17);
            this.Label20.Name = "Label20";
            this.Label20.Size = new Size(147, 30);
            this.Label20.Text = "当前站点：";
            // 
            // Timer1
            // 
            this.Timer1.Enabled = true;
            this.Timer1.Interval = 300;
            // 
            // Timer2
            // 
            this.Timer2.Tick += new System.EventHandler(this.Timer2_Tick);
            // 
            // StatusBar1
            // 
            this.StatusBar1.Location = new Point(0, 431);
            this.StatusBar1.Name = "StatusBar1";
            this.StatusBar1.Size = new Size(798, 24);
            this.StatusBar1.Text = "StatusBar1";
            // 
            // setting
            // 
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(798, 455);
            this.Controls.Add(this.StatusBar1);
            this.Controls.Add(this.TabControl1);
            this.Name = "setting";
            this.Text = "快速设置";
            this.Load += new System.EventHandler(this.setting_Load);
            this.TabControl1.ResumeLayout(false);
            this.TabPage1.ResumeLayout(false);
            this.TabPage2.ResumeLayout(false);
            this.TabPage3.ResumeLayout(false);
            this.TabPage4.ResumeLayout(false);
            this.TabPage5.ResumeLayout(false);
            this.TabPage6.ResumeLayout(false);
            this.TabPage7.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
