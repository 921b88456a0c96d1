/*
 * One form serves three modes, chosen by its Text when it loads: the route list, light groups from
 * n_light, and the newer light groups from site_time for the a0188 value in Label3. Each fill
 * method turns query rows into buttons that setting.putbuton lays out in Panel1, and bu_clik acts
 * on the clicked button according to the same Text. Playback runs on worker threads that announce
 * each item through Form2.playsitenl and then sleep for its mm seconds. play_lhz and
 * playsitetimetb hand the disabled panel back through Invoke, and closing the form aborts every
 * playback thread that is set. The field bh carries the chosen group into play_lhz.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;
using System.Reflection;
namespace gpscar
{
	[DesignerGenerated()]
	public class line : Form
	{
		/// <summary>
		/// Stays null because nothing here adds components, so Dispose passes straight to the base
		/// form.
		/// </summary>
		private System.ComponentModel.Container components = null;

		//Form 重写 Dispose，以清理组件列表。
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Windows 窗体设计器所必需的
		internal Panel Panel1;
		internal Button Button1;
		internal Label Label1;
		internal Label Label2;
		internal Button Button2;
		internal Label Label3;

		//注意: 以下过程是 Windows 窗体设计器所必需的
		//可以使用 Windows 窗体设计器修改它。  
		//不要使用代码编辑器修改它。
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.Panel1 = new System.Windows.Forms.Panel();
			this.Closed += new System.EventHandler(line_Closed);
			this.Closing += new System.ComponentModel.CancelEventHandler(line_Closing);
			this.Load += new System.EventHandler(site_Load);
			this.Panel1.GotFocus += new System.EventHandler(Panel1_GotFocus_1);
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.Button1 = new System.Windows.Forms.Button();
			this.Button1.Click += new System.EventHandler(Button1_Click);
			this.Button2 = new System.Windows.Forms.Button();
			this.Button2.Click += new System.EventHandler(Button2_Click);
			this.Label3 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			//
			//Panel1
			//
			this.Panel1.AutoScroll = true;
			this.Panel1.Location = new System.Drawing.Point(3, 7);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(475, 246);
			//
			//Label2
			//
			this.Label2.Location = new System.Drawing.Point(359, 297);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(119, 10);
			//
			//Label1
			//
			this.Label1.Location = new System.Drawing.Point(3, 271);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(119, 24);
			//
			//Button1
			//
			this.Button1.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
			this.Button1.Location = new System.Drawing.Point(128, 259);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(78, 36);
			this.Button1.TabIndex = 2;
			this.Button1.Text = "关闭";
			//
			//Button2
			//
			this.Button2.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
			this.Button2.Location = new System.Drawing.Point(285, 259);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(137, 36);
			this.Button2.TabIndex = 4;
			this.Button2.Text = "循环随机播放";
			this.Button2.Visible = false;
			//
			//Label3
			//
			this.Label3.Location = new System.Drawing.Point(24, 271);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(42, 17);
			this.Label3.Text = "0";
			//
			//line
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(481, 307);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Panel1);
			this.Location = new System.Drawing.Point(50, 50);
			this.Name = "line";
			this.Text = "选择路线";
			this.ResumeLayout(false);

		}

		private Sound newsound = new Sound();
		/// <summary>
		/// The light-group number that play_lhz reads; a button click or the random loop sets it
		/// before each call.
		/// </summary>
		private string bh = "0";
		//路线
		private System.Threading.Thread newtr;
		/// <summary>
		/// Plays the one light group picked by a button; Button1 and the closing handler stop it.
		/// </summary>
		private System.Threading.Thread newtr1;
		/// <summary>
		/// The random loop over the new light groups, created in load and started by Button2.
		/// </summary>
		private System.Threading.Thread newtr2;
		//站点当前文件夹路径
		private string apppath;
		//站点时间顺序播放站点
		private System.Data.DataTable sitetimetb = new System.Data.DataTable();
		/// <summary>
		/// Plays the site_time rows of one clicked group once, taken from sitetimetb.
		/// </summary>
		private System.Threading.Thread playsitetime;
		//新型灯光使用的变量
		private List<short> newdgzxx = new List<short>();
		/// <summary>
		/// The a0188 value parsed from Label3 at load; the random loop uses it in its query.
		/// </summary>
		private short lineno;

		public line()
		{
			apppath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
			InitializeComponent();
		}

		private static string sqlstr(object value)
		{
			// Doubles single quotes so that a value can sit inside a quoted SQL literal: a'b
			// becomes a''b.
			return System.Convert.ToString(value).Replace("'", "''");
		}

		private void Panel1_GotFocus(System.Object sender, System.EventArgs e)
		{
		}

		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			if (this.Text == "选择灯光组")
			{
				// A disabled panel with newtr1 set means that a clicked group may still be
				// playing.
				if (Panel1.Enabled == false && newtr1 != null)
				{
					newtr1.Abort();
				}
				// The button reads 停止 only while the random loop on newtr runs.
				if (Button2.Text == "停止")
				{
					newtr.Abort();
				}
				this.Close();
			}
			else
			{
				this.Close();
			}
			this.Close();
		}

		public void line_Closed(System.Object sender, System.EventArgs e)
		{
		}

		public void line_Closing(System.Object sender, System.ComponentModel.CancelEventArgs e)
		{
			// An error from any abort is swallowed so the form still closes.
			try
			{
				if (playsitetime != null)
				{
					playsitetime.Abort();
				}
				if (newtr2 != null)
				{
					newtr2.Abort();
				}
				if (newtr1 != null)
				{
					newtr1.Abort();
				}
				if (newtr != null)
				{
					newtr.Abort();
				}
			}
			catch (Exception)
			{
			}
		}

		public void site_Load(System.Object sender, System.EventArgs e)
		{
			// Label3 must hold a whole number in short range before the form is shown; the
			// designer default "0" parses, and other text throws here.
			lineno = short.Parse(Label3.Text);
			// The caller picks the mode by setting Text before Show; a Text that matches none of
			// the three leaves the panel empty.
			if (this.Text == "选择路线")
			{
				fill_site();
			}
			else if (this.Text == "选择灯光组")
			{
				Button2.Visible = true;
				// The loop thread is only created here, and Button2 starts it later.
				newtr = new System.Threading.Thread(playlh);
				fill_lh();
			}
			else if (this.Text == "新选择灯光组")
			{
				Button2.Visible = true;
				newtr2 = new System.Threading.Thread(newplaylh);
				fill_lh2();
			}
		}
		public short fill_lh()
		{
			// Column 0, the group name, is shown on the button, and column 1, its bh, is kept in
			// Tag.
			System.Data.DataTable linetb = Form2.Default.runsqltb("select lh_name as 名称,bh as 编号 from n_light  order by bh ");
			if (linetb.Rows.Count < 1)
			{
				Module1.zmsg("无项目信息！请添加！", "", 0);
				// Returns 0 when there is nothing to show and 1 once the buttons are placed.
				return 0;
			}
			Panel1.Controls.Clear();
			System.Drawing.Font myfont = new System.Drawing.Font("", 16.0F, System.Drawing.FontStyle.Bold);
			List<Button> buts = new List<Button>();
			int I;
			for (I = 0; I <= linetb.Rows.Count - 1; I++)
			{
				Button newbu = new Button();
				newbu.Font = myfont;
				newbu.Text = Strings.Trim(System.Convert.ToString(linetb.Rows[I][0]));
				newbu.Tag = Strings.Trim(System.Convert.ToString(linetb.Rows[I][1]));
				newbu.Width = 108;
				newbu.Height = 45;
				newbu.Click += bu_clik;
				buts.Add(newbu);
			}
			setting.Default.putbuton(Panel1, buts, 108, 40, 5, 10);
			return 1;
		}
		public short fill_lh2()
		{
			System.Data.DataTable linetb;
			string cmdstr = "";
			// lh_pbclass 3 keeps groups with b1 above 0, 4 keeps only b1 = 0, and any other value
			// keeps all; rows of type 随机 are left out in every case.
			if (Module1.lh_pbclass == 3)
			{
				cmdstr = "SELECT  distinct(B1) FROM site_time where a0188='" + sqlstr(Label3.Text) + "'and mx_type<>'随机' and b1>0 ";
			}
			else if (Module1.lh_pbclass == 4)
			{
				cmdstr = "SELECT  distinct(B1) FROM site_time where a0188='" + sqlstr(Label3.Text) + "' and mx_type<>'随机' and b1=0 ";
			}
			else
			{
				cmdstr = "SELECT  distinct(B1) FROM site_time where a0188='" + sqlstr(Label3.Text) + "'and mx_type<>'随机' ";
			}
			linetb = Form2.Default.runsqltb(cmdstr);
			if (linetb.Rows.Count < 1)
			{
				Module1.zmsg("没有灯光类别！", "", 0);
				return 0;
			}
			Panel1.Controls.Clear();
			System.Drawing.Font myfont = new System.Drawing.Font("", 16.0F, System.Drawing.FontStyle.Bold);
			List<Button> buts = new List<Button>();
			int I;
			for (I = 0; I <= linetb.Rows.Count - 1; I++)
			{
				Button newbu = new Button();
				newbu.Font = myfont;
				// Group numbers start at 0 and are shown from 1: b1 = 2 gives the label 第3 组.
				newbu.Text = "第" + (int.Parse(linetb.Rows[I][0].ToString()) + 1).ToString() + " 组";
				newbu.Tag = linetb.Rows[I][0];
				newbu.Width = 108;
				newbu.Height = 45;
				// Every listed group number is also kept in newdgzxx, which the random loop picks
				// from.
				newdgzxx.Add(short.Parse(newbu.Tag.ToString()));
				newbu.Click += bu_clik;
				buts.Add(newbu);
			}
			setting.Default.putbuton(Panel1, buts, 108, 40, 5, 10);
			return 1;
		}
		public short fill_site()
		{
			// Routes come sorted by name, and Tag keeps each route's a01.
			System.Data.DataTable linetb = Form2.Default.runsqltb("select linename as 名称,a01 as 编号  from line order by linename");
			if (linetb.Rows.Count < 1)
			{
				Module1.zmsg("无项目信息！请添加！", "", 0);
				return 0;
			}
			Panel1.Controls.Clear();
			System.Drawing.Font myfont = new System.Drawing.Font("", 16.0F, System.Drawing.FontStyle.Bold);
			List<Button> buts = new List<Button>();
			int I;
			for (I = 0; I <= linetb.Rows.Count - 1; I++)
			{
				Button newbu = new Button();
				newbu.Font = myfont;
				newbu.Text = Strings.Trim(System.Convert.ToString(linetb.Rows[I][0]));
				newbu.Tag = Strings.Trim(System.Convert.ToString(linetb.Rows[I][1]));
				newbu.Width = 108;
				newbu.Height = 40;
				newbu.Click += bu_clik;
				buts.Add(newbu);
			}
			setting.Default.putbuton(Panel1, buts, 108, 45, 5, 10);
			return 1;
		}
		private void bu_clik(System.Object sender, System.EventArgs e)
		{
			if (this.Text == "选择路线")
			{
				// Label1 gets "name|a01" for the caller to read after the form closes.
				Label1.Text = ((Button)sender).Text + "|" + System.Convert.ToString(((Button)sender).Tag);
				this.Close();
			}
			else if (this.Text == "选择灯光组")
			{
				Label1.Text = ((Button)sender).Text + "|" + System.Convert.ToString(((Button)sender).Tag);
				if (Label1.Text == "")
				{
					Module1.zmsg("未选择！", "", 0);
				}
				else
				{
					// The panel and Button2 stay disabled until play_lhz hands them back through
					// EnableButtons.
					Panel1.Enabled = false;
					Button2.Enabled = false;
					// bh must be set before the thread starts, since play_lhz reads it from the
					// field.
					bh = System.Convert.ToString(((Button)sender).Tag);
					newtr1 = new System.Threading.Thread(play_lhz);
					newtr1.Start();
				}
			}
			else if (this.Text == "新选择灯光组")
			{
				// The clicked button's Tag is the group number b1; the rows come in l_index order
				// and feed playsitetimetb.
				sitetimetb = Form2.Default.runsqltb("SELECT  s.a0188, s.a02, s.mm, s.l_index, s2.sitewav,s2.sitewavtype,s2.sitebz,s2.b2 FROM  site_time s, site s2 WHERE  s.a02=s2.a0188 and s.a0188='" + sqlstr(Label3.Text) + "' and s.b1='" + sqlstr(((Button)sender).Tag) + "' order by s.l_index");
				try
				{
					// Stops an earlier playback; when none has run yet, the null reference error
					// is caught.
					playsitetime.Abort();
				}
				catch (Exception)
				{
				}
				// playsitetimetb enables the panel again when it finishes.
				Panel1.Enabled = false;
				playsitetime = new System.Threading.Thread(playsitetimetb);

				playsitetime.Start();
			}
		}

		public void Panel1_GotFocus_1(System.Object sender, System.EventArgs e)
		{
		}

		public void Button2_Click(System.Object sender, System.EventArgs e)
		{
			if (this.Text == "选择灯光组")
			{
				if (Button2.Text == "循环随机播放")
				{
					// A foreground thread keeps the process alive until the loop is stopped.
					newtr.IsBackground = false;
					Panel1.Enabled = false;
					newtr.Start();
					Button2.Text = "停止";
				}
				else
				{
					// A thread cannot be started a second time, so after the abort a fresh one is
					// made for the next start.
					newtr.Abort();
					newtr = new System.Threading.Thread(playlh);

					Button2.Text = "循环随机播放";
					Panel1.Enabled = true;
				}
			}
			else if (this.Text == "新选择灯光组")
			{
				if (Button2.Text == "循环随机播放")
				{
					newtr2.IsBackground = false;
					Panel1.Enabled = false;
					newtr2.Start();
					Button2.Text = "停止";
				}
				else
				{
					newtr2.Abort();
					newtr2 = new System.Threading.Thread(newplaylh);

					Button2.Text = "循环随机播放";
					Panel1.Enabled = true;
				}
			}
		}

		/// <summary>
		/// Loops until it is aborted or n_light is empty: each round reads every bh, picks one at
		/// random, plays it with play_lhz on this thread and waits three seconds.
		/// </summary>
		public void playlh()
		{
			while (true)
			{
				System.Data.DataTable linetb = Form2.Default.runsqltb("select  bh from n_light");
				//带出路线
				if (linetb.Rows.Count < 1)
				{
					Module1.zmsg("没有灯光类别！", "", 0);
					return;
				}
				List<int> jh = new List<int>();
				int I;
				for (I = 0; I <= linetb.Rows.Count - 1; I++)
				{
					// int.Parse throws on a bh that is not a whole number.
					jh.Add(int.Parse(linetb.Rows[I][0].ToString()));
				}
				// rnd.Next(0, n) returns 0 to n-1, so any of the n groups can be chosen.
				System.Random rnd = new System.Random();
				int curjh = jh[rnd.Next(0, jh.Count)];
				bh = curjh.ToString();
				play_lhz();
				System.Threading.Thread.Sleep(3000);
			}
		}
		/// <summary>
		/// Repeats random rounds over newdgzxx, each playing the chosen group's site_time rows in
		/// order; it stops after a round whose chosen group has no rows, or on abort.
		/// </summary>
		public void newplaylh()
		{
			byte wavtype = 0;
			string lhbz = "";
			if (newdgzxx.Count < 1)
			{
				Module1.zmsg("没有灯光类别！", "", 0);
				return;
			}
			do
			{
				System.Random rnd = new System.Random();
				short curjh = newdgzxx[rnd.Next(0, newdgzxx.Count)];
				bh = curjh.ToString();
				//带出路线所有类别
				sitetimetb = Form2.Default.runsqltb("SELECT  s.a0188, s.a02, s.mm, s.l_index, s2.sitewav,s2.sitewavtype,s2.sitebz,s2.b2 FROM  site_time s, site s2 WHERE  s.a02=s2.a0188 and s.a0188='" + lineno.ToString() + "' and s.b1='" + bh + "' order by s.l_index");
				//带出路线下所有站点
				if (sitetimetb.Rows.Count > 0)
				{
					int i;
					for (i = 0; i <= sitetimetb.Rows.Count - 1; i++)
					{
						// b2 = 4 marks a random entry: its mm is a count, and that many rows of
						// the site named by a02 are drawn in random order and played, each with
						// its own mm pause. Any other row plays directly, and its mm is the pause
						// in seconds.
						if (System.Convert.ToString(sitetimetb.Rows[i]["b2"]) == "4")
						{
							// mm 3, for example, gives LIMIT '3', so at most three random rows.
							short time = short.Parse(System.Convert.ToString(sitetimetb.Rows[i]["mm"]));
							System.Data.DataTable sttb = Form2.Default.runsqltb("SELECT  s.a0188, s.a02, s.mm, s.l_index, s2.sitewav,s2.sitewavtype,s2.sitebz,s2.b2 FROM  site_time s, site s2 WHERE  s.a02=s2.a0188 and s.a0188='" + sqlstr(sitetimetb.Rows[i]["a02"]) + "'   ORDER BY random() LIMIT '" + time.ToString() + "'");
							if (sttb.Rows.Count < 1)
							{
								Module1.zmsg("随机灯光没有内容，请在站点设置里设置！", "", 0);
							}
							else
							{
								int j;
								for (j = 0; j <= sttb.Rows.Count - 1; j++)
								{
									// A null or blank sitewavtype counts as 0, which plays the
									// sound file; 1 speaks sitewav as text.
									if (Information.IsDBNull(sttb.Rows[j]["sitewavtype"]))
									{
										wavtype = 0;
									}
									else if (Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewavtype"])) == "")
									{
										wavtype = 0;
									}
									else
									{
										wavtype = System.Convert.ToByte(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewavtype"])));
									}
									if (Information.IsDBNull(sttb.Rows[j]["sitebz"]))
									{
										lhbz = "";
									}
									else
									{
										lhbz = Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitebz"]));
									}
									Form2.Default.playsitenl(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewav"])), wavtype, lhbz);
									// The pause is mm seconds: mm 5 sleeps 5000 ms, and a blank or
									// non-numeric mm throws.
									System.Threading.Thread.Sleep(int.Parse(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["mm"]))) * 1000);
								}
							}
						}
						else
						{
							if (Information.IsDBNull(sitetimetb.Rows[i]["sitewavtype"]))
							{
								wavtype = 0;
							}
							else if (Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewavtype"])) == "")
							{
								wavtype = 0;
							}
							else
							{
								wavtype = System.Convert.ToByte(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewavtype"])));
							}
							if (Information.IsDBNull(sitetimetb.Rows[i]["sitebz"]))
							{
								lhbz = "";
							}
							else
							{
								lhbz = Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitebz"]));
							}
							Form2.Default.playsitenl(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewav"])), wavtype, lhbz);
							System.Threading.Thread.Sleep(int.Parse(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["mm"]))) * 1000);
						}
					}
					// Three seconds of quiet between rounds.
					System.Threading.Thread.Sleep(3000);
				}
			}
			while (sitetimetb.Rows.Count > 0);
		}
		public void play_lhz()
		{
			System.Data.DataTable sttb;
			//带出路线所有类别
			string cmmtxt;
			// Joins each row of the group in n_light_mx2 to its item in n_light_mx on a02; only 正常
			// items are kept, in l_index order.
			cmmtxt = "SELECT    n_light_mx2.bh, n_light_mx.wav, n_light_mx.mm, n_light_mx.mx_type, n_light_mx.b1, n_light_mx.l_name, n_light_mx2.l_index, n_light_mx2.a02,";
			cmmtxt = cmmtxt + "n_light_mx.lhtype,n_light_mx.lhbz";
			cmmtxt = cmmtxt + " FROM   n_light_mx2 INNER JOIN";
			cmmtxt = cmmtxt + "  n_light_mx ON n_light_mx2.a02 = n_light_mx.a02";
			cmmtxt = cmmtxt + " where n_light_mx2.bh='" + sqlstr(bh.Trim()) + "' and mx_type='正常' ORDER BY n_light_mx2.l_index ";
			sttb = Form2.Default.runsqltb(cmmtxt);
			//带出路线下所有站点
			try
			{
				// With no items the buttons are handed back at once, since the click that started
				// this thread disabled them.
				if (sttb.Rows.Count < 1)
				{
					Module1.zmsg("随机类下没有明细！", "", 0);
					// Invoke runs EnableButtons on the form's thread, because controls must be
					// changed on the thread that created them.
					this.Invoke(new myDelegate(EnableButtons));
					return;
				}
			}
			catch (Exception ex)
			{
				Module1.zmsg(ex.Message, "", 0);
				return;
			}

			List<Module1.n_lh> sitetb = new List<Module1.n_lh>();

			int i;
			for (i = 0; i <= sttb.Rows.Count - 1; i++)
			{
				Module1.n_lh newsite = new Module1.n_lh();
				newsite.lhbh = Strings.Trim(sttb.Rows[i]["bh"].ToString());
				// mm is the pause after the item in seconds; both mm and l_index must fit in a
				// short.
				newsite.lhmm = System.Convert.ToInt16(sttb.Rows[i]["mm"]);
				newsite.lhtype = Strings.Trim(sttb.Rows[i]["mx_type"].ToString());
				newsite.lhname = Strings.Trim(sttb.Rows[i]["l_name"].ToString());
				newsite.lhsx = System.Convert.ToInt16(sttb.Rows[i]["l_index"]);
				newsite.lhwav = Strings.Trim(sttb.Rows[i]["wav"].ToString());
				newsite.lhbz = Strings.Trim(sttb.Rows[i]["lhbz"].ToString());
				// lhtype becomes the sound type passed to playsitenl: 1 speaks the wav text, and
				// anything else plays the file.
				newsite.lhwavtype = short.Parse(Strings.Trim(sttb.Rows[i]["lhtype"].ToString()));
				sitetb.Add(newsite);
				//站点
			}
			int j;
			for (j = 0; j <= sitetb.Count - 1; j++)
			{
				// Each item plays to its end before the mm-second pause, since playsitenl returns
				// only when it is done.
				Form2.Default.playsitenl(Strings.Trim(sitetb[j].lhwav), byte.Parse(Strings.Trim(System.Convert.ToString(sitetb[j].lhwavtype))), Strings.Trim(sitetb[j].lhbz));
				System.Threading.Thread.Sleep(sitetb[j].lhmm * 1000);
			}
			this.Invoke(new myDelegate(EnableButtons));
		}
		private delegate void myDelegate();

		/// <summary>
		/// Undoes the disabling done when playback began.
		/// </summary>
		private void EnableButtons()
		{
			Panel1.Enabled = true;
			Button2.Enabled = true;
		}
		public void playsitetimetb()
		{
			byte wavtype = 0;
			string lhbz = "";
			// Plays the rows once by the same rules as a newplaylh round, but without choosing a
			// group or looping.
			if (sitetimetb.Rows.Count > 0)
			{
				int i;
				for (i = 0; i <= sitetimetb.Rows.Count - 1; i++)
				{
					if (System.Convert.ToString(sitetimetb.Rows[i]["b2"]) == "4")
					{
						short time = short.Parse(System.Convert.ToString(sitetimetb.Rows[i]["mm"]));
						System.Data.DataTable sttb = Form2.Default.runsqltb("SELECT  s.a0188, s.a02, s.mm, s.l_index, s2.sitewav,s2.sitewavtype,s2.sitebz,s2.b2 FROM  site_time s, site s2 WHERE  s.a02=s2.a0188 and s.a0188='" + sqlstr(sitetimetb.Rows[i]["a02"]) + "'   ORDER BY random() LIMIT '" + time.ToString() + "'");
						if (sttb.Rows.Count < 1)
						{
							Module1.zmsg("随机灯光没有内容，请在站点设置里设置！", "", 0);
						}
						else
						{
							int j;
							for (j = 0; j <= sttb.Rows.Count - 1; j++)
							{
								if (Information.IsDBNull(sttb.Rows[j]["sitewavtype"]))
								{
									wavtype = 0;
								}
								else if (Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewavtype"])) == "")
								{
									wavtype = 0;
								}
								else
								{
									wavtype = System.Convert.ToByte(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewavtype"])));
								}
								if (Information.IsDBNull(sttb.Rows[j]["sitebz"]))
								{
									lhbz = "";
								}
								else
								{
									lhbz = Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitebz"]));
								}
								Form2.Default.playsitenl(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["sitewav"])), wavtype, lhbz);
								System.Threading.Thread.Sleep(int.Parse(Strings.Trim(System.Convert.ToString(sttb.Rows[j]["mm"]))) * 1000);
							}
						}
					}
					else
					{
						if (Information.IsDBNull(sitetimetb.Rows[i]["sitewavtype"]))
						{
							wavtype = 0;
						}
						else if (Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewavtype"])) == "")
						{
							wavtype = 0;
						}
						else
						{
							wavtype = System.Convert.ToByte(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewavtype"])));
						}
						if (Information.IsDBNull(sitetimetb.Rows[i]["sitebz"]))
						{
							lhbz = "";
						}
						else
						{
							lhbz = Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitebz"]));
						}
						Form2.Default.playsitenl(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["sitewav"])), wavtype, lhbz);
						System.Threading.Thread.Sleep(int.Parse(Strings.Trim(System.Convert.ToString(sitetimetb.Rows[i]["mm"]))) * 1000);
					}
				}
			}
			this.Invoke(new myDelegate(EnableButtons));
			// Aborting its own thread ends it here, so nothing after this line runs.
			playsitetime.Abort();
		}
	}
}
