/*
 * A Windows CE form that saves one new record, either a light announcement into n_light_mx or a
 * site into site, depending on the form's title text. InitializeComponent sets the light title, so
 * the site branch runs only if a caller changes Text before Load. Button9's caption works as a
 * mode switch between file playback and text playback. That mode decides how Button6 previews the
 * entry and which is_txt flag Button2 stores. New keys are the table's current maximum plus one.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace gpscar
{
	[DesignerGenerated()]
	public class lh_add : Form
	{
		/// <summary>
		/// Used only by Button6_Click while file playback mode is active.
		/// </summary>
		private Sound newsound = new Sound();

		private string carname;

		private string apppath;

		internal TextBox TextBox6;
		internal TextBox TextBox5;
		internal TextBox TextBox4;
		internal Label Label8;
		internal Label Label6;
		internal Label Label5;
		internal Button Button1;
		internal Button Button2;
		internal Button Button3;
		internal Button Button4;
		internal Button Button5;
		internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
		internal Button Button6;
		internal Button Button14;
		internal Button Button19;
		public OpenFileDialog OpenFileDialog1;
		internal TextBox TextBox1;
		internal Button Button7;
		internal Button Button8;
		internal Button Button9;
		internal TextBox TextBox2;
		internal Label Label1;
		internal ComboBox ComboBox3;
		internal Label Label2;
		private System.ComponentModel.Container components = null;

        public lh_add()
		{
			carname = My.Resources.Resources.carname;
			// Directory of the running assembly; Button6_Click builds preview paths as
			// apppath\sound\<TextBox4 text>.wav.
			apppath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
			InitializeComponent();
		}

		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			TextBox6 = new TextBox();
			Load += new EventHandler(lh_add_Load);
			TextBox5 = new TextBox();
			TextBox4 = new TextBox();
			Label8 = new Label();
			Label6 = new Label();
			Label5 = new Label();
			Button1 = new Button();
			Button1.Click += new EventHandler(Button1_Click);
			Button2 = new Button();
			Button2.Click += new EventHandler(Button2_Click);
			Button3 = new Button();
			Button3.Click += new EventHandler(Button3_Click_1);
			Button4 = new Button();
			Button4.Click += new EventHandler(Button4_Click);
			Button5 = new Button();
			Button5.Click += new EventHandler(Button5_Click);
			InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel();
			OpenFileDialog1 = new OpenFileDialog();
			Button6 = new Button();
			Button6.Click += new EventHandler(Button6_Click);
			Button14 = new Button();
			Button14.Click += new EventHandler(Button14_Click_1);
			Button19 = new Button();
			Button19.Click += new EventHandler(Button19_Click_1);
			TextBox1 = new TextBox();
			Button7 = new Button();
			Button7.Click += new EventHandler(Button7_Click);
			Button8 = new Button();
			Button8.Click += new EventHandler(Button8_Click);
			Button9 = new Button();
			Button9.Click += new EventHandler(Button9_Click);
			TextBox2 = new TextBox();
			Label1 = new Label();
			ComboBox3 = new ComboBox();
			Label2 = new Label();
			SuspendLayout();
			//
			//TextBox6
			//
			TextBox6.Font = new Font("Tahoma", 14F, FontStyle.Regular);
			TextBox6.Location = new Point(91, 41);
			TextBox6.Name = "TextBox6";
			TextBox6.Size = new Size(109, 29);
			TextBox6.TabIndex = 0;
			//
			//TextBox5
			//
			TextBox5.Font = new Font("Tahoma", 14F, FontStyle.Regular);
			TextBox5.Location = new Point(91, 109);
			TextBox5.Name = "TextBox5";
			TextBox5.Size = new Size(109, 29);
			TextBox5.TabIndex = 25;
			TextBox5.Text = "5";
			//
			//TextBox4
			//
			TextBox4.Font = new Font("Tahoma", 14F, FontStyle.Regular);
			TextBox4.Location = new Point(91, 74);
			TextBox4.Name = "TextBox4";
			TextBox4.Size = new Size(109, 29);
			TextBox4.TabIndex = 24;
			//
			//Label8
			//
			Label8.Location = new Point(28, 49);
			Label8.Name = "Label8";
			Label8.Size = new Size(66, 19);
			Label8.Text = "灯光名称";
			//
			//Label6
			//
			Label6.Location = new Point(28, 116);
			Label6.Name = "Label6";
			Label6.Size = new Size(92, 19);
			Label6.Text = "停顿(秒)";
			//
			//Label5
			//
			Label5.Location = new Point(28, 81);
			Label5.Name = "Label5";
			Label5.Size = new Size(66, 19);
			Label5.Text = "灯光WAV";
			//
			//Button1
			//
			Button1.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button1.Location = new Point(206, 41);
			Button1.Name = "Button1";
			Button1.Size = new Size(89, 29);
			Button1.TabIndex = 30;
			Button1.Text = "从列表选";
			//
			//Button2
			//
			Button2.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button2.Location = new Point(105, 263);
			Button2.Name = "Button2";
			Button2.Size = new Size(87, 39);
			Button2.TabIndex = 31;
			Button2.Text = "添加";
			//
			//Button3
			//
			Button3.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button3.Location = new Point(262, 263);
			Button3.Name = "Button3";
			Button3.Size = new Size(99, 39);
			Button3.TabIndex = 32;
			Button3.Text = "取消关闭";
			//
			//Button4
			//
			Button4.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button4.Location = new Point(339, 4);
			Button4.Name = "Button4";
			Button4.Size = new Size(52, 22);
			Button4.TabIndex = 34;
			Button4.Text = "中文";
			//
			//Button5
			//
			Button5.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button5.Location = new Point(281, 4);
			Button5.Name = "Button5";
			Button5.Size = new Size(52, 22);
			Button5.TabIndex = 33;
			Button5.Text = "英文";
			//
			//OpenFileDialog1
			//
			OpenFileDialog1.FileName = "OpenFileDialog1";
			OpenFileDialog1.Filter = " \"所有文件(*.*)|*.*\"";
			//
			//Button6
			//
			Button6.Font = new Font("Tahoma", 12F, FontStyle.Bold);
			Button6.Location = new Point(306, 73);
			Button6.Name = "Button6";
			Button6.Size = new Size(89, 30);
			Button6.TabIndex = 38;
			Button6.Text = "播放";
			//
			//Button14
			//
			Button14.Location = new Point(262, 109);
			Button14.Name = "Button14";
			Button14.Size = new Size(62, 29);
			Button14.TabIndex = 43;
			Button14.Text = "减少-";
			//
			//Button19
			//
			Button19.Location = new Point(204, 109);
			Button19.Name = "Button19";
			Button19.Size = new Size(62, 29);
			Button19.TabIndex = 42;
			Button19.Text = "增加+";
			//
			//TextBox1
			//
			TextBox1.Font = new Font("Tahoma", 14F, FontStyle.Regular);
			TextBox1.Location = new Point(91, 138);
			TextBox1.Name = "TextBox1";
			TextBox1.ReadOnly = true;
			TextBox1.Size = new Size(109, 29);
			TextBox1.TabIndex = 47;
			TextBox1.Text = "存到科目三";
			TextBox1.Visible = false;
			//
			//Button7
			//
			Button7.Location = new Point(262, 141);
			Button7.Name = "Button7";
			Button7.Size = new Size(62, 29);
			Button7.TabIndex = 49;
			Button7.Text = "科二";
			Button7.Visible = false;
			//
			//Button8
			//
			Button8.Location = new Point(204, 141);
			Button8.Name = "Button8";
			Button8.Size = new Size(62, 29);
			Button8.TabIndex = 48;
			Button8.Text = "科三";
			Button8.Visible = false;
			//
			//Button9
			//
			Button9.Location = new Point(206, 74);
			Button9.Name = "Button9";
			Button9.Size = new Size(94, 29);
			Button9.TabIndex = 60;
			Button9.Text = "按文件播报";
			//
			//TextBox2
			//
			TextBox2.Font = new Font("Tahoma", 14F, FontStyle.Regular);
			TextBox2.Location = new Point(91, 182);
			TextBox2.Multiline = true;
			TextBox2.Name = "TextBox2";
			TextBox2.Size = new Size(378, 70);
			TextBox2.TabIndex = 59;
			//
			//Label1
			//
			Label1.Location = new Point(28, 211);
			Label1.Name = "Label1";
			Label1.Size = new Size(92, 19);
			Label1.Text = "操作要领";
			//
			//ComboBox3
			//
			ComboBox3.Font = new Font("Tahoma", 18F, FontStyle.Regular);
			ComboBox3.Location = new Point(91, 141);
			ComboBox3.Name = "ComboBox3";
			ComboBox3.Size = new Size(125, 35);
			ComboBox3.TabIndex = 76;
			ComboBox3.Visible = false;
			//
			//Label2
			//
			Label2.Location = new Point(37, 151);
			Label2.Name = "Label2";
			Label2.Size = new Size(57, 19);
			Label2.Text = "语音库";
			Label2.Visible = false;
			//
			//lh_add
			//
			AutoScaleDimensions = new SizeF(96F, 96F);
			AutoScaleMode = AutoScaleMode.Dpi;
			AutoScroll = true;
			ClientSize = new Size(480, 317);
			Controls.Add(ComboBox3);
			Controls.Add(Label2);
			Controls.Add(Button9);
			Controls.Add(TextBox2);
			Controls.Add(Label1);
			Controls.Add(Button7);
			Controls.Add(Button8);
			Controls.Add(TextBox1);
			Controls.Add(Button4);
			Controls.Add(Button5);
			Controls.Add(Button14);
			Controls.Add(Button19);
			Controls.Add(Button6);
			Controls.Add(Button3);
			Controls.Add(Button2);
			Controls.Add(Button1);
			Controls.Add(TextBox6);
			Controls.Add(TextBox5);
			Controls.Add(TextBox4);
			Controls.Add(Label8);
			Controls.Add(Label6);
			Controls.Add(Label5);
			Font = new Font("Tahoma", 12F, FontStyle.Bold);
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "lh_add";
			Text = "新增灯光语音";
			ResumeLayout(false);
		}

		/// <summary>
		/// Doubles single quotes so values fit inside the quoted literals of the SQL strings built
		/// in Button2_Click, e.g. O'Neil becomes O''Neil; null becomes an empty string.
		/// </summary>
		private static string sql_text(string value)
		{
			if (value == null) {
				return "";
			}
			return value.Replace("'", "''");
		}

		/// <summary>
		/// Flips the input panel's enabled state; Button4_Click does the same, so both buttons
		/// toggle one shared state.
		/// </summary>
		public void Button5_Click(object sender, EventArgs e)
		{
			if (InputPanel1.Enabled == true) {
				InputPanel1.Enabled = false;
			} else {
				InputPanel1.Enabled = true;
			}
		}

		private void Button3_Click(object sender, EventArgs e)
		{

		}

		public void Button4_Click(object sender, EventArgs e)
		{
			if (InputPanel1.Enabled == true) {
				InputPanel1.Enabled = false;
			} else {
				InputPanel1.Enabled = true;
			}
		}

		/// <summary>
		/// Opens sitelist modally and, on OK, keeps the text before the first dot of its Label1
		/// (e.g. "gate.wav" gives "gate") as both the name and the WAV value.
		/// </summary>
		public void Button1_Click(object sender, EventArgs e)
		{
			sitelist newsitelist = new sitelist();
			newsitelist.ShowDialog();
			if (newsitelist.DialogResult == DialogResult.OK) {
				string site_name = newsitelist.Label1.Text;

				if (!string.IsNullOrEmpty(site_name)) {
					string site = site_name.Split('.')[0];
					TextBox6.Text = site;
					TextBox4.Text = site;
				} else {
					Module1.zmsg("未选中！", "", 0);
				}

			}
		}

		/// <summary>
		/// In file mode this plays the WAV named by TextBox4 from the sound folder; otherwise it
		/// passes the trimmed text to Module1.t_pl.
		/// </summary>
		public void Button6_Click(object sender, EventArgs e)
		{
			if (Button9.Text == "按文件播报") {
				newsound.playwav((apppath + "\\sound\\" + Strings.Trim(TextBox4.Text) + ".wav"), 1);
			} else {
				Module1.t_pl(Strings.Trim(TextBox4.Text), 0);
			}
		}

		/// <summary>
		/// Closes the dialog with OK; records already inserted by Button2_Click remain stored.
		/// </summary>
		public void Button3_Click_1(object sender, EventArgs e)
		{
			DialogResult = DialogResult.OK;
			Close();
		}


		public void Button2_Click(object sender, EventArgs e)
		{
			// Written unquoted into the insert as a numeric column value: 1 in text playback mode,
			// 0 otherwise.
			byte is_txt = 0;
			if (Button9.Text == "按文字播报") {
				is_txt = 1;
			} else {
				is_txt = 0;
			}

			// The title chooses the target table; any other title makes this click do nothing.
			if (this.Text == "新增灯光语音") {
				// Only exactly empty boxes are rejected; text of spaces passes here and is trimmed
				// to empty in the insert.
				if (TextBox4.Text == "" | TextBox5.Text == "" | TextBox6.Text == "") {
					Module1.zmsg("项目内容不能为空！", "", 0);
				} else {

					string c_name = Convert.ToString(Form2.Default.runsql2("select l_name from n_light_mx where l_name='" + sql_text(Strings.Trim(TextBox6.Text)) + "'"));

					if (!string.IsNullOrEmpty(c_name)) {
						Module1.zmsg("名称重复", "", 0);
					} else {

						int int_a02 = 0;
						// max() returns DBNull on an empty table, so numbering starts at 1;
						// otherwise max 7 gives 8.
						if (Information.IsDBNull(Form2.Default.runsql2("select max(a02) from n_light_mx"))) {
							int_a02 = 1;
						} else {
							int_a02 = Convert.ToInt32(Form2.Default.runsql2("select max(a02) from n_light_mx"));
							int_a02 = int_a02 + 1;
						}

						string bh = "1";
						string sql;
						// The same number fills both a02 and l_index, and bh and mx_type are fixed
						// values.
						sql = "insert into n_light_mx(a02,bh,wav,mm,mx_type,l_name,l_index,lhtype,lhbz)values('" + Strings.Trim(Convert.ToString(int_a02)) + "','" + bh.Trim() + "','" + sql_text(TextBox4.Text.Trim()) + "','" + sql_text(TextBox5.Text.Trim()) + "','正常','" + sql_text(TextBox6.Text.Trim()) + "','" + Strings.Trim(Convert.ToString(int_a02)) + "'," + is_txt + ",'" + sql_text(TextBox2.Text.Trim()) + "')";
						string exc_result = Convert.ToString(Form2.Default.runsql(sql));
						// runsql returning "1" counts as success; any other result text is shown
						// to the user. On success, only the name and WAV boxes are cleared, so the
						// pause and notes carry over to the next entry.
						if (exc_result == "1") {
							Module1.zmsg("成功", "", 0);
							TextBox4.Text = "";
							TextBox6.Text = "";
						} else {
							Module1.zmsg(exc_result, "", 0);
						}
					}
				}
			} else if (this.Text == "新增站点") {
				if (TextBox4.Text == "" | TextBox6.Text == "" | ComboBox3.Text == "") {
					Module1.zmsg("项目内容不能为空！", "", 0);
				} else {

					int int_a0188 = 0;
					if (Information.IsDBNull(Form2.Default.runsql2("select max(a0188) from site"))) {
						int_a0188 = 1;
					} else {
						int_a0188 = Convert.ToInt32((Form2.Default.runsql2("select max(a0188) from site")));
						int_a0188 = int_a0188 + 1;
					}


					string c_name = Convert.ToString(Form2.Default.runsql2("select sitename from site where sitename='" + sql_text(Strings.Trim(TextBox6.Text)) + "'"));

					// For sites a duplicate name only warns; the insert below still runs.
					if (!string.IsNullOrEmpty(c_name)) {
						Module1.zmsg("名称重复,仍然可以保存，建议在不同语音库下!", "", 0);
					}

					// Combo entries are "a21|c_name", so "12|City" stores "12" in b1.
					string indexg = Strings.Trim(ComboBox3.Text.Split('|')[0]);

					string sql;
					sql = "insert into site(a0188,sitename,sitewav,b1,sitewavtype,sitebz)values('" + Strings.Trim(Convert.ToString(int_a0188)) + "','" + sql_text(TextBox6.Text.Trim()) + "','" + sql_text(TextBox4.Text.Trim()) + "','" + sql_text(indexg.Trim()) + "'," + is_txt + ",'" + sql_text(TextBox2.Text.Trim()) + "')";
					string exc_result = Convert.ToString(Form2.Default.runsql(sql));
					if (exc_result == "1") {
						Module1.zmsg("成功", "", 0);
						TextBox4.Text = "";
						TextBox6.Text = "";
					} else {
						Module1.zmsg(exc_result, "", 0);
					}
				}
			}
		}

		private void Button19_Click(object sender, EventArgs e)
		{

		}

		private void Button14_Click(object sender, EventArgs e)
		{

		}

		public void Button19_Click_1(object sender, EventArgs e)
		{
			try {
				// Text that is not an integer is left unchanged because the parse error is
				// swallowed; there is no lower bound, so repeated decrements can go below zero.
				TextBox5.Text = Convert.ToString(int.Parse(TextBox5.Text) + 1);
			} catch (Exception) {
			}
		}

		public void Button14_Click_1(object sender, EventArgs e)
		{
			try {
				TextBox5.Text = Convert.ToString(int.Parse(TextBox5.Text) - 1);
			} catch (Exception) {
			}
		}

		public void Button8_Click(object sender, EventArgs e)
		{
			TextBox1.Text = "存到科目三";
		}

		public void Button7_Click(object sender, EventArgs e)
		{
			TextBox1.Text = "存到科目二";
		}

		private void Button26_Click(object sender, EventArgs e)
		{

		}

		private void Button1_Click_1(object sender, EventArgs e)
		{

		}

		public void Button9_Click(object sender, EventArgs e)
		{
			// The caption itself is the playback mode state read by Button6_Click and
			// Button2_Click.
			if (Button9.Text == "按文件播报") {
				Button9.Text = "按文字播报";
			} else {
				Button9.Text = "按文件播报";
			}
		}

		public void lh_add_Load(object sender, EventArgs e)
		{
			if (this.Text == "新增站点") {
				ComboBox3.Visible = true;
				Label2.Visible = true;
				fill_site_c();
			}
		}

		/// <summary>
		/// Lists site_class rows with isend=1 as "a21|c_name", ordered by a21. It returns the a21
		/// of the last row whose ismen is "1", or 3 if none match or the table is empty.
		/// lh_add_Load ignores the return value, and int.Parse throws if a matching a21 is not an
		/// integer.
		/// </summary>
		public short fill_site_c()
		{

			DataTable tb = Form2.Default.runsqltb("select a21,c_name,ismen  from site_class where isend=1 order by a21");

			if (tb.Rows.Count < 1) {
				Module1.zmsg("无项目信息！请添加！", "", 0);
				return 3;
			}

			ComboBox3.Items.Clear();


			int def_index = 3;

			for (short t = 0; t <= tb.Rows.Count - 1; t++) {
				ComboBox3.Items.Add(Strings.Trim(Convert.ToString(tb.Rows[t][0])) + "|" + Strings.Trim(Convert.ToString(tb.Rows[t][1])));


				if (Strings.Trim(Convert.ToString(tb.Rows[t][2])) == "1") {
					def_index = int.Parse(Strings.Trim(Convert.ToString(tb.Rows[t][0])));
				}

			}
			return (short)def_index;


		}
	}
}
