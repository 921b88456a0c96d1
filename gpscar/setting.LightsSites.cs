/*
 * Runs the light-group and site pages of the settings form. On the light side, ListBox2 holds the
 * current group's ordered items and Label15 holds the group, with its key after the first '|';
 * reordering changes only the list until Button20 writes the order to n_light_mx2. On the site
 * side, fill_site_c fills ComboBox3 with categories, and fill_addsite rebuilds Panel9 with one
 * button per site, packing each site's data into the button's Tag. site_click unpacks that Tag
 * into Label19 ("name|a0188") and ComboBox2. The later site handlers read Label19 and ComboBox3,
 * then call fill_addsite again to refresh the panel.
 */
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Data.SqlClient;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO.Ports;
using System.Windows.Forms;
using gpscar.My;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace gpscar
{
	public partial class setting : System.Windows.Forms.Form
	{
		/// <summary>
		/// Moves the selected light one place up. Index 0 (already first) and -1 (nothing selected)
		/// fail the check. Example: items A,B,C with C selected (index 2) become A,B, then A,B,B,
		/// then A,B, and finally A,C,B, with index 1 selected.
		/// </summary>
		public void Button22_Click(System.Object sender, System.EventArgs e)
		{
			short index = 0;
			index = (short)ListBox2.SelectedIndex;

			if (index > 0)
			{
				object item = null;
				item = ListBox2.SelectedItem;
				// The selected item is removed first, so the item above still sits at index-1.
				// Re-inserting it at index and then removing position index-1 leaves the selected
				// item's old slot filled and position index-1 free for it.
				ListBox2.Items.RemoveAt(index);
				ListBox2.Items.Insert(index, ListBox2.Items[index - 1]);
				ListBox2.Items.RemoveAt(index - 1);
				ListBox2.Items.Insert(index - 1, item);
				ListBox2.SelectedIndex = index - 1;
			}
		}

		/// <summary>
		/// Moves the selected light one place down. The last item and -1 (nothing selected) both
		/// fail the check, so nothing happens.
		/// </summary>
		public void Button21_Click(System.Object sender, System.EventArgs e)
		{
			short index = 0;

			index = (short)ListBox2.SelectedIndex;

			if (index > -1 && index < ListBox2.Items.Count - 1)
			{
				object item = null;
				item = ListBox2.SelectedItem;
				ListBox2.Items.RemoveAt(index);
				// After the removal the list is one shorter, so inserting at index+1 lands the item
				// just after its former neighbour.
				ListBox2.Items.Insert(index + 1, item);
				ListBox2.SelectedIndex = index + 1;
			}
		}

		/// <summary>
		/// After confirmation, replaces the stored order of the current group. Every n_light_mx2
		/// row for the group is deleted, then one row is inserted per list item, with its list
		/// position (0 to n-1) as l_index.
		/// </summary>
		public void Button20_Click(System.Object sender, System.EventArgs e)
		{
			if (Module1.zmsg("更新将覆盖原有数据！是否继续！", "", 1) == System.Windows.Forms.DialogResult.OK)
			{
				string lh = "";

				try
				{
					// The group key is the text after the first '|' in Label15. With no '|', the
					// index throws and the handler returns before any database call.
					lh = Label15.Text.Split('|')[1];
				}
				catch (Exception ex)
				{
					Module1.zmsg("灯光组未选中！" + ex.Message, "", 0);
					return;
				}

				// An empty list is refused here, so the delete below never runs and the stored
				// rows stay as they were.
				if (ListBox2.Items.Count < 1)
				{

					Module1.zmsg("项目小于1！");

				}
				else
				{

					Form2.Default.runsql("delete from n_light_mx2 where bh='" + lh.Replace("'", "''") + "'");

					Module1.n_lh lhm = new Module1.n_lh();

					for (short i = 0; i <= ListBox2.Items.Count - 1; i += 1)
					{
						lhm = ListBox2.Items[i] as Module1.n_lh;

						// A runsql result below 1 counts as a failed insert. It is reported by
						// name, and the loop still goes on to insert the remaining items.
						if (Form2.Default.runsql("insert into n_light_mx2(bh,a02,l_index)values('" + lh.Trim().Replace("'", "''") + "','" + lhm.lha02.Trim().Replace("'", "''") + "','" + Convert.ToString(i) + "') ") < 1)
						{

							Module1.zmsg("失败" + lhm.lhname);

						}


					}
					Module1.zmsg("完成！");
					// Reloads the group from the database so the list shows what was actually
					// saved.
					filldata_lh(lh);


				}

			}

		}

		public void Button19_Click(System.Object sender, System.EventArgs e)
		{
			using f_text F5 = new f_text();
			F5.Text = "请输入灯光组名称";

			string name = "";

			try
			{
				// Proposes a name from the largest bh in n_light plus one; for example, a max of 4
				// gives number 5. If the query or conversion throws, the name falls back to number
				// 1.
				name = "灯光组" + (Convert.ToInt32(Form2.Default.runsql2("select max(bh) from n_light")) + 1).ToString();
			}
			catch (Exception)
			{

				name = "灯光组1";

			}

			F5.TextBox1.Text = name;
			F5.ShowDialog();


			// The non-short-circuit | evaluates both tests. The new group is taken only when the
			// text is non-empty and the dialog was not cancelled.
			if (!(F5.TextBox1.Text == "" | F5.DialogResult == System.Windows.Forms.DialogResult.Cancel))
			{

				Label15.Text = F5.Label1.Text;
				ListBox2.Items.Clear();
				fill_lh(0);
			}



		}

		/// <summary>
		/// Deletes the current group after confirmation, using the same key taken from Label15 as
		/// Button20.
		/// </summary>
		public void Button25_Click(System.Object sender, System.EventArgs e)
		{
			string bh = "";

			try
			{
				bh = Label15.Text.Split('|')[1];
			}
			catch (Exception ex)
			{
				Module1.zmsg("灯光组未选中！" + ex.Message, "", 0);
				return;
			}


			if (Module1.zmsg("确实要删除！" + Label15.Text.Split('|')[0].Trim(), "", 1) == DialogResult.OK)
			{
				string st = "delete from n_light where bh='" + bh.Trim().Replace("'", "''") + "'";

				string t = "";

				t = Convert.ToString(Form2.Default.runsql(st));
				// The row count from runsql must convert to exactly "1". Otherwise the returned
				// value itself is shown. Detail rows in n_light_mx2 are removed only after the
				// group row has gone.
				if (t == "1")
				{
					st = "delete from n_light_mx2 where bh='" + bh.Trim().Replace("'", "''") + "'";
					Form2.Default.runsql(st);
					Module1.zmsg("成功！");
					ListBox2.Items.Clear();
					fill_lh(0);
					// This reset text has no '|', so later handlers that split Label15 report no
					// selection until another group is chosen.
					Label15.Text = "第一组";
				}
				else
				{
					Module1.zmsg(t, "", 0);
				}

			}

		}

		public void Button26_Click(System.Object sender, System.EventArgs e)
		{


			string bh = "";

			try
			{
				// Label17 carries the key before '|' and a display name after it. A label without
				// '|' still yields element 0, so the default-text comparison below is what stops
				// an unselected delete.
				bh = Label17.Text.Split('|')[0];

				if (bh == "夜间灯光")
				{

					Module1.zmsg("灯光未选中！");
					return;

				}



			}
			catch (Exception)
			{
				Module1.zmsg("灯光未选中！");
				return;

			}







			if (Module1.zmsg("确实要删除！" + Label17.Text.Split('|')[1], "", 1) == DialogResult.OK)
			{
				string st = "delete from n_light_mx where a02='" + bh.Trim().Replace("'", "''") + "'";

				string t = "";

				t = Convert.ToString(Form2.Default.runsql(st));
				if (t == "1")
				{
					Module1.zmsg("成功！");
					fill_lh(1);
				}
				else
				{
					Module1.zmsg(t);
				}

			}

		}

		public void Button27_Click(System.Object sender, System.EventArgs e)
		{
			using lh_add lh = new lh_add();
			lh.Top = 50;
			lh.Left = 100;
			lh.ShowDialog();
			if (lh.DialogResult == System.Windows.Forms.DialogResult.OK)
			{


				fill_lh(1);




			}


		}

		/// <summary>
		/// Stores the play mode as setting b23 in system_set and mirrors it in Module1.lh_playmood.
		/// A -1 from runsql is reported, but the in-memory mode is still changed.
		/// </summary>
		public void ComboBox1_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
			if (ComboBox1.SelectedIndex == 0)
			{
				string st = "update system_set set set_vlues='0' where set_name='b23'";

				if (Form2.Default.runsql(st) == -1)
				{
					Module1.zmsg("失败！");
				}
				Module1.lh_playmood = 0;
			}
			else if (ComboBox1.SelectedIndex == 1)
			{
				string st = "update system_set set set_vlues='1' where set_name='b23'";

				if (Form2.Default.runsql(st) == -1)
				{
					Module1.zmsg("失败！");
				}

				Module1.lh_playmood = 1;
			}
			else
			{
				Module1.zmsg("选择错误", "重选");
			}
		}

		public void Button32_Click(System.Object sender, System.EventArgs e)
		{
			TabControl1.SelectedIndex = 0;
		}

		public void Button28_Click(System.Object sender, System.EventArgs e)
		{

			qh_tb(this.TabPage7);
			// fill_site_c returns the flagged category's a21, which becomes the filter for the
			// site buttons.
			fill_addsite(fill_site_c(ComboBox3).ToString());

	


		}

	

		/// <summary>
		/// Loads the categories with isend=1 into the combo as "a21|c_name". The row whose ismen
		/// reads "True" is selected and its a21 returned; if several are flagged, the last one
		/// wins. Example: rows (1,x,False) and (5,y,True) give "1|x" and "5|y", select index 1 and
		/// return 5. With no flag, or no rows, it returns 3.
		/// </summary>
		public static short fill_site_c(ComboBox ac)
		{

			DataTable SQ = Form2.Default.runsqltb("select a21,c_name,ismen  from site_class where isend=1 order by a21");

			if (SQ.Rows.Count >= 1)
			{
				// Items are cleared only when rows came back, so an empty result leaves the
				// previous entries in place.
				ac.Items.Clear();

				int Bswei = 3;

				for (short i = 0; i <= SQ.Rows.Count - 1; i += 1)
				{

					ac.Items.Add(Strings.Trim(Convert.ToString(SQ.Rows[i][0])) + "|" + Strings.Trim(Convert.ToString(SQ.Rows[i][1])));

					if (Strings.Trim(Convert.ToString(SQ.Rows[i][2])) == "True")
					{
						Bswei = int.Parse(Strings.Trim(Convert.ToString(SQ.Rows[i][0])));
						ac.SelectedIndex = i;
					}
				}



				return (short)Bswei;

			}
			else
			{

				Module1.zmsg("无项目信息！请添加！");

				return 3;

			}

		}

		/// <summary>
		/// Type "0" loads every site, "" returns 0 at once, and any other value loads sites whose
		/// b1 is null or equals it. Returns 1 once the panel is rebuilt and 0 when there were no
		/// rows.
		/// </summary>
		public short fill_addsite(string type)
		{

			DataTable SQ = new DataTable();

			if (type == "0")
			{

				// Both queries must keep this column order, because the loop reads the fields by
				// index 0 to 6.
				SQ = Form2.Default.runsqltb("select sitename as 名称,sitegps as 经度,sitegps2 as 纬度,sitewav as 声音,a0188,b2,sitewavtype from site  order by a0188");
			}
			else if (type == "")
			{
				return 0;
			}
			else
			{
				SQ = Form2.Default.runsqltb("select sitename as 名称,sitegps as 经度,sitegps2 as 纬度,sitewav as 声音,a0188,b2,sitewavtype from site where b1 isnull or b1='" + type.Replace("'", "''") + "' order by a0188");

			}

			if (SQ.Rows.Count >= 1)
			{

				List<System.Windows.Forms.Button> btl = new List<System.Windows.Forms.Button>();

				for (short i = 0; i <= SQ.Rows.Count - 1; i += 1)
				{

					Button bt = new Button();

					bt.Font = newfont;

					bt.Text = Strings.Trim(Convert.ToString(SQ.Rows[i][0]));

					// The Tag is built as "sitewav|a0188|b2|sitewavtype", with 0 for a null b2 or
					// type. Example: sitewav w1, a0188 12, b2 null, type 1 gives "w1|12|0|1".
					// site_click relies on this layout.
					if (Information.IsDBNull(SQ.Rows[i][5]))
					{
						bt.Tag = Strings.Trim(Convert.ToString(SQ.Rows[i][3])) + "|" + Strings.Trim(Convert.ToString(SQ.Rows[i][4])) + "|0";

					}
					else
					{
						bt.Tag = Strings.Trim(Convert.ToString(SQ.Rows[i][3])) + "|" + Strings.Trim(Convert.ToString(SQ.Rows[i][4])) + "|" + Strings.Trim(Convert.ToString(SQ.Rows[i][5]));

					}

					if (!Information.IsDBNull(SQ.Rows[i][6]))
					{
						bt.Tag = Convert.ToString(bt.Tag) + ("|" + Strings.Trim(Convert.ToString(SQ.Rows[i][6])));

					}
					else
					{
						bt.Tag = Convert.ToString(bt.Tag) + "|0";
					}



					bt.Width = 75;
					bt.Height = 35;
					// The colour follows b2 from 4 down to 1. A null b2 converts to "" and keeps
					// the default colour, like any other value.
					if (Strings.Trim(Convert.ToString(SQ.Rows[i][5])) == "4")
					{
						bt.BackColor = Color.LightCoral;
					}
					else if (Strings.Trim(Convert.ToString(SQ.Rows[i][5])) == "3")
					{
						bt.BackColor = Color.Wheat;
					}
					else if (Strings.Trim(Convert.ToString(SQ.Rows[i][5])) == "2")
					{
						bt.BackColor = Color.Transparent;
					}
					else if (Strings.Trim(Convert.ToString(SQ.Rows[i][5])) == "1")
					{
						bt.BackColor = Color.White;

					}

					bt.Click += this.site_click;
					btl.Add(bt);
				}

				// The old buttons are disposed, which also takes them off the panel.
				while (Panel9.Controls.Count > 0)
				{
					Panel9.Controls[0].Dispose();
				}
				putbuton(Panel9, btl, 75, 35, 5, 5);

				return 1;
			}
			else
			{
				// With no rows, the old buttons stay on Panel9 because the clearing loop above is
				// skipped.
				Module1.zmsg("无站点！请添加！");

				return 0;

			}
		}


		/// <summary>
		/// Sets Label19 to "name|a0188" and picks the ComboBox2 index from b2, using 0 for anything
		/// other than 1 to 4. When the index changes, WinForms raises
		/// ComboBox2_SelectedIndexChanged, which writes that b2 back and rebuilds the panel.
		/// </summary>
		public void site_click(System.Object sender, System.EventArgs e)
		{
			Label19.Text = ((System.Windows.Forms.Button)sender).Text + "|" + ((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[1];

			if (Strings.Trim(((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[2]) == "1")
			{
				ComboBox2.SelectedIndex = 1;
			}

			else if (Strings.Trim(((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[2]) == "2")
			{
				ComboBox2.SelectedIndex = 2;

			}
			else if (Strings.Trim(((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[2]) == "3")
			{
				ComboBox2.SelectedIndex = 3;
			}
			else if (Strings.Trim(((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[2]) == "4")
			{
				ComboBox2.SelectedIndex = 4;
			}
			else
			{
				ComboBox2.SelectedIndex = 0;
			}

			// The first Tag field is sitewav; when it is empty, nothing is played.
			string fl = ((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[0];

			if (string.IsNullOrEmpty(fl))
			{

				Module1.zmsg("未选中！");
			}
			else
			{

				// A sitewavtype of "1" sends the text to Module1.t_pl. Any other type plays the
				// file named fl.wav from the sound folder under apppath.
				if (((System.Windows.Forms.Button)sender).Tag.ToString().Split('|')[3] == "1")
				{

					Module1.t_pl(fl, 0);

				}
				else
				{

					newsound.playwav(apppath + "\\sound\\" + fl + ".wav", 0);

				}
			}
		}



		/// <summary>
		/// Reuses the lh_add dialog to add a site, retitling it and hiding the light-only controls.
		/// On OK, the panel is refreshed with the category key before '|' in ComboBox3.
		/// </summary>
		public void Button31_Click(System.Object sender, System.EventArgs e)
		{
			using lh_add lh = new lh_add();

			lh.Text = "新增站点";
			lh.Label8.Text = "站点名称";
			lh.Label5.Text = "站点WAV";
			lh.Label6.Visible = false;
			lh.TextBox5.Visible = false;
			lh.Top = 50;
			lh.Left = 100;
			lh.Button14.Visible = false;
			lh.Button19.Visible = false;
			lh.Button7.Visible = false;
			lh.Button8.Visible = false;
			lh.TextBox1.Visible = false;
			lh.ShowDialog();

			if (lh.DialogResult == DialogResult.OK)
			{
				fill_addsite(ComboBox3.Text.Split('|')[0]);
			}
		}

		public void Button30_Click(System.Object sender, System.EventArgs e)
		{

			

			if (Label19.Text.Trim() == "站点")
			{

				Module1.zmsg("未选中！");
				return;

			}



			// Label19's default text has no '|', but the check above returns before these splits
			// can be reached.
			if (Module1.zmsg("确实要删除！" + Label19.Text.Split('|')[0].Trim(), "", 1) == DialogResult.OK)
			{
				string st = "delete from site where a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'";

				string t = "";

				t = Convert.ToString(Form2.Default.runsql(st));
				if (t == "1")
				{

					// The dependent rows in judge_auto, site_judge and site_time are removed only
					// when the site delete returned exactly 1.
					Form2.Default.runsql("delete from judge_auto where a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'");

					Form2.Default.runsql("delete from site_judge where site_bh='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'");
					Form2.Default.runsql("delete from site_time where a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'");
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}
				else
				{
					Module1.zmsg(t);
				}

			}
		}





		public void Button34_Click(System.Object sender, System.EventArgs e)
		{
			judge j = new judge();
			j.ShowDialog();
		}

		public void ComboBox2_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
			if (Label19.Text.Trim() == "站点")
			{
				Module1.zmsg("未选中！");
				return;

			}

			// Indexes 1 to 4 write b2 as the same digit and enable Button35. Any other index
			// writes '0' and disables it. Each successful update rebuilds the panel.
			if (ComboBox2.SelectedIndex == 1)
			{
				Button35.Enabled = true;
				if ((Form2.Default.runsql("update site set b2='1' where  a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'") == -1))
				{
					Module1.zmsg("失败" + Label19.Text.Split('|')[0].Trim());

				}
				else
				{
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}





			}
			else if (ComboBox2.SelectedIndex == 2)
			{

				// The warning does not stop the save; b2 is still set to '2' below.
				if (Label19.Text.Split('|')[0].Trim() != "夜间灯光")
				{
					Module1.zmsg("仍然保存，名称最好是夜间灯光！");

				}


				Button35.Enabled = true;
				if ((Form2.Default.runsql("update site set b2='2' where  a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'") == -1))
				{
					Module1.zmsg("失败" + Label19.Text.Split('|')[0].Trim());

				}
				else
				{
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}
			}


			else if (ComboBox2.SelectedIndex == 3)
			{
				Button35.Enabled = true;
				if ((Form2.Default.runsql("update site set b2='3' where  a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'") == -1))
				{
					Module1.zmsg("失败" + Label19.Text.Split('|')[0].Trim());

				}
				else
				{
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}


			}
			else if (ComboBox2.SelectedIndex == 4)
			{
				Button35.Enabled = true;
				if ((Form2.Default.runsql("update site set b2='4' where  a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'") == -1))
				{
					Module1.zmsg("失败" + Label19.Text.Split('|')[0].Trim());

				}
				else
				{
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}

			}
			else
			{
				Button35.Enabled = false;

				if ((Form2.Default.runsql("update site set b2='0' where  a0188='" + Label19.Text.Split('|')[1].Trim().Replace("'", "''") + "'") == -1))
				{
					Module1.zmsg("失败" + Label19.Text.Split('|')[0].Trim());

				}
				else
				{
					fill_addsite(ComboBox3.Text.Split('|')[0]);
				}


			}



		}

		public void Button35_Click(System.Object sender, System.EventArgs e)
		{



			if (Label19.Text.Trim() == "站点")
			{

				Module1.zmsg("未选中！");
				return;

			}

			string Sase = "";

			// Checks sqlite_master for a site_time table. A count of "0" means the table is
			// absent, and the scheduling dialogs are not opened.
			Sase = Form2.Default.runsql2("SELECT COUNT(*) FROM sqlite_master where type='table' and name='site_time'").ToString();

			if (Sase == "0")
			{

				Module1.zmsg("失败,此功能需要先升级数据库文件‘按时播报’！");

				return;

			}



			// The dialog is chosen by ComboBox2's display text rather than its index. The panel is
			// refreshed after either dialog closes, whatever its result.
			if (ComboBox2.Text == "自动结束")
			{
				using site_zdwc zdw = new site_zdwc();
				zdw.label4.Text = Label19.Text;
				zdw.ShowDialog();
				fill_addsite(ComboBox3.Text.Split('|')[0]);


			}
			else
			{

				using site_time st = new site_time();

				st.Label19.Text = Label19.Text;

				if (ComboBox2.Text == "按时播报")
				{
					st.Text = "按时播报设置";
					st.label4.Text = "1";
				}
				else if (ComboBox2.Text == "随机播报")
				{
					st.Text = "随机设置";
					st.Panel1.Visible = false;
				}
				else
				{
					st.Text = "夜间灯光设置";
					st.Panel1.Visible = true;

				}

				st.ShowDialog();
				fill_addsite(ComboBox3.Text.Split('|')[0]);

			}
		}







		/// <summary>
		/// Opens site_chang with the selected site's a0188 in Label3. Any exception from the split,
		/// the dialog or the refresh is swallowed, so a failure leaves no message.
		/// </summary>
		public void Button36_Click(System.Object sender, System.EventArgs e)
		{

			if (Label19.Text.Trim() == "站点")
			{

				Module1.zmsg("未选中！");
				return;

			}

			
			using site_chang sc = new site_chang();
			sc.Left = 100;
			sc.Top = 50;

			sc.Button7.Visible = false;
			sc.Button8.Visible = false;
			sc.TextBox1.Visible = false;
			try
			{
				sc.Label3.Text = Label19.Text.Split('|')[1];
				sc.ShowDialog();
				fill_addsite(ComboBox3.Text.Split('|')[0]);
			}
			catch (Exception)
			{
			}
		}




	}
}
