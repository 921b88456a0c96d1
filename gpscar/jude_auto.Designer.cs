namespace gpscar
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class jude_auto : System.Windows.Forms.Form
    {

        //Form 重写释放，用于清理组件列表。
        [System.Diagnostics.DebuggerNonUserCode()]
        override protected void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Windows 窗体设计器所必需的
        private System.ComponentModel.IContainer components;

        //注意: 以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改它。  
        //不要使用代码编辑器修改它。
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Panel1 = new System.Windows.Forms.Panel();
            this.Panel2 = new System.Windows.Forms.Panel();
            this.TextBox5 = new System.Windows.Forms.TextBox();
            this.Button2 = new System.Windows.Forms.Button();
            this.ComboBox1 = new System.Windows.Forms.ComboBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.TextBox4 = new System.Windows.Forms.TextBox();
            this.TextBox2 = new System.Windows.Forms.TextBox();
            this.TextBox3 = new System.Windows.Forms.TextBox();
            this.Label12 = new System.Windows.Forms.Label();
            this.Button12 = new System.Windows.Forms.Button();
            this.Button11 = new System.Windows.Forms.Button();
            this.Button10 = new System.Windows.Forms.Button();
            this.Button9 = new System.Windows.Forms.Button();
            this.Label6 = new System.Windows.Forms.Label();
            this.ComboBox2 = new System.Windows.Forms.ComboBox();
            this.Label7 = new System.Windows.Forms.Label();
            this.Button6 = new System.Windows.Forms.Button();
            this.Label5 = new System.Windows.Forms.Label();
            this.Button3 = new System.Windows.Forms.Button();
            this.Button4 = new System.Windows.Forms.Button();
            this.Button1 = new System.Windows.Forms.Button();
            this.Label3 = new System.Windows.Forms.Label();
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.Panel3 = new System.Windows.Forms.Panel();
            this.Label10 = new System.Windows.Forms.Label();
            this.Button13 = new System.Windows.Forms.Button();
            this.Label11 = new System.Windows.Forms.Label();
            this.Button5 = new System.Windows.Forms.Button();
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel(this.components);
            this.Label24 = new System.Windows.Forms.Label();
            this.ComboBox3 = new System.Windows.Forms.ComboBox();
            this.Panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // Panel1
            // 
            this.Panel1.AutoScroll = true;
            this.Panel1.Location = new System.Drawing.Point(0, 36);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(333, 419);
            this.Panel1.GotFocus += new System.EventHandler(this.Panel1_GotFocus);
            // 
            // Panel2
            // 
            this.Panel2.Controls.Add(this.TextBox5);
            this.Panel2.Controls.Add(this.Button2);
            this.Panel2.Controls.Add(this.ComboBox1);
            this.Panel2.Controls.Add(this.Label4);
            this.Panel2.Controls.Add(this.TextBox4);
            this.Panel2.Controls.Add(this.TextBox2);
            this.Panel2.Controls.Add(this.TextBox3);
            this.Panel2.Controls.Add(this.Label12);
            this.Panel2.Controls.Add(this.Button12);
            this.Panel2.Controls.Add(this.Button11);
            this.Panel2.Controls.Add(this.Button10);
            this.Panel2.Controls.Add(this.Button9);
            this.Panel2.Controls.Add(this.Label6);
            this.Panel2.Controls.Add(this.ComboBox2);
            this.Panel2.Controls.Add(this.Label7);
            this.Panel2.Controls.Add(this.Button6);
            this.Panel2.Controls.Add(this.Label5);
            this.Panel2.Controls.Add(this.Button3);
            this.Panel2.Controls.Add(this.Button4);
            this.Panel2.Controls.Add(this.Button1);
            this.Panel2.Controls.Add(this.Label3);
            this.Panel2.Controls.Add(this.TextBox1);
            this.Panel2.Controls.Add(this.Label2);
            this.Panel2.Location = new System.Drawing.Point(339, 3);
            this.Panel2.Name = "Panel2";
            this.Panel2.Size = new System.Drawing.Size(456, 176);
            this.Panel2.GotFocus += new System.EventHandler(this.Panel2_GotFocus);
            // 
            // TextBox5
            // 
            this.TextBox5.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.TextBox5.Location = new System.Drawing.Point(197, 102);
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new System.Drawing.Size(50, 26);
            this.TextBox5.TabIndex = 59;
            this.TextBox5.Text = "30";
            // 
            // Button2
            // 
            this.Button2.Location = new System.Drawing.Point(255, 104);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(41, 24);
            this.Button2.TabIndex = 51;
            this.Button2.Text = "中文";
            this.Button2.Click += new System.EventHandler(this.Button2_Click_1);
            // 
            // ComboBox1
            // 
            this.ComboBox1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.ComboBox1.Items.Add("项目");
            this.ComboBox1.Items.Add("连续");
            this.ComboBox1.Location = new System.Drawing.Point(104, 102);
            this.ComboBox1.Name = "ComboBox1";
            this.ComboBox1.Size = new System.Drawing.Size(85, 26);
            this.ComboBox1.TabIndex = 48;
            // 
            // Label4
            // 
            this.Label4.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label4.Location = new System.Drawing.Point(14, 104);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(104, 24);
            this.Label4.Text = "评判类型：";
            // 
            // TextBox4
            // 
            this.TextBox4.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.TextBox4.Location = new System.Drawing.Point(358, 44);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Size = new System.Drawing.Size(88, 26);
            this.TextBox4.TabIndex = 47;
            // 
            // TextBox2
            // 
            this.TextBox2.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.TextBox2.Location = new System.Drawing.Point(105, 44);
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.Size = new System.Drawing.Size(191, 26);
            this.TextBox2.TabIndex = 40;
            // 
            // TextBox3
            // 
            this.TextBox3.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.TextBox3.Location = new System.Drawing.Point(302, 11);
            this.TextBox3.Name = "TextBox3";
            this.TextBox3.Size = new System.Drawing.Size(50, 26);
            this.TextBox3.TabIndex = 32;
            this.TextBox3.Text = "50";
            this.TextBox3.Visible = false;
            this.TextBox3.TextChanged += new System.EventHandler(this.TextBox3_TextChanged);
            this.TextBox3.GotFocus += new System.EventHandler(this.TextBox3_GotFocus);
            // 
            // Label12
            // 
            this.Label12.Location = new System.Drawing.Point(393, 84);
            this.Label12.Name = "Label12";
            this.Label12.Size = new System.Drawing.Size(42, 24);
            this.Label12.Text = "ID";
            // 
            // Button12
            // 
            this.Button12.Enabled = false;
            this.Button12.Location = new System.Drawing.Point(230, 135);
            this.Button12.Name = "Button12";
            this.Button12.Size = new System.Drawing.Size(88, 38);
            this.Button12.TabIndex = 25;
            this.Button12.Text = "停用评判";
            this.Button12.Click += new System.EventHandler(this.Button12_Click);
            // 
            // Button11
            // 
            this.Button11.Enabled = false;
            this.Button11.Location = new System.Drawing.Point(341, 135);
            this.Button11.Name = "Button11";
            this.Button11.Size = new System.Drawing.Size(88, 38);
            this.Button11.TabIndex = 24;
            this.Button11.Text = "删除评判";
            this.Button11.Click += new System.EventHandler(this.Button11_Click);
            // 
            // Button10
            // 
            this.Button10.Enabled = false;
            this.Button10.Location = new System.Drawing.Point(124, 135);
            this.Button10.Name = "Button10";
            this.Button10.Size = new System.Drawing.Size(88, 38);
            this.Button10.TabIndex = 23;
            this.Button10.Text = "修改评判";
            this.Button10.Click += new System.EventHandler(this.Button10_Click);
            // 
            // Button9
            // 
            this.Button9.Location = new System.Drawing.Point(15, 135);
            this.Button9.Name = "Button9";
            this.Button9.Size = new System.Drawing.Size(88, 38);
            this.Button9.TabIndex = 22;
            this.Button9.Text = "添加评判";
            this.Button9.Click += new System.EventHandler(this.Button9_Click);
            // 
            // Label6
            // 
            this.Label6.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label6.Location = new System.Drawing.Point(105, 73);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(227, 24);
            // 
            // ComboBox2
            // 
            this.ComboBox2.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.ComboBox2.Items.Add("按时");
            this.ComboBox2.Items.Add("按点");
            this.ComboBox2.Location = new System.Drawing.Point(104, 10);
            this.ComboBox2.Name = "ComboBox2";
            this.ComboBox2.Size = new System.Drawing.Size(95, 26);
            this.ComboBox2.TabIndex = 21;
            this.ComboBox2.SelectedIndexChanged += new System.EventHandler(this.ComboBox2_SelectedIndexChanged);
            // 
            // Label7
            // 
            this.Label7.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label7.Location = new System.Drawing.Point(265, 13);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(31, 24);
            this.Label7.Text = "秒";
            // 
            // Button6
            // 
            this.Button6.Location = new System.Drawing.Point(341, 73);
            this.Button6.Name = "Button6";
            this.Button6.Size = new System.Drawing.Size(41, 24);
            this.Button6.TabIndex = 17;
            this.Button6.Text = "选择";
            this.Button6.Click += new System.EventHandler(this.Button6_Click);
            // 
            // Label5
            // 
            this.Label5.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label5.Location = new System.Drawing.Point(14, 75);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(104, 24);
            this.Label5.Text = "评判语音：";
            // 
            // Button3
            // 
            this.Button3.Location = new System.Drawing.Point(405, 10);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(41, 24);
            this.Button3.TabIndex = 13;
            this.Button3.Text = "减少";
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            // 
            // Button4
            // 
            this.Button4.Location = new System.Drawing.Point(358, 10);
            this.Button4.Name = "Button4";
            this.Button4.Size = new System.Drawing.Size(41, 24);
            this.Button4.TabIndex = 12;
            this.Button4.Text = "增加";
            this.Button4.Click += new System.EventHandler(this.Button4_Click);
            // 
            // Button1
            // 
            this.Button1.Location = new System.Drawing.Point(302, 46);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(41, 24);
            this.Button1.TabIndex = 10;
            this.Button1.Text = "生成";
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            // 
            // Label3
            // 
            this.Label3.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label3.Location = new System.Drawing.Point(14, 46);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(104, 24);
            this.Label3.Text = "预设参数：";
            // 
            // TextBox1
            // 
            this.TextBox1.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.TextBox1.Location = new System.Drawing.Point(205, 13);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Size = new System.Drawing.Size(50, 26);
            this.TextBox1.TabIndex = 3;
            this.TextBox1.Text = "1";
            this.TextBox1.TextChanged += new System.EventHandler(this.TextBox1_TextChanged);
            this.TextBox1.GotFocus += new System.EventHandler(this.TextBox1_GotFocus);
            // 
            // Label2
            // 
            this.Label2.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label2.Location = new System.Drawing.Point(14, 12);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(104, 24);
            this.Label2.Text = "评判位置：";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(756, 183);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(42, 24);
            this.Label1.Text = "序号";
            // 
            // Panel3
            // 
            this.Panel3.Location = new System.Drawing.Point(339, 210);
            this.Panel3.Name = "Panel3";
            this.Panel3.Size = new System.Drawing.Size(446, 196);
            // 
            // Label10
            // 
            this.Label10.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Label10.ForeColor = System.Drawing.Color.Red;
            this.Label10.Location = new System.Drawing.Point(463, 183);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(301, 24);
            this.Label10.Text = "评判列表：（请勿添加重复评判）";
            // 
            // Button13
            // 
            this.Button13.Location = new System.Drawing.Point(697, 412);
            this.Button13.Name = "Button13";
            this.Button13.Size = new System.Drawing.Size(77, 40);
            this.Button13.TabIndex = 26;
            this.Button13.Text = "返回";
            this.Button13.Click += new System.EventHandler(this.Button13_Click);
            // 
            // Label11
            // 
            this.Label11.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Regular);
            this.Label11.Location = new System.Drawing.Point(340, 183);
            this.Label11.Name = "Label11";
            this.Label11.Size = new System.Drawing.Size(102, 24);
            this.Label11.Text = "站点";
            // 
            // Button5
            // 
            this.Button5.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular);
            this.Button5.Location = new System.Drawing.Point(340, 414);
            this.Button5.Name = "Button5";
            this.Button5.Size = new System.Drawing.Size(170, 38);
            this.Button5.TabIndex = 41;
            this.Button5.Text = "启用辅助评判功能";
            this.Button5.Click += new System.EventHandler(this.Button5_Click);
            // 
            // Label24
            // 
            this.Label24.Font = new System.Drawing.Font("Tahoma", 18F, System.Drawing.FontStyle.Bold);
            this.Label24.Location = new System.Drawing.Point(7, 5);
            this.Label24.Name = "Label24";
            this.Label24.Size = new System.Drawing.Size(92, 30);
            this.Label24.Text = "语音库：";
            // 
            // ComboBox3
            // 
            this.ComboBox3.Font = new System.Drawing.Font("Tahoma", 18F, System.Drawing.FontStyle.Regular);
            this.ComboBox3.Location = new System.Drawing.Point(105, 0);
            this.ComboBox3.Name = "ComboBox3";
            this.ComboBox3.Size = new System.Drawing.Size(125, 35);
            this.ComboBox3.TabIndex = 76;
            this.ComboBox3.SelectedIndexChanged += new System.EventHandler(this.ComboBox3_SelectedIndexChanged_1);
            // 
            // jude_auto
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(798, 455);
            this.Controls.Add(this.Label24);
            this.Controls.Add(this.ComboBox3);
            this.Controls.Add(this.Button5);
            this.Controls.Add(this.Label11);
            this.Controls.Add(this.Button13);
            this.Controls.Add(this.Panel3);
            this.Controls.Add(this.Panel2);
            this.Controls.Add(this.Panel1);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Label10);
            this.Name = "jude_auto";
            this.Text = "辅助评判";
            this.Load += new System.EventHandler(this.jude_auto_Load);
            this.Panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.Panel Panel2;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.TextBox TextBox1;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.Button Button6;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Button Button3;
        internal System.Windows.Forms.Button Button4;
        internal System.Windows.Forms.Button Button1;
        internal System.Windows.Forms.Button Button11;
        internal System.Windows.Forms.Button Button10;
        internal System.Windows.Forms.Button Button9;
        internal System.Windows.Forms.Button Button12;
        internal System.Windows.Forms.Panel Panel3;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.Button Button13;
        internal System.Windows.Forms.Label Label11;
        internal System.Windows.Forms.Label Label12;
        internal System.Windows.Forms.Button Button5;
        internal System.Windows.Forms.TextBox TextBox3;
        internal System.Windows.Forms.ComboBox ComboBox2;
        internal System.Windows.Forms.TextBox TextBox2;
        internal System.Windows.Forms.TextBox TextBox4;
        internal System.Windows.Forms.ComboBox ComboBox1;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Button Button2;
        internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
        internal System.Windows.Forms.TextBox TextBox5;
        internal System.Windows.Forms.Label Label24;
        internal System.Windows.Forms.ComboBox ComboBox3;
    }

}
