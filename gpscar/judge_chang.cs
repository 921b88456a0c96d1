/*
 * Edits one row of the judge_wav table, chosen by the key in the hidden Label5, which the caller
 * must set before the form loads. On load, the row is read through Form2.Default.runsqltb and its
 * values are shown in the text boxes. The two step buttons move the score by 5. Saving writes the
 * score and wav value back through Form2.Default.runsql and closes the form only if that call
 * succeeds.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace gpscar
{
	[DesignerGenerated()]
	public class judge_chang : Form
	{
		MainMenu mainMenu1;
		internal Label Label1;
		internal TextBox TextBox1;
		internal TextBox TextBox2;
		internal Label Label2;
		internal TextBox TextBox3;
		internal Label Label3;
		internal TextBox TextBox4;
		internal Label Label4;
		internal Button Button1;
		internal Button Button2;
		internal Button Button3;
		internal Button Button4;
		internal Label Label5;
		private System.ComponentModel.Container components = null;
		public judge_chang()
		{
			this.InitializeComponent();
		}
		public void Button1_Click(object sender, EventArgs e)
		{
			// int.Parse throws on non-numeric text. The box is read-only and starts at "0", so
			// only these buttons change it, for example "10" becomes "15", and there is no upper
			// or lower bound.
			this.TextBox4.Text = Convert.ToString(int.Parse(this.TextBox4.Text) + 5);
		}
		public void Button2_Click(object sender, EventArgs e)
		{
			this.TextBox4.Text = Convert.ToString(int.Parse(this.TextBox4.Text) - 5);
		}
		public void judge_chang_Load(object sender, EventArgs e)
		{
			if ((Label5.Text != "-1"))
			{
				// Single quotes in the key are doubled before it is joined into the SQL text, and
				// only the first returned row is used.
				DataTable d = Form2.Default.runsqltb("select * from judge_wav where bh='" + Label5.Text.Trim().Replace("'", "''") + "'");
				if ((d.Rows.Count > 0))
				{
					TextBox1.Text = Strings.Trim(d.Rows[0]["name"].ToString());
					TextBox2.Text = Strings.Trim(d.Rows[0]["wav"].ToString());
					TextBox3.Text = Strings.Trim(d.Rows[0]["text2"].ToString());
					TextBox4.Text = Strings.Trim(d.Rows[0]["coufen2"].ToString());
				}
			}
		}
		public void Button3_Click(object sender, EventArgs e)
		{
			if ((Label5.Text != "-1"))
			{
				// The one score value is written to both coufen and coufen2. A runsql result of -1
				// counts as failure and keeps the dialog open; any other result closes it.
				if (Form2.Default.runsql("update judge_wav set coufen='" + TextBox4.Text.Trim().Replace("'", "''") + "',coufen2='" + TextBox4.Text.Trim().Replace("'", "''") + "',wav='" + TextBox2.Text.Trim().Replace("'", "''") + "' where bh='" + Label5.Text.Trim().Replace("'", "''") + "'") != -1)
				{
					this.Close();
				}
				else
				{
					Module1.zmsg("修改失败！", "", 0);
				}
			}
			else
			{
				Module1.zmsg("未获取到修改数据！", "", 0);
			}
		}
		public void Button4_Click(object sender, EventArgs e)
		{
			this.Close();
		}
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if ((disposing && components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.mainMenu1 = new MainMenu();
			Load += new EventHandler(judge_chang_Load);
			this.Label1 = new Label();
			this.TextBox1 = new TextBox();
			this.TextBox2 = new TextBox();
			this.Label2 = new Label();
			this.TextBox3 = new TextBox();
			this.Label3 = new Label();
			this.TextBox4 = new TextBox();
			this.Label4 = new Label();
			this.Button1 = new Button();
			this.Button1.Click += new EventHandler(Button1_Click);
			this.Button2 = new Button();
			this.Button2.Click += new EventHandler(Button2_Click);
			this.Button3 = new Button();
			this.Button3.Click += new EventHandler(Button3_Click);
			this.Button4 = new Button();
			this.Button4.Click += new EventHandler(Button4_Click);
			this.Label5 = new Label();
			this.SuspendLayout();
			//
			//Label1
			//
			this.Label1.Font = new Font("Tahoma", 12.0f, FontStyle.Regular);
			this.Label1.Location = new System.Drawing.Point(20, 32);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(69, 21);
			this.Label1.Text = "名称：";
			//
			//TextBox1
			//
			this.TextBox1.Location = new System.Drawing.Point(74, 29);
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.ReadOnly = true;
			this.TextBox1.Size = new System.Drawing.Size(91, 23);
			this.TextBox1.TabIndex = 1;
			//
			//TextBox2
			//
			this.TextBox2.Location = new System.Drawing.Point(223, 29);
			this.TextBox2.Name = "TextBox2";
			this.TextBox2.Size = new System.Drawing.Size(91, 23);
			this.TextBox2.TabIndex = 3;
			//
			//Label2
			//
			this.Label2.Font = new Font("Tahoma", 12.0f, FontStyle.Regular);
			this.Label2.Location = new System.Drawing.Point(172, 32);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(69, 21);
			this.Label2.Text = "WAV：";
			//
			//TextBox3
			//
			this.TextBox3.Location = new System.Drawing.Point(74, 58);
			this.TextBox3.Multiline = true;
			this.TextBox3.Name = "TextBox3";
			this.TextBox3.ReadOnly = true;
			this.TextBox3.Size = new System.Drawing.Size(240, 48);
			this.TextBox3.TabIndex = 6;
			//
			//Label3
			//
			this.Label3.Font = new Font("Tahoma", 12.0f, FontStyle.Regular);
			this.Label3.Location = new System.Drawing.Point(20, 61);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(69, 21);
			this.Label3.Text = "内容：";
			//
			//TextBox4
			//
			this.TextBox4.Location = new System.Drawing.Point(74, 112);
			this.TextBox4.Name = "TextBox4";
			this.TextBox4.ReadOnly = true;
			this.TextBox4.Size = new System.Drawing.Size(91, 23);
			this.TextBox4.TabIndex = 9;
			this.TextBox4.Text = "0";
			//
			//Label4
			//
			this.Label4.Font = new Font("Tahoma", 12.0f, FontStyle.Regular);
			this.Label4.Location = new System.Drawing.Point(20, 115);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(69, 21);
			this.Label4.Text = "分值：";
			//
			//Button1
			//
			this.Button1.Location = new System.Drawing.Point(171, 111);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(47, 24);
			this.Button1.TabIndex = 11;
			this.Button1.Text = "加5";
			//
			//Button2
			//
			this.Button2.Location = new System.Drawing.Point(214, 111);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(47, 24);
			this.Button2.TabIndex = 12;
			this.Button2.Text = "减5";
			//
			//Button3
			//
			this.Button3.Location = new System.Drawing.Point(87, 162);
			this.Button3.Name = "Button3";
			this.Button3.Size = new System.Drawing.Size(78, 31);
			this.Button3.TabIndex = 13;
			this.Button3.Text = "修改";
			//
			//Button4
			//
			this.Button4.Location = new System.Drawing.Point(183, 162);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(78, 31);
			this.Button4.TabIndex = 14;
			this.Button4.Text = "退出";
			//
			//Label5
			//
			this.Label5.Location = new System.Drawing.Point(35, 5);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(39, 21);
			this.Label5.Text = "-1";
			this.Label5.Visible = false;
			//
			//judge_chang
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
			this.AutoScaleMode = AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(345, 219);
			this.Controls.Add(this.Label5);
			this.Controls.Add(this.Button4);
			this.Controls.Add(this.Button3);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.TextBox4);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.TextBox3);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.TextBox2);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.TextBox1);
			this.Controls.Add(this.Label1);
			this.Menu = mainMenu1;
			this.Name = "judge_chang";
			this.Text = "修改";
			this.ResumeLayout(false);
		}
	}
}
