namespace gpscar
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class site_ck : System.Windows.Forms.Form
	{
		private string carname;

		//Form 重写 Dispose，以清理组件列表。
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Windows 窗体设计器所必需的
		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.TextBox TextBox1;
		internal System.Windows.Forms.TextBox TextBox2;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.Panel Panel1;
		internal System.Windows.Forms.ComboBox ComboBox1;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.Button Button1;
		internal System.Windows.Forms.Button Button2;
		internal System.Windows.Forms.Button Button3;
		internal System.Windows.Forms.Button Button4;
		internal System.Windows.Forms.Button Button5;
		internal System.Windows.Forms.Button Button6;
		internal System.Windows.Forms.Button Button7;
		internal System.Windows.Forms.Button Button8;
		internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
		internal System.Windows.Forms.Button Button9;
		internal System.Windows.Forms.TextBox TextBox3;
		internal System.Windows.Forms.Label Label4;
		//注意: 以下过程是 Windows 窗体设计器所必需的
		//可以使用 Windows 窗体设计器修改它。
		//不要使用代码编辑器修改它。
		[System.Diagnostics.DebuggerStepThrough()]
		public void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.Label1 = new System.Windows.Forms.Label();
			this.TextBox1 = new System.Windows.Forms.TextBox();
			this.TextBox2 = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.Panel1 = new System.Windows.Forms.Panel();
			this.Panel1.GotFocus += new System.EventHandler(this.Panel1_GotFocus);
			this.ComboBox1 = new System.Windows.Forms.ComboBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Button1 = new System.Windows.Forms.Button();
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Button2 = new System.Windows.Forms.Button();
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Button3 = new System.Windows.Forms.Button();
			this.Button3.Click += new System.EventHandler(this.Button3_Click);
			this.Button4 = new System.Windows.Forms.Button();
			this.Button4.Click += new System.EventHandler(this.Button4_Click_1);
			this.Button5 = new System.Windows.Forms.Button();
			this.Button5.Click += new System.EventHandler(this.Button5_Click_1);
			this.Button6 = new System.Windows.Forms.Button();
			this.Button6.Click += new System.EventHandler(this.Button6_Click);
			this.Button7 = new System.Windows.Forms.Button();
			this.Button7.Click += new System.EventHandler(this.Button7_Click);
			this.Button8 = new System.Windows.Forms.Button();
			this.Button8.Click += new System.EventHandler(this.Button8_Click);
			this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel(this.components);
			this.Button9 = new System.Windows.Forms.Button();
			this.Button9.Click += new System.EventHandler(this.Button9_Click);
			this.TextBox3 = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.Load += new System.EventHandler(this.site_ck_Load);
			this.SuspendLayout();
			//
			//Label1
			//
			this.Label1.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Label1.Location = new System.Drawing.Point(354, 64);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(74, 25);
			this.Label1.Text = "序号：";
			//
			//TextBox1
			//
			this.TextBox1.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.TextBox1.Location = new System.Drawing.Point(416, 60);
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.Size = new System.Drawing.Size(42, 29);
			this.TextBox1.TabIndex = 1;
			this.TextBox1.Text = "0";
			//
			//TextBox2
			//
			this.TextBox2.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.TextBox2.Location = new System.Drawing.Point(416, 95);
			this.TextBox2.Name = "TextBox2";
			this.TextBox2.Size = new System.Drawing.Size(84, 29);
			this.TextBox2.TabIndex = 4;
			//
			//Label2
			//
			this.Label2.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Label2.Location = new System.Drawing.Point(355, 99);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(73, 25);
			this.Label2.Text = "名称：";
			//
			//Panel1
			//
			this.Panel1.AutoScroll = true;
			this.Panel1.Location = new System.Drawing.Point(3, 16);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(332, 322);
			//
			//ComboBox1
			//
			this.ComboBox1.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.ComboBox1.Items.Add("启用");
			this.ComboBox1.Items.Add("禁用");
			this.ComboBox1.Location = new System.Drawing.Point(416, 130);
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Size = new System.Drawing.Size(84, 29);
			this.ComboBox1.TabIndex = 7;
			//
			//Label3
			//
			this.Label3.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Label3.Location = new System.Drawing.Point(355, 134);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(73, 25);
			this.Label3.Text = "状态：";
			//
			//Button1
			//
			this.Button1.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Button1.Location = new System.Drawing.Point(341, 198);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(105, 38);
			this.Button1.TabIndex = 10;
			this.Button1.Text = "新  增";
			//
			//Button2
			//
			this.Button2.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Button2.Location = new System.Drawing.Point(462, 198);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(92, 38);
			this.Button2.TabIndex = 11;
			this.Button2.Text = "修  改";
			//
			//Button3
			//
			this.Button3.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Button3.Location = new System.Drawing.Point(462, 253);
			this.Button3.Name = "Button3";
			this.Button3.Size = new System.Drawing.Size(92, 38);
			this.Button3.TabIndex = 12;
			this.Button3.Text = "删  除";
			//
			//Button4
			//
			this.Button4.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Button4.Location = new System.Drawing.Point(341, 253);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(106, 38);
			this.Button4.TabIndex = 13;
			this.Button4.Text = "设为默认";
			//
			//Button5
			//
			this.Button5.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
			this.Button5.Location = new System.Drawing.Point(502, 16);
			this.Button5.Name = "Button5";
			this.Button5.Size = new System.Drawing.Size(52, 22);
			this.Button5.TabIndex = 36;
			this.Button5.Text = "中文";
			//
			//Button6
			//
			this.Button6.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
			this.Button6.Location = new System.Drawing.Point(444, 16);
			this.Button6.Name = "Button6";
			this.Button6.Size = new System.Drawing.Size(52, 22);
			this.Button6.TabIndex = 35;
			this.Button6.Text = "英文";
			//
			//Button7
			//
			this.Button7.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
			this.Button7.Location = new System.Drawing.Point(462, 64);
			this.Button7.Name = "Button7";
			this.Button7.Size = new System.Drawing.Size(38, 22);
			this.Button7.TabIndex = 41;
			this.Button7.Text = "+";
			//
			//Button8
			//
			this.Button8.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
			this.Button8.Location = new System.Drawing.Point(506, 64);
			this.Button8.Name = "Button8";
			this.Button8.Size = new System.Drawing.Size(38, 22);
			this.Button8.TabIndex = 42;
			this.Button8.Text = "-";
			//
			//Button9
			//
			this.Button9.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Button9.Location = new System.Drawing.Point(462, 300);
			this.Button9.Name = "Button9";
			this.Button9.Size = new System.Drawing.Size(92, 38);
			this.Button9.TabIndex = 47;
			this.Button9.Text = "退  出";
			//
			//TextBox3
			//
			this.TextBox3.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.TextBox3.Location = new System.Drawing.Point(416, 162);
			this.TextBox3.Name = "TextBox3";
			this.TextBox3.ReadOnly = true;
			this.TextBox3.Size = new System.Drawing.Size(84, 29);
			this.TextBox3.TabIndex = 53;
			//
			//Label4
			//
			this.Label4.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
			this.Label4.Location = new System.Drawing.Point(355, 166);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(73, 25);
			this.Label4.Text = "默认：";
			//
			//site_ck
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(569, 351);
			this.Controls.Add(this.TextBox3);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.Button9);
			this.Controls.Add(this.Button8);
			this.Controls.Add(this.Button7);
			this.Controls.Add(this.Button5);
			this.Controls.Add(this.Button6);
			this.Controls.Add(this.Button4);
			this.Controls.Add(this.Button3);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.ComboBox1);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.Panel1);
			this.Controls.Add(this.TextBox2);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.TextBox1);
			this.Controls.Add(this.Label1);
			this.Name = "site_ck";
			this.Text = "语音库";
			this.ResumeLayout(false);
		}

	}
}
