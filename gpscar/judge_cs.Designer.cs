namespace gpscar
{
    using Microsoft.VisualBasic.CompilerServices;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;

    [DesignerGenerated]
    public partial class judge_cs : Form
    {
        // Form 重写 Dispose，以清理组件列表。
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // 为支持设计器所必需
        private System.ComponentModel.Container components = null;

        internal Label Label1;

        internal ListBox ListBox1;

        internal Label Label2;

        internal Label Label3;

        internal Button Button1;

        internal Label Label4;

        internal TextBox TextBox1;

        internal TextBox TextBox2;

        internal TextBox TextBox3;

        internal TextBox TextBox4;

        internal TextBox TextBox5;

        internal TextBox TextBox6;

        internal Button Button2;

        internal Button Button3;

        internal Button Button4;

        internal Label Label5;

        internal Button Button5;

        internal Label Label6;

        internal Button Button37;
        internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;

        internal Label Label7;

        internal TextBox TextBox7;

        internal TextBox TextBox8;

        internal TextBox TextBox9;

        internal TextBox TextBox10;
        private TextBox fstext;

        // 注意: 以下过程是 Windows 窗体设计器所必需的
        // 可以使用 Windows 窗体设计器修改它。  
        // 不要使用代码编辑器修改它。
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.Label1 = new System.Windows.Forms.Label();
            this.Load += new System.EventHandler(this.judge_cs_Load);
            this.ListBox1 = new System.Windows.Forms.ListBox();
            this.ListBox1.SelectedIndexChanged += new System.EventHandler(this.ListBox1_SelectedIndexChanged);
            this.Label2 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Button1 = new System.Windows.Forms.Button();
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            this.Label4 = new System.Windows.Forms.Label();
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.TextBox1.GotFocus += new System.EventHandler(this.TextBox1_GotFocus);
            this.TextBox2 = new System.Windows.Forms.TextBox();
            this.TextBox2.GotFocus += new System.EventHandler(this.TextBox2_GotFocus);
            this.TextBox3 = new System.Windows.Forms.TextBox();
            this.TextBox3.GotFocus += new System.EventHandler(this.TextBox3_GotFocus);
            this.TextBox4 = new System.Windows.Forms.TextBox();
            this.TextBox4.GotFocus += new System.EventHandler(this.TextBox4_GotFocus);
            this.TextBox5 = new System.Windows.Forms.TextBox();
            this.TextBox5.GotFocus += new System.EventHandler(this.TextBox5_GotFocus);
            this.TextBox6 = new System.Windows.Forms.TextBox();
            this.TextBox6.GotFocus += new System.EventHandler(this.TextBox6_GotFocus);
            this.Button2 = new System.Windows.Forms.Button();
            this.Button2.Click += new System.EventHandler(this.Button2_Click);
            this.Button3 = new System.Windows.Forms.Button();
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            this.Button4 = new System.Windows.Forms.Button();
            this.Button4.Click += new System.EventHandler(this.Button4_Click);
            this.Label5 = new System.Windows.Forms.Label();
            this.Button5 = new System.Windows.Forms.Button();
            this.Button5.Click += new System.EventHandler(this.Button5_Click);
            this.Label6 = new System.Windows.Forms.Label();
            this.Button37 = new System.Windows.Forms.Button();
            this.Button37.Click += new System.EventHandler(this.Button37_Click_1);
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel();
            this.Label7 = new System.Windows.Forms.Label();
            this.TextBox7 = new System.Windows.Forms.TextBox();
            this.TextBox7.GotFocus += new System.EventHandler(this.TextBox7_GotFocus);
            this.TextBox8 = new System.Windows.Forms.TextBox();
            this.TextBox8.GotFocus += new System.EventHandler(this.TextBox8_GotFocus);
            this.TextBox9 = new System.Windows.Forms.TextBox();
            this.TextBox9.GotFocus += new System.EventHandler(this.TextBox9_GotFocus);
            this.TextBox10 = new System.Windows.Forms.TextBox();
            this.TextBox10.GotFocus += new System.EventHandler(this.TextBox10_GotFocus);
            this.SuspendLayout();
            //
            //Label1
            //
            this.Label1.Location = new System.Drawing.Point(3, 9);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(127, 20);
            this.Label1.Text = "预设参数列表：";
            //
            //ListBox1
            //
            this.ListBox1.DisplayMember = "val_ne";
            this.ListBox1.Location = new System.Drawing.Point(13, 30);
            this.ListBox1.Name = "ListBox1";
            this.ListBox1.Size = new System.Drawing.Size(199, 402);
            this.ListBox1.TabIndex = 1;
            this.ListBox1.ValueMember = "val_ne";
            //
            //Label2
            //
            this.Label2.Location = new System.Drawing.Point(238, 12);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(73, 17);
            this.Label2.Text = "参数说明";
            //
            //Label3
            //
            this.Label3.Location = new System.Drawing.Point(238, 30);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(387, 110);
            this.Label3.Text = "说明";
            //
            //Button1
            //
            this.Button1.Location = new System.Drawing.Point(420, 376);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(70, 30);
            this.Button1.TabIndex = 5;
            this.Button1.Text = "确认";
            //
            //Label4
            //
            this.Label4.Location = new System.Drawing.Point(238, 159);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(73, 17);
            this.Label4.Text = "参数值";
            //
            //TextBox1
            //
            this.TextBox1.Location = new System.Drawing.Point(238, 179);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Size = new System.Drawing.Size(50, 23);
            this.TextBox1.TabIndex = 8;
            //
            //TextBox2
            //
            this.TextBox2.Location = new System.Drawing.Point(294, 179);
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.Size = new System.Drawing.Size(50, 23);
            this.TextBox2.TabIndex = 9;
            //
            //TextBox3
            //
            this.TextBox3.Location = new System.Drawing.Point(350, 179);
            this.TextBox3.Name = "TextBox3";
            this.TextBox3.Size = new System.Drawing.Size(50, 23);
            this.TextBox3.TabIndex = 10;
            //
            //TextBox4
            //
            this.TextBox4.Location = new System.Drawing.Point(406, 179);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Size = new System.Drawing.Size(50, 23);
            this.TextBox4.TabIndex = 11;
            //
            //TextBox5
            //
            this.TextBox5.Location = new System.Drawing.Point(462, 179);
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new System.Drawing.Size(50, 23);
            this.TextBox5.TabIndex = 12;
            //
            //TextBox6
            //
            this.TextBox6.Location = new System.Drawing.Point(518, 179);
            this.TextBox6.Name = "TextBox6";
            this.TextBox6.Size = new System.Drawing.Size(50, 23);
            this.TextBox6.TabIndex = 13;
            //
            //Button2
            //
            this.Button2.Location = new System.Drawing.Point(294, 228);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(70, 30);
            this.Button2.TabIndex = 14;
            this.Button2.Text = "增加";
            //
            //Button3
            //
            this.Button3.Location = new System.Drawing.Point(386, 228);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(70, 30);
            this.Button3.TabIndex = 15;
            this.Button3.Text = "减小";
            //
            //Button4
            //
            this.Button4.Location = new System.Drawing.Point(498, 376);
            this.Button4.Name = "Button4";
            this.Button4.Size = new System.Drawing.Size(70, 30);
            this.Button4.TabIndex = 16;
            this.Button4.Text = "取消";
            //
            //Label5
            //
            this.Label5.Location = new System.Drawing.Point(238, 272);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(310, 23);
            //
            //Button5
            //
            this.Button5.Location = new System.Drawing.Point(241, 376);
            this.Button5.Name = "Button5";
            this.Button5.Size = new System.Drawing.Size(70, 30);
            this.Button5.TabIndex = 21;
            this.Button5.Text = "生成";
            //
            //Label6
            //
            this.Label6.Location = new System.Drawing.Point(361, 12);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(73, 17);
            this.Label6.Text = "编号";
            //
            //Button37
            //
            this.Button37.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Regular);
            this.Button37.Location = new System.Drawing.Point(662, 9);
            this.Button37.Name = "Button37";
            this.Button37.Size = new System.Drawing.Size(122, 29);
            this.Button37.TabIndex = 33;
            this.Button37.Text = "打开输入法";
            //
            //Label7
            //
            this.Label7.Location = new System.Drawing.Point(139, 9);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(73, 17);
            this.Label7.Text = "名称";
            //
            //TextBox7
            //
            this.TextBox7.Location = new System.Drawing.Point(574, 179);
            this.TextBox7.Name = "TextBox7";
            this.TextBox7.Size = new System.Drawing.Size(50, 23);
            this.TextBox7.TabIndex = 40;
            //
            //TextBox8
            //
            this.TextBox8.Location = new System.Drawing.Point(630, 179);
            this.TextBox8.Name = "TextBox8";
            this.TextBox8.Size = new System.Drawing.Size(50, 23);
            this.TextBox8.TabIndex = 41;
            //
            //TextBox9
            //
            this.TextBox9.Location = new System.Drawing.Point(686, 179);
            this.TextBox9.Name = "TextBox9";
            this.TextBox9.Size = new System.Drawing.Size(50, 23);
            this.TextBox9.TabIndex = 42;
            //
            //TextBox10
            //
            this.TextBox10.Location = new System.Drawing.Point(742, 179);
            this.TextBox10.Name = "TextBox10";
            this.TextBox10.Size = new System.Drawing.Size(50, 23);
            this.TextBox10.TabIndex = 43;
            //
            //judge_cs
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(798, 455);
            this.Controls.Add(this.TextBox10);
            this.Controls.Add(this.TextBox9);
            this.Controls.Add(this.TextBox8);
            this.Controls.Add(this.TextBox7);
            this.Controls.Add(this.Label7);
            this.Controls.Add(this.Button37);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.Button5);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.Button4);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.TextBox6);
            this.Controls.Add(this.TextBox5);
            this.Controls.Add(this.TextBox4);
            this.Controls.Add(this.TextBox3);
            this.Controls.Add(this.TextBox2);
            this.Controls.Add(this.TextBox1);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.ListBox1);
            this.Controls.Add(this.Label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "judge_cs";
            this.Text = "参数设置";
            this.ResumeLayout(false);
        }
    }
}
