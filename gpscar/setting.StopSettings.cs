/*
 * Backs the stop and route settings on the settings form. Most stop handlers take the route code
 * from the first '|' segment of Label14 and the stop selected in ListBox1. They then update one
 * column of the matching line_mx row through Form2.Default.runsql, and only when at least one row
 * changed do they copy the value onto the in-memory stop object. Other handlers open helper
 * dialogs, mark which site class is the default in site_class, and reload GPS correction values
 * from gpswc. A timer tick adds to a running distance based on the live GPS speed.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace gpscar
{
	public partial class setting : Form
	{
		/// <summary>
		/// Doubles each single quote so the value can sit inside a quoted SQL literal; null becomes
		/// an empty string, so "O'Neil" becomes "O''Neil".
		/// </summary>
		private static string SqlText(string value)
		{
			return value == null ? "" : value.Replace("'", "''");
		}

		/// <summary>
		/// Opens the light editor for the light named in Label17. The dialog is only shown when the
		/// first segment is not the fixed value checked below and the split did not throw.
		/// </summary>
		public void Button37_Click(object sender, EventArgs e)
		{
			string a02 = "";
			try
			{
				a02 = this.Label17.Text.Split('|')[0];
				if (a02=="夜间灯光")
				{
					Module1.zmsg("灯光未选中！", "", 0);
					return;
				}
			}
			catch (Exception ex)
			{
				Module1.zmsg("灯光未选中！", "", 0);
				return;
			}
			// Relabels the generic site_chang dialog for editing lights before showing it; Label3
			// carries the light name into the dialog.
			site_chang site_c = new site_chang();
			site_c.Text = "修改灯光";
			site_c.Left = 100;
			site_c.Top = 50;
			site_c.Button7.Text = "-";
			site_c.Button8.Text = "+";
			site_c.Label8.Text = "灯光名称";
			site_c.Label5.Text = "灯光WAV";
			site_c.Label2.Text = "停顿秒";
			site_c.Button19.Text = "上一灯光";
			site_c.Button14.Text = "下一灯光";
			this.TextBox1.Enabled = true;
			try
			{
				site_c.Label3.Text = this.Label17.Text.Split('|')[0];
				site_c.ShowDialog();

			}
			catch (Exception ex)
			{
			}
		}
		/// <summary>
		/// Opens jude_auto only when the judge_auto_cs table exists; runsql2's scalar count is
		/// compared as the string "0".
		/// </summary>
		public void Button38_Click(object sender, EventArgs e)
		{
			if (Convert.ToString(Form2.Default.runsql2("SELECT COUNT(*) FROM sqlite_master where type='table' and name='judge_auto_cs'"))=="0")
			{
				Module1.zmsg("失败,此功能需要先升级数据库文件‘按时播报’！", "", 0);
			}
			else
			{
				jude_auto jude_a = new jude_auto();
				jude_a.ShowDialog();
			}
		}
		/// <summary>
		/// Saves the current GPS fix as the stop's start point. It needs a selected stop, a route
		/// code, gA equal to "A" and a non-zero g3.
		/// </summary>
		public void Button39_Click(object sender, EventArgs e)
		{
			if (this.ListBox1.SelectedIndex < 0)
			{
				Module1.zmsg("未选中！", "", 0);
				return;
			}
			string RouteCode = this.Label14.Text.Split('|')[0];
			if (string.IsNullOrEmpty(RouteCode))
			{
				Module1.zmsg("路线未选中！", "", 0);
				return;
			}
			if (!(Module1.newgps.gA == "A" && Module1.newgps.g3 != 0))
			{
				Module1.zmsg("未定位或车速小于0！！请在室外并保持一定的速度使用！", "", 0);
				return;
			}
			Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;
			// A row is matched by route code (a01), stop order (l_index) and stop code (a0188);
			// fewer than one affected row counts as failure, and the text box is left unchanged.
			if (Form2.Default.runsql("update  line_mx set stgps='" + Module1.newgps.g1 + "/" + Module1.newgps.g2 + "/" + Module1.newgps.g3.ToString().Trim() + "'" + "   where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
			{
				Module1.zmsg(C.sitename + "失败", "", 0);
				return;
			}
			TextBox4.Text = Module1.newgps.g1 + "/" + Module1.newgps.g2 + "/" + Module1.newgps.g3;
		}

		/// <summary>
		/// Same as Button39_Click but writes the end point to endgps and shows it in TextBox5.
		/// </summary>
		public void Button40_Click(object sender, EventArgs e)
		{
			if (this.ListBox1.SelectedIndex < 0)
			{
				Module1.zmsg("未选中！", "", 0);
				return;
			}
			string RouteCode = this.Label14.Text.Split('|')[0];
			if (string.IsNullOrEmpty(RouteCode))
			{
				Module1.zmsg("路线未选中！", "", 0);
				return;
			}
			if (!(Module1.newgps.gA == "A" && Module1.newgps.g3 != 0))
			{
				Module1.zmsg("未定位或车速小于0！！请在室外并保持一定的速度使用！", "", 0);
				return;
			}
			Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;
			if (Form2.Default.runsql("update  line_mx set endgps='" + Module1.newgps.g1 + "/" + Module1.newgps.g2 + "/" + Module1.newgps.g3.ToString().Trim() + "'" + "   where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
			{
				Module1.zmsg(C.sitename + "失败", "", 0);
				return;
			}
			TextBox5.Text = Module1.newgps.g1 + "/" + Module1.newgps.g2 + "/" + Module1.newgps.g3;
		}

		public void Panel2_GotFocus(object sender, EventArgs e)
		{
		}

		/// <summary>
		/// Refills ComboBox3 after the site_ck dialog closes, so changes made there are shown.
		/// </summary>
		public void Button41_Click(object sender, EventArgs e)
		{
			site_ck sitec = new site_ck();
			sitec.ShowDialog();
			fill_site_c(this.ComboBox3);
		}

		public void ComboBox3_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.fill_addsite(Strings.Trim(this.ComboBox3.Text.Split('|')[0]));
			// Clears the default flag on every site class first, so that after the next update
			// only the chosen class is marked.
			if (Form2.Default.runsql("update site_class set ismen='0'") > 1)
			{
			}
			string edit = "update site_class set ismen='1' where a21='" + SqlText(Strings.Trim(this.ComboBox3.Text.Split('|')[0])) + "'";
			string okstr = Convert.ToString(Form2.Default.runsql(edit));
			// Anything other than exactly one updated row, including a missing or duplicate a21,
			// is reported as a failure.
			if (okstr == "1")
			{
			}
			else
			{
				Module1.zmsg("修改默认不成功", "", 0);
			}
		}

		/// <summary>
		/// Same default-marking flow as ComboBox3, but reloads the list through fill_site with
		/// false.
		/// </summary>
		public void ComboBox4_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.fill_site(Strings.Trim(this.ComboBox4.Text.Split('|')[0]), false);
			if (Form2.Default.runsql("update site_class set ismen='0'") > 1)
			{
			}
			string edit = "update site_class set ismen='1' where a21='" + SqlText(Strings.Trim(this.ComboBox4.Text.Split('|')[0])) + "'";

			string okstr = Convert.ToString(Form2.Default.runsql(edit));
			if (okstr == "1")
			{
			}
			else
			{
				Module1.zmsg("修改默认不成功", "", 0);
			}
		}

		/// <summary>
		/// Raises the stop's bz2 value by 0.005. The text box changes before the selection checks,
		/// so it moves even when nothing is saved.
		/// </summary>
		public void Button29_Click(object sender, EventArgs e)
		{
			try
			{

				TextBox7.Text = Convert.ToString(double.Parse(TextBox7.Text) + 0.005);

				string RouteCode = "";
				if (this.ListBox1.SelectedIndex < 0)
				{
					Module1.zmsg("未选中！", "", 0);
				}
				else
				{
					RouteCode = this.Label14.Text.Split('|')[0];
					if (string.IsNullOrEmpty(RouteCode))
					{
						Module1.zmsg("路线未选中！", "", 0);
						return;
					}
					Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;

					if (Form2.Default.runsql("update line_mx set bz2='" + SqlText(TextBox7.Text.Trim()) + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
					{
						Module1.zmsg(C.sitename + "更新失败", "", 0);
					}
					else
					{
						// Non-numeric text throws in the parse above or here; the catch swallows
						// it with no message.
						C.s2 = decimal.Parse(TextBox7.Text);
					}
				}
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Mirror of Button29_Click that lowers bz2 by 0.005.
		/// </summary>
		public void Button33_Click(object sender, EventArgs e)
		{
			try
			{

				TextBox7.Text = Convert.ToString(double.Parse(TextBox7.Text) - 0.005);

				string RouteCode = "";
				if (this.ListBox1.SelectedIndex < 0)
				{
					Module1.zmsg("未选中！", "", 0);
				}
				else
				{
					RouteCode = this.Label14.Text.Split('|')[0];
					if (string.IsNullOrEmpty(RouteCode))
					{
						Module1.zmsg("路线未选中！", "", 0);
						return;
					}
					Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;

					if (Form2.Default.runsql("update line_mx set bz2='" + SqlText(TextBox7.Text.Trim()) + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
					{
						Module1.zmsg(C.sitename + "更新失败", "", 0);
					}
					else
					{
						C.s2 = decimal.Parse(TextBox7.Text);
					}
				}
			}
			catch (Exception ex)
			{
			}
		}

		public void Button42_Click(object sender, EventArgs e)
		{
			if (this.ListBox1.SelectedIndex < 0)
			{
				Module1.zmsg("未选中！", "", 0);
			}
			else
			{
				string RouteCode = this.Label14.Text.Split('|')[0];
				if (string.IsNullOrEmpty(RouteCode))
				{
					Module1.zmsg("路线未选中！", "", 0);
					return;
				}
				// Cycles the button through three modes and saves the code of the mode it now
				// shows: 按点 → 点加距 saves 1, 点加距 → 按距 saves 2, 按距 → 按点 saves 0. Unknown text saves 0
				// and leaves the button unchanged.
				short yz_smood = 0;
				if (this.Button42.Text == "按点")
				{
					yz_smood = 1;
					this.Button42.Text = "点加距";
				}
				else if (this.Button42.Text == "点加距")
				{
					yz_smood = 2;
					this.Button42.Text = "按距";
				}
				else if (this.Button42.Text == "按距")
				{
					yz_smood = 0;
					this.Button42.Text = "按点";
				}

				// The button text has already changed at this point, so a failed update leaves the
				// button out of step with the stored value.
				Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;

				if (Form2.Default.runsql("update line_mx set bz5='" + yz_smood + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
				{
					Module1.zmsg(C.sitename + "更新失败", "", 0);
				}
				else
				{
					C.smood = yz_smood;
				}
			}
		}

		/// <summary>
		/// After confirmation, sets bz5 to 0 for every stop of the route; the stops in the list
		/// keep their old mode until the route is reselected.
		/// </summary>
		public void Button43_Click(object sender, EventArgs e)
		{
			if (!(Module1.zmsg("是否将整条路线恢复成按点,不可恢复", "", 1) == DialogResult.OK))
			{
				return;
			}
			string mx = this.Label14.Text.Split('|')[0];
			if (string.IsNullOrEmpty(mx))
			{
				Module1.zmsg("路线未选中！", "", 0);
			}
			else if (Form2.Default.runsql("update line_mx set bz5='0' where a01='" + SqlText(mx.Trim()) + "'") < 1)
			{
				Module1.zmsg("更新失败", "", 0);
			}
			else
			{
				Module1.zmsg("更新成功，重新选择路线查看", "", 0);
			}
		}

		public void Timer2_Tick(object sender, EventArgs e)
		{
			this.tjkm();
		}

		/// <summary>
		/// Adds speed / 3600 / 10 to yxkm on each tick, but only while the fix is valid and g3 is
		/// non-zero; for example, a speed of 36 adds 0.001. Label28 shows the total rounded to
		/// three places.
		/// </summary>
		public void tjkm()
		{
			if (!(Module1.newgps.gA == "A" && Module1.newgps.g3 != 0))
			{
				return;
			}
			try
			{
				this.yxkm = this.yxkm + Convert.ToDecimal((double)Module1.newgps.speed / 60.0 / 60.0 / 10.0);
				this.Label28.Text = Convert.ToString(Math.Round(this.yxkm, 3));
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Resets the accumulated distance that tjkm adds to.
		/// </summary>
		public void Button44_Click(object sender, EventArgs e)
		{
			this.yxkm = 0;
			this.Label28.Text = Convert.ToString(0);
		}

		/// <summary>
		/// After confirmation, sets bz5 to 2 and bz2 to 0 for every stop of the route.
		/// </summary>
		public void Button45_Click(object sender, EventArgs e)
		{
			if (!(Module1.zmsg("是否将整条路线恢复成按点,不可恢复", "", 1) == DialogResult.OK))
			{
				return;
			}
			string mx = this.Label14.Text.Split('|')[0];
			if (string.IsNullOrEmpty(mx))
			{
				Module1.zmsg("路线未选中！", "", 0);
			}
			else if (Form2.Default.runsql("update line_mx set bz5='2',bz2='0' where a01='" + SqlText(mx.Trim()) + "'") < 1)
			{
				Module1.zmsg("更新失败", "", 0);
			}
			else
			{
				Module1.zmsg("更新成功，重新选择路线查看", "", 0);
			}
		}

		public void Button46_Click(object sender, EventArgs e)
		{
			if (this.ListBox1.SelectedIndex < 0)
			{
				Module1.zmsg("未选中！", "", 0);
			}
			else
			{
				string RouteCode = this.Label14.Text.Split('|')[0];
				if (string.IsNullOrEmpty(RouteCode))
				{
					Module1.zmsg("路线未选中！", "", 0);
					return;
				}
				// Toggles the direction flag: 有方向 saves 0 and shows 无方向, 无方向 saves 1 and shows
				// 有方向, and unknown text saves 1.
				short yz_fx = 1;
				if (this.Button46.Text == "有方向")
				{
					yz_fx = 0;
					this.Button46.Text = "无方向";
				}
				else if (this.Button46.Text == "无方向")
				{
					yz_fx = 1;
					this.Button46.Text = "有方向";
				}

				Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;
				if (Form2.Default.runsql("update line_mx set bz4='" + yz_fx + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
				{
					Module1.zmsg(C.sitename + "更新失败", "", 0);
				}
				else
				{
					C.Direction = yz_fx;
				}
			}
		}

		/// <summary>
		/// When isqx is not "0" and qx[1] is "1", a password dialog must return Yes before Form3
		/// opens with the current gps1 to gps3 values.
		/// </summary>
		public void Button47_Click(object sender, EventArgs e)
		{
			bool isok = true;
			if (Module1.isqx != "0" && Module1.qx[1] == "1")
			{
				passinput pp = new passinput();
				pp.Text = "确认密码|请输入密码解除";
				if (!(pp.ShowDialog() == DialogResult.Yes))
				{
					isok = false;
				}
			}
			if (isok)
			{
				new Form3
				{
					TextBox1 = { Text = Convert.ToString(Module1.gps1) },
					TextBox2 = { Text = Convert.ToString(Module1.gps2) },
					TextBox9 = { Text = Convert.ToString(Module1.gps3) }
				}.ShowDialog();
				// Reloads the correction values that Form3 may have saved to gpswc. The globals
				// change only when gps1 and gps2 both came back non-empty, and gps3 only when it
				// is non-empty too.
				string a = Convert.ToString(Form2.Default.runsql2("select  gps1 from gpswc"));
				string b = Convert.ToString(Form2.Default.runsql2("select  gps2 from gpswc"));
				string c = Convert.ToString(Form2.Default.runsql2("select  gps3 from gpswc"));
				if (!string.IsNullOrEmpty(a) && !string.IsNullOrEmpty(b))
				{
					Module1.gps1 = decimal.Parse(a);
					Module1.gps2 = decimal.Parse(b);
					if (!string.IsNullOrEmpty(c))
					{
						Module1.gps3 = decimal.Parse(c);
					}
				}
			}
		}

		/// <summary>
		/// Saves TextBox6 into bz1. If the text is not numeric, the update still runs, then the
		/// parse into s1 throws and is swallowed.
		/// </summary>
		public void Button48_Click(object sender, EventArgs e)
		{
			try
			{
				string RouteCode = "";
				if (this.ListBox1.SelectedIndex < 0)
				{
					Module1.zmsg("未选中！", "", 0);
				}
				else
				{
					RouteCode = this.Label14.Text.Split('|')[0];
					if (string.IsNullOrEmpty(RouteCode))
					{
						Module1.zmsg("路线未选中！", "", 0);
						return;
					}
					Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;
					if (Form2.Default.runsql("update line_mx set bz1='" + SqlText(TextBox6.Text.Trim()) + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
					{
						Module1.zmsg(C.sitename + "更新失败", "", 0);
					}
					else
					{
						C.s1 = decimal.Parse(TextBox6.Text);
					}
				}
			}
			catch (Exception ex)
			{
			}
		}

		/// <summary>
		/// Shows TextBox1 and TextBox2 once the exact text is typed; nothing here hides them again.
		/// </summary>
		private void TextBox3_TextChanged(object sender, EventArgs e)
		{
			if (this.TextBox3.Text == "china")
			{
				this.TextBox1.Visible = true;
				this.TextBox2.Visible = true;
			}
		}

		/// <summary>
		/// Replaces the selected stop's code with the one picked in the site dialog; site.Label1
		/// still holding "站点" means nothing was picked.
		/// </summary>
		private void button49_Click(object sender, System.EventArgs e)
		{
			if (this.ListBox1.SelectedIndex < 0)
			{
				Module1.zmsg("未选中！", "", 0);
			}
			else
			{
				site site = new site();
				site.ShowDialog();
				if (site.Label1.Text != "站点")
				{
					string RouteCode = "";
					try
					{
						RouteCode = this.Label14.Text.Split('|')[0];
						if (string.IsNullOrEmpty(RouteCode))
						{
							Module1.zmsg("路线未选中！", "", 0);
							return;
						}
					}
					catch (Exception ex)
					{
					}
					Module1.c_gpssite C = this.ListBox1.SelectedItem as Module1.c_gpssite;
					if (Form2.Default.runsql("update line_mx set a0188='" + SqlText(site.Label1.Text.Trim()) + "' where a01='" + SqlText(RouteCode.Trim()) + "' and l_index='" + C.sitesx + "' and a0188='" + SqlText(C.sitebh.Trim()) + "'") < 1)
					{
						Module1.zmsg("失败" + ((Button)sender).Text + "", "", 0);
					}
					else
					{
						// Reloads the route display so the list shows the new stop code.
						this.changlindeshow(this.Label14.Text.Split('|')[0]);
					}
				}
				else
				{
					Module1.zmsg("未选中！", "", 0);
				}
			}
		}

		/// <summary>
		/// Disposes the designer's component container along with the form.
		/// </summary>
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
