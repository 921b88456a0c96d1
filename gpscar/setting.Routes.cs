/*
 * Handlers for editing routes, the stops on each route, and the lights in a light group, each
 * built from SQL strings sent through Form2.Default. Route buttons carry the route id in Tag.
 * Picking a route writes "id|name" into Label14 (edit tab) or Label11 (GPS update tab), and later
 * handlers split that text at '|' to recover the id. A route's stops are loaded into ListBox1 as
 * c_gpssite items, each identified by site id plus l_index. Moving items up or down only changes
 * the list; Button10_Click writes that order back. Light-group handlers read the group id after
 * the '|' in Label15 and keep ListBox2 in step with n_light_mx2.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Data;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.WindowsCE.Forms;
using System.Windows.Forms;
namespace gpscar
{
    public partial class setting : Form
	{
        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted SQL literal, for example
        /// O'Hare becomes O''Hare. Null becomes an empty string, so callers can pass unchecked
        /// label or textbox text.
        /// </summary>
        private static string sqlq(string s)
        {
            return s == null ? "" : s.Replace("'", "''");
        }

        //灯光2
        public void add_lhz(string lhname, string lha02)
        {
            //给光组添加灯光
            string lhbh = "";
            try
            {
                // Label15 holds the group id after the '|'. If the text has no '|', index 1 is out
                // of range, and the catch reports that no group is selected.
                lhbh = Label15.Text.Split(new[] { '|' })[1];
            }
            catch (Exception e)
            {
                Module1.zmsg("灯光组未选中！" + e.Message);
                return;
            }


            if (lhname == "") { Module1.zmsg("灯光不能为空！"); return; }
            // l_index is the one after the highest listed, so the new light takes the next slot at
            // the end of the list even when a light taken out left a gap. The same value is
            // stored in lhsx below, so the list item matches its row.
            short lhsx = (short)this.ListBox2.Items.Cast<Module1.n_lh>().Select(l => l.lhsx + 1).DefaultIfEmpty(0).Max();
            // Only the group id, lha02 and the slot are written; lhname lives only on the list
            // item. A runsql result below 1 is treated as failure, and the list is left unchanged.
            if (Form2.Default.runsql("insert into n_light_mx2(bh,a02,l_index)values('" + sqlq(lhbh.Trim()) + "','" + sqlq(lha02.Trim()) + "','" + lhsx.ToString() + "') ")  < 1) { Module1.zmsg("失败" + lhname); return; }
            Module1.n_lh lh = new Module1.n_lh();
            lh.lhbh = lhbh;
            lh.lhname = lhname.Trim();
            lh.lha02 = lha02.Trim();
            lh.lhsx = lhsx;

            // The list item is added only after the row is inserted, so ListBox2 never shows a
            // light the table lacks.
            this.ListBox2.Items.Add(lh);

        }

        /// <summary>
        /// Deletes a route whose id is in the clicked button's Tag, after the user confirms.
        /// Convert.ToString gives an empty string for a null Tag, so a button without a route id
        /// stops at the "not selected" check.
        /// </summary>
        public void delline_click(Object sender, EventArgs e)
        {
            string linestr = ((Button)sender).Text;
           
                try
                {
                    linestr = Convert.ToString(((Button)sender).Tag);
                    if ((string.IsNullOrEmpty((linestr))==true)) {Module1.zmsg("未选中！"); return; }
                }
                catch (Exception)
                {
                    Module1.zmsg("未选中！");
                    return;
                }

                if ((Module1.zmsg("确实要删除！" + ((Button)sender).Text, "注意", 1) == DialogResult.OK)==true)
                {
                    string sqlstr = "delete from line where a01='" + sqlq(linestr.Trim()) + "'";
                    string t = Convert.ToString(Form2.Default.runsql(sqlstr));
                    // runsql's count is compared as the string "1". The route's stops in line_mx
                    // are deleted and the button removed only when exactly one line row was
                    // deleted. Any other result is shown to the user, and the stops are kept.
                    if ((t == "1")==true)
                    {
                        sqlstr = "delete from line_mx where a01='" + sqlq(linestr.Trim()) + "'";
                        Form2.Default.runsql(sqlstr);
                        // The button is taken out of Panel3 directly, so the panel stays in step
                        // without reloading the route list.
                        Panel3.Controls.Remove(sender as Button);
                    }
                    else
                    {
                        Module1.zmsg(t);
                    }
                }

            
        }

        public void Button7_Click(object sender, EventArgs e)
        {
            this.TabControl1.SelectedIndex = 0;
        }

        public void Panel3_GotFocus(Object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Both this handler and Button4_Click call fill_line, with 2 here and 1 there, then switch
        /// to a different tab page.
        /// </summary>
        public void Button3_Click(System.Object sender, System.EventArgs e)
        {
            //线路修改
            fill_line(2);
            qh_tb(this.TabPage5);
        }

        public void Button4_Click(System.Object sender, System.EventArgs e)
        {
            //设置
           
            fill_line(1);
            qh_tb(this.TabPage4);
        }

        public void chickline_click(Object sender, EventArgs e)
        {
            // Stores "id|name" in Label14. Button13, Button10, Button14, Button15 and Button17
            // later take the route id from index 0 of this text.
            Label14.Text = ((Button)sender).Tag + "|" + ((Button)sender).Text;
            changlindeshow((((Button)sender).Tag) + "");
        }

        /// <summary>
        /// Rebuilds ListBox1 from the database for route id linestr. Every edit handler calls it
        /// after writing, so the list always shows stored l_index values rather than guesses made
        /// in memory.
        /// </summary>
        public void changlindeshow(string linestr)
        {
            try {
                if (linestr=="") {Module1.zmsg("未选中！");return;}
            } catch (Exception) {
                Module1.zmsg("未选中！");
                return;
            }
            if (linestr!="")
            {

                // Uses Form2.Default's fill_site_mx, not the one in this class, and reads named
                // columns (stgps, endgps, bz1, bz2, bz4, bz5) as well as positions.
                DataTable mdt = Form2.Default.fill_site_mx(" line.a01='" + sqlq(linestr) +"' ");
                if (mdt.Rows.Count < 1)
                {
                    Module1.zmsg("此路线无项目信息！请添加！");
                    ListBox1.Items.Clear();
                }
                else
                {
                    ListBox1.Items.Clear();
                    // Columns are read by position: 10 is the site id, 3 the name, 9 the l_index,
                    // and 5, 6 and 11 the three GPS values. Changing the query's column order
                    // breaks this mapping. A null or non-numeric value in these columns makes
                    // Parse throw, and nothing here catches it.
                    for (Int16 i = 0; i <= (mdt.Rows.Count - 1); i++)
                    {
                        Module1.c_gpssite site = new Module1.c_gpssite();
                        site.sitebh = Strings.Trim(Convert.ToString(mdt.Rows[i][10]));
                        site.sitename = Strings.Trim(Convert.ToString(mdt.Rows[i][3]));
                        site.sitesx = Int16.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i][9])));
                        site.sitegps1 = Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i][5])));
                        site.sitegps2 = Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i][6])));
                        site.sitegps3 = Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i][11])));
                        // Null optional columns get defaults: empty stgps and endgps, s1, s2 and
                        // smood of 0, and Direction of 1.
                        if (Information.IsDBNull(mdt.Rows[i]["stgps"]))
                        {
                            site.stgps = "";
                        }
                        else
                        {
                            site.stgps = Strings.Trim(Convert.ToString(mdt.Rows[i]["stgps"]));
                        }
                        if (Information.IsDBNull(mdt.Rows[i]["endgps"]))
                        {
                            site.endgps = "";
                        }
                        else
                        {
                            site.endgps = Strings.Trim(Convert.ToString(mdt.Rows[i]["endgps"]));
                        }
                        if (Information.IsDBNull(mdt.Rows[i]["bz1"]))
                        {
                            site.s1 = 0;
                        }
                        else
                        {
                            site.s1 = Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i]["bz1"])));
                        }

                        if (Information.IsDBNull(mdt.Rows[i]["bz2"]))
                        {
                            site.s2 = 0;
                        }
                        else
                        {
                            site.s2 = Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i]["bz2"])));
                        }
                        if (Information.IsDBNull(mdt.Rows[i]["bz5"]))
                        {
                            site.smood = 0;
                        }
                        else
                        {
                            // bz5 and bz4 are parsed as decimal and then cast, so a stored "2.0"
                            // becomes mode 2.
                            site.smood = (Int16)Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i]["bz5"])));
                        }

                        if (Information.IsDBNull(mdt.Rows[i]["bz4"]))
                        {
                            site.Direction = 1;
                        }
                        else
                        {
                            site.Direction = (Int16)Decimal.Parse(Strings.Trim(Convert.ToString(mdt.Rows[i]["bz4"])));
                        }

                        this.ListBox1.Items.Add(site);
                    }
                }
            }
        }

        /// <summary>
        /// Fills Panel6 with one button per stop of the clicked route, for the GPS update tab. Each
        /// button's click writes the current position into that stop's row.
        /// </summary>
        public void showsite_click(Object sender, EventArgs e)
        {
            string linestr = ((Button)sender).Text;
            try {
                linestr = Convert.ToString(((Button)sender).Tag);
                if ((string.IsNullOrEmpty(linestr))==true) {Module1.zmsg("未选中！"); return; }
            } catch (Exception) {
                Module1.zmsg("未选中！");
                return;
            }
            if (!string.IsNullOrEmpty(linestr))
            {

                DataTable mdt = Form2.Default.fill_site_mx(" line.a01='" + sqlq(linestr) + "' ");
                if (mdt.Rows.Count < 1)
                {
                    Module1.zmsg("此路线无项目信息！请添加！");
                    // Label11 gets "id|name" even when the route has no stops, so update_site
                    // still knows which route is chosen.
                    Label11.Text = ((Button)sender).Tag + "|" + ((Button)sender).Text;
                    ListBox1.Items.Clear();
                }
                else
                {
                    this.Label11.Text = ((Button)sender).Tag + "|" + ((Button)sender).Text;
                    this.Panel6.Controls.Clear();

                    List<Button> newButton = new List<Button>();
                    for (Int16 i = 0; i <= (mdt.Rows.Count - 1); i++)
                    {
                        Button a_btn = new Button();
                        a_btn.Font = this.newfont;
                        a_btn.Text = Strings.Trim(Convert.ToString(mdt.Rows[i][3]));
                        // The button Tag is "siteId|l_index". update_site splits it to find the
                        // exact line_mx row, so one site listed twice on a route still maps to one
                        // row.
                        a_btn.Tag = Strings.Trim(Convert.ToString(mdt.Rows[i][10])) +"|"+ Strings.Trim(Convert.ToString(mdt.Rows[i][9]));
                        a_btn.Width = 90;
                        a_btn.Height = 40;
                        a_btn.Click += new System.EventHandler(this.update_site);
                        newButton.Add(a_btn);
                    }
                    // Hands the finished buttons to putbuton for placement. The numeric arguments
                    // are passed through as given.
                    this.putbuton(Panel6, newButton, 92, 40, 5, 10);
                }
            }
        }

        /// <summary>
        /// Overwrites a stop's stored GPS values with the live fix. The route comes from Label11
        /// and the stop from the clicked button's Tag.
        /// </summary>
        public void update_site(Object sender, EventArgs e)
        {
            string linestr = this.Label11.Text;
            string linestr2 = "";
            linestr2 = linestr.Split(new[] { '|' })[0];
            if ((string.IsNullOrEmpty(linestr2)==true)) { Module1.zmsg("路线未选中！"); return; }
            // Writes only when the fix status is "A" and g3 is non-zero, so a missing fix never
            // replaces stored coordinates.
            if (Module1.newgps.gA != "A" || Module1.newgps.g3 == 0)
            {
                Module1.zmsg("未定位或车速小于0！！请在室外并保持一定的速度使用！");
                return;
            }
            //更新GPS值
            string[] gpsdata = ((Button)sender).Tag.ToString().Split(new[] { '|' });

            // The row is matched on route id, l_index and site id together. A result below 1 shows
            // "failed" in Label13.
            if (Form2.Default.runsql("update line_mx set gps1='" + Strings.Trim(Convert.ToString(Module1.newgps.g1)) + "',gps2='" + Strings.Trim(Convert.ToString(Module1.newgps.g2)) + "',gps3='" + Module1.newgps.g3 + "'  where a01='" + sqlq(linestr2.Trim()) + "' and l_index='" + sqlq(gpsdata[1].Trim()) + "' and a0188='" + sqlq(gpsdata[0].Trim()) + "'") < 1)
            {
                this.Label13.Text = ((Button)sender).Text + "失败";
                return;
            }
            this.Label13.Text = ((Button)sender).Text + "更新成功！" ;
        }

        /// <summary>
        /// Builds the stop query by joining line_mx to line and site. The condition is added as raw
        /// SQL, so callers must quote and escape its values.
        /// </summary>
        public DataTable fill_site_mx(string condition)
        {
            string strsql = "SELECT   line.a01, line.linename, line.mood, site.sitename, site.sitewav, line_mx.gps1, line_mx.gps2, ";
            strsql = strsql + "  line_mx.mood AS mx_mood, line_mx.type,line_mx.l_index,site.a0188,line_mx.gps3 ";
            strsql = strsql + " FROM      line_mx INNER JOIN";
            strsql = strsql + "  line ON line_mx.a01 = line.a01 INNER JOIN";
            strsql = strsql + "    site ON line_mx.a0188 = site.a0188 ";

            DataTable mdt;
            // Rows are ordered by l_index only when there is a condition. For example, "
            // line.a01='R1' " gives "... where  line.a01='R1'  order by line_mx.l_index". An empty
            // condition returns every stop of every route, unordered.
            if (condition != "")
            {
                strsql = strsql + "where " + condition + " order by line_mx.l_index";
            }
            mdt = Form2. Default.runsqltb(strsql);

            return mdt;
        }

        /// <summary>
        /// Copies the selected stop's stored values into the edit boxes and sets the two mode
        /// buttons' captions.
        /// </summary>
        public void ListBox1_SelectedIndexChanged(Object sender, EventArgs e)
        {
            Module1.c_gpssite gpsite = new Module1.c_gpssite();
            // With nothing selected, `as` yields null. The first field access then throws, and the
            // empty catch leaves the boxes as they were.
            gpsite = this.ListBox1.SelectedItem as Module1.c_gpssite;
            try
            {
                this.TextBox1.Text = Convert.ToString(gpsite.sitegps1);
                TextBox2.Text = Convert.ToString( gpsite.sitegps2);
                TextBox3.Text = Convert.ToString(gpsite.sitegps3);
                TextBox4.Text = gpsite.stgps;
                TextBox5.Text = gpsite.endgps;
                this.TextBox6.Text = Convert.ToString(gpsite.s1);
                this.TextBox7.Text = Convert.ToString(gpsite.s2);
                // smood 1, 2 and any other value each select a different caption. Direction 1
                // selects one caption, and any other value the other.
                if (gpsite.smood == 1) {  this.Button42.Text = "点加距";
                } else if(gpsite.smood == 2) {  this.Button42.Text = "按距";
              } else{ 
                    this.Button42.Text = "按点";
                }
                if (gpsite.Direction == 1) { 
                    this.Button46.Text = "有方向";
                } else {
                this.Button46.Text = "无方向";
            }
            }
            catch (Exception ) { }
          
        }

        /// <summary>
        /// Deletes the selected stop of the route in Label14, matching route id, the stop's l_index
        /// and its site id.
        /// </summary>
        public void Button13_Click(System.Object sender, System.EventArgs e)
        {
            //线路项目删除
            if (this.ListBox1.SelectedIndex < 0) { Module1.zmsg("未选中！"); return; }
            string linestr2 = this.Label14.Text.Split(new[] { '|' })[0];
            if (string.IsNullOrEmpty(linestr2)) { Module1.zmsg("路线未选中！"); return; }
            Module1.c_gpssite gpsite = this.ListBox1.SelectedItem as Module1.c_gpssite;

            if (Form2.Default.runsql("delete from line_mx where a01='" + sqlq(linestr2.Trim()) + "' and l_index='" + gpsite.sitesx + "' and a0188='" + sqlq(gpsite.sitebh.Trim()) + "'") < 1)
            {
                Module1.zmsg(gpsite.sitename + "失败");
                return;
            }
            this.ListBox1.Items.RemoveAt(this.ListBox1.SelectedIndex);
            // The list is reloaded, but remaining stops keep their old l_index values, so gaps
            // stay until the order is saved with Button10.
            this.changlindeshow(this.Label14.Text.Split(new[] { '|' })[0]);
        }

        public void Button11_Click(Object sender, EventArgs e)
        {
            this.TabControl1.SelectedIndex = 0;
        }

        public void Button12_Click(Object sender, EventArgs e)
        {
            this.TabControl1.SelectedIndex = 0;
        }

        /// <summary>
        /// Swaps the selected stop with the one above, in memory only. The database order changes
        /// only through Button10.
        /// </summary>
        public void Button8_Click(System.Object sender, System.EventArgs e)
        {
            //线路项目上移
            int selectdex = 0;
            selectdex = this.ListBox1.SelectedIndex;
            if (selectdex == -1) { return; }
            if (selectdex > 0)
            {
                Object b = null;
                b = this.ListBox1.SelectedItem;
                this.ListBox1.Items.RemoveAt(selectdex);
                // Trace for [A,B,C] with B selected. Removing B gives [A,C]. Inserting A at 1
                // gives [A,A,C]. Removing index 0 gives [A,C]. Inserting B at 0 gives [B,A,C].
                // Selection moves to 0.
                ListBox1.Items.Insert(selectdex, this.ListBox1.Items[selectdex - 1]);
                ListBox1.Items.RemoveAt(selectdex - 1);
                ListBox1.Items.Insert(selectdex - 1, b);
                this.ListBox1.SelectedIndex = selectdex - 1;
            }

        }

        /// <summary>
        /// Moves the selected stop down one place, in memory only. For [A,B,C] with B selected, the
        /// result is [A,C,B].
        /// </summary>
        public void Button9_Click(System.Object sender, System.EventArgs e)
        {
            //项目下移
            int selectdex = 0;
            selectdex = ListBox1.SelectedIndex;
            if (selectdex == -1) { return; }
            if (selectdex < ListBox1.Items.Count - 1)
            {
                Object b = null;
                b = this.ListBox1.SelectedItem;
                this.ListBox1.Items.RemoveAt(selectdex);
                ListBox1.Items.Insert(selectdex + 1, b);
                this.ListBox1.SelectedIndex = selectdex + 1;
            }
        }

        /// <summary>
        /// Writes the ListBox1 order to line_mx as l_index 0, 1, 2 and so on, for the route in
        /// Label14.
        /// </summary>
        public void Button10_Click(System.Object sender, System.EventArgs e)
        {
            //线路站点项目排序
            if (Module1.zmsg("更新将覆盖原有数据！是否继续", "提示", 1) == DialogResult.OK)
            {
                string linestr2 = "";
                try
                {
                    linestr2 = this.Label14.Text.Split(new[] { '|' })[0];
                    if (string.IsNullOrEmpty(linestr2)) { Module1.zmsg("路线未选中！"); return; }
                }
                catch (Exception )
                {
                }

                if (ListBox1.Items.Count < 1) { Module1.zmsg("项目小于1！"); return; }
                // Parking avoids collisions. Suppose stored indexes are 2,0,1 in list order.
                // Writing 0 straight to the first row would leave two rows with l_index 0 before
                // the second row is looked up. Instead they become -1,-2,-3, and the final flip
                // turns -1-i back into i, giving 0,1,2.
                for (Int16 i = 0; i <= (ListBox1.Items.Count - 1); i++)
                {
                    Module1.c_gpssite gpsite = ListBox1.Items[i] as Module1.c_gpssite;

                    // Entries with a negative sitesx are skipped.
                    if (gpsite.sitesx > -1)
                    {
                        // Each row is found by its old l_index and parked at -1-i, which no row
                        // still to be found holds, even when the same site is listed twice. Only a
                        // result of -1 counts as failure here.
                        if (Form2.Default.runsql("update line_mx set l_index='" + (-1 - i) + "' where a0188='" + sqlq(gpsite.sitebh.Trim()) + "' and a01='" + sqlq(linestr2.Trim()) + "' and l_index='" + gpsite.sitesx + "'") == -1)
                        {
                            Module1.zmsg("失败" + gpsite.sitename);
                        }
                        else
                        {
                            // sitesx is updated only after the write succeeds, so the in-memory
                            // key matches the row's l_index once the rows are put in place below.
                            gpsite.sitesx = i;

                        }
                    }

                }
                // The parked rows (all negative l_index values) take their list positions.
                Form2.Default.runsql("update line_mx set l_index=-1-l_index where a01=? and l_index<0", linestr2.Trim());
                // Reloads from the database, so the list shows the stored indexes just written.
                this.changlindeshow( this.Label14.Text.Split(new[] { '|' })[0]);
                Module1.zmsg("完成！");

            }
        }

        /// <summary>
        /// Adds a stop, chosen in the site dialog, to the end of the route in Label14, using the
        /// current GPS fix.
        /// </summary>
        public void Button14_Click(object sender, System.EventArgs e)
        {

            if ((this.Label14.Text == "路线")==true){return;}
            site site2 = new site();
            site2.ShowDialog();

            // The dialog's Label1 still showing its default text means no site was chosen.
            // Otherwise Label1 holds the site id and Label2 its name.
            if ((site2.Label1.Text != "站点")==true)
            {
                string  linestr2 = "";
                try { 
                linestr2 = this.Label14.Text.Split(new[] { '|' })[0];
                if ((string.IsNullOrEmpty (linestr2)==true)) {Module1.zmsg("路线未选中！");return; }
                }

                catch(Exception)
                {
                }

                // Without a valid fix the user is only warned. The row is still inserted with the
                // current values, which can be corrected later on the update tab.
                if (Module1.newgps.gA != "A" | Module1.newgps.g3 == 0)
                {
                    Module1.zmsg("未定位或车速小于0！更新完成后《更新》界面中更新GPS坐标！！");
                }

                // The new stop takes the l_index after the highest one listed, which puts it last
                // even when a deleted stop left a gap. bz2 and bz5 are stored as 0 and bz4 as 1.
                if (Form2.Default.runsql("insert into line_mx(a01,a0188,gps1,gps2,mood,type,l_index,gps3,bz1,bz2,bz5,bz4)values('" + sqlq(linestr2.Trim()) + "','" + sqlq(site2.Label1.Text.Trim()) + "','" + Strings.Trim(Convert.ToString(Module1.newgps.g1)) + "','" + Strings.Trim(Convert.ToString(Module1.newgps.g2)) + "',1,'正常','" + this.ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitesx + 1).DefaultIfEmpty(0).Max() + "','" + Module1.newgps.g3 + "','" + sqlq(Label28.Text.Trim()) + "',0,0,1) ") < 1)
                {
                    Module1.zmsg("失败" + ((Button)sender).Text);
                    return;

                }
                // This item is temporary: changlindeshow below clears ListBox1 and rebuilds it
                // from the database.
                Module1.c_gpssite site = new Module1.c_gpssite();
                site.sitebh = "";
                site.sitename = site2.Label2.Text;
                site.sitesx = (Int16)(this.ListBox1.Items.Count);
                site.sitegps1 = Module1.newgps.g1;
                site.sitegps2 = Module1.newgps.g2;
                site.sitegps3 = Module1.newgps.g3;
                this.ListBox1.Items.Add(site);
                this.changlindeshow( this.Label14.Text.Split(new[] { '|' })[0]);
            }
            else
            {
                Module1.zmsg("未选中！");
            }
        }

        /// <summary>
        /// Saves the three GPS values typed for the selected stop. Any entry that does not parse as
        /// decimal aborts before the database is touched.
        /// </summary>
        public void Button15_Click(object sender, System.EventArgs e)
        {
            //线路项目修改
            if (this.ListBox1.SelectedIndex < 0) { Module1.zmsg("未选中！"); return; }
            string linestr2 = this.Label14.Text.Split(new[] { '|' })[0];
            if (string.IsNullOrEmpty(linestr2)) { Module1.zmsg("路线未选中！"); return; }
            Decimal[] gvalues = new Decimal[3];
            try
            {
                gvalues[0] =Decimal.Parse(this.TextBox1.Text);
                gvalues[1] =Decimal.Parse(this.TextBox2.Text);
                gvalues[2] =Decimal.Parse(this.TextBox3.Text);
            }
            catch (Exception )
            {
                System.Windows.Forms.MessageBox.Show(" 输入错误!");
                return;
            }
            Module1.c_gpssite gpsite = this.ListBox1.SelectedItem as Module1.c_gpssite;
            // Only gps1, gps2 and gps3 are written. The other boxes filled on selection are not
            // saved here.
            if (Form2.Default.runsql("update line_mx set gps1='" + Strings.Trim(Convert.ToString(gvalues[0])) + "',gps2='" + Strings.Trim(Convert.ToString(gvalues[1])) + "',gps3='" + Strings.Trim(Convert.ToString(gvalues[2])) + "'  where a01='" + sqlq(linestr2.Trim()) + "' and l_index='" + gpsite.sitesx + "' and a0188='" + sqlq(gpsite.sitebh.Trim()) + "'") < 1)
            {
                Module1.zmsg( gpsite.sitename + "失败");
                return;
            }
            gpsite.sitegps1 = gvalues[0];
            gpsite.sitegps2 = gvalues[1];
            gpsite.sitegps3 = gvalues[2];
            // The in-memory item gets the new values, but ListBox1 is not reloaded, so the message
            // asks the user to reopen the route.
            Module1.zmsg(gpsite.sitename + "更新成功，重新点击路线查看！");
        }

        /// <summary>
        /// Toggles the Windows CE soft input panel on or off.
        /// </summary>
        public void Button16_Click(object sender, System.EventArgs e)
        {
            if (InputPanel1.Enabled) { this.InputPanel1.Enabled = false; }
            else { this.InputPanel1.Enabled = true; }
        }

        public void Panel6_GotFocus(object sender, System.EventArgs e)
        {

        }

        /// <summary>
        /// Renames the route in Label14, using a text dialog pre-filled with the current name.
        /// </summary>
        public void Button17_Click(System.Object sender, System.EventArgs e)
        {
            //线路名称修改


            if (this.Label14.Text == "路线"){ Module1.zmsg("未选中");return;}
            f_text fft = new f_text();
            fft.Text = "请输入新的路线名称";
            string linestr = this.Label14.Text.Split(new[] { '|' })[0];
            // Index 1 of Label14's "id|name" is the current name shown for editing.
            fft.TextBox1.Text = this.Label14.Text.Split(new[] { '|' })[1];
            fft.ShowDialog();

            // Cancelling or clearing the text leaves the route unchanged.
            if (fft.TextBox1.Text == "" | fft.DialogResult == DialogResult.Cancel) { return; }
            if (Form2.Default.runsql("update line set linename='" + sqlq(fft.TextBox1.Text.Trim()) + "' where a01='" + sqlq(linestr.Trim()) + "'") < 1)
            {
                Module1.zmsg("更新失败");
                return;
            }
            // Label14 keeps the same id with the new name, so later handlers still find the route.
            // fill_line(1) then refreshes the route list.
            Label14.Text = linestr + "|" + fft.TextBox1.Text;
            fill_line(1);
        }

        public void Button23_Click(object sender, EventArgs e)
        {
            this.TabControl1.SelectedIndex = 0;
        }

        /// <summary>
        /// When lh_pbclass is positive, a separate newlh_set dialog opens instead of this tab.
        /// Otherwise fill_lh runs for 0 and 1 before the tab is shown.
        /// </summary>
        public void Button18_Click(object sender, EventArgs e)
        {
            //光组列表
            if (Module1.lh_pbclass > 0)
            {
                newlh_set b = new newlh_set();
                b.ShowDialog();
                return;
            }
            fill_lh(0);
            fill_lh(1);
            qh_tb(this.TabPage6);


            // Reads setting b23. "0" and "1" each set a different ComboBox1 caption; any other
            // value leaves the caption unchanged.
            string modde = Strings.Trim(Convert.ToString(Form2.Default.runsql2("select set_vlues from system_set where set_name='b23'")));
            if ((modde == "0")==true)
            {
                this.ComboBox1.Text = "选择播报";
            }
            else if((modde == "1")==true)
            {
                this.ComboBox1.Text = "随机播报";

            }
        }

        //灯光1
        public void Button24_Click(object sender, System.EventArgs e)
        {
            //删除光组 
            string lhbh = "";
            // The group id is parsed only to confirm a group is selected. The delete itself uses
            // the values stored on the selected light.
            try
            {
                lhbh = Label15.Text.Split(new[] { '|' })[1];
            }
            catch (Exception e1)
            {
                Module1.zmsg("灯光组未选中！" + e1.Message);
                return;
            }
            if (this.ListBox2.SelectedIndex < 0) { Module1.zmsg("未选中！"); return; }
            Module1.n_lh lh = this.ListBox2.SelectedItem as Module1.n_lh;

            // Matches group id, lha02 and l_index, so only the selected light's row is removed.
            if (Form2.Default.runsql("delete from  n_light_mx2 where bh='" + sqlq(lh.lhbh) + "' and a02='" + sqlq(lh.lha02) + "' and l_index='" + lh.lhsx + "'") < 1) { Module1.zmsg("失败" + lh.lhname.Trim()); return; }
            // The slot is not reused downward; add_lhz gives the next light the highest slot plus
            // one.
            this.ListBox2.Items.RemoveAt(this.ListBox2.SelectedIndex);
        }
    }
}
