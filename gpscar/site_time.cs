/*
 * Edits the ordered list of stops stored in table site_time for one route, whose name and code are
 * read from Label19 as "name|code". show_site loads the rows, joined to table site for their
 * names, into ListBox1 as Module1.c_gpssite items. The add, delete, pause and whole-group buttons
 * write to the database at once and then change or reload the list. The up and down buttons only
 * reorder ListBox1, and Button10 later writes that order back as l_index. The group picked in
 * listBox2 becomes the b1 value through the shared field fz, and statements are sent through
 * Form2.Default.runsql and runsqltb.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace gpscar
{
    [DesignerGenerated]
    public class site_time : Form
    {
        /// <summary>
        /// Holds the route as "name|code"; the part after '|' is the route code written to and
        /// matched against column a0188, and the default text "站点" means no route is set, which
        /// Button1 checks.
        /// </summary>
        [AccessedThroughProperty("Label19")]
        internal Label Label19;

        [AccessedThroughProperty("Label20")]
        internal Label Label20;

        /// <summary>
        /// Items are Module1.c_gpssite objects shown by sitename; their order is the on-screen stop
        /// order, and each sitesx still holds the l_index stored in the database until Button10
        /// saves the order.
        /// </summary>
        [AccessedThroughProperty("ListBox1")]
        internal ListBox ListBox1;

        [AccessedThroughProperty("Button14")]
        internal Button Button14;

        [AccessedThroughProperty("Button19")]
        internal Button Button19;

        /// <summary>
        /// Pause value mm of the selected stop, or a count when that stop is "随机" in mode 4; the
        /// plus and minus buttons parse it with int.Parse and store it with short.Parse, so it must
        /// hold a whole number.
        /// </summary>
        [AccessedThroughProperty("TextBox5")]
        internal TextBox TextBox5;

        [AccessedThroughProperty("Label6")]
        internal Label Label6;

        [AccessedThroughProperty("Button1")]
        internal Button Button1;

        [AccessedThroughProperty("Button13")]
        internal Button Button13;

        [AccessedThroughProperty("Button10")]
        internal Button Button10;

        [AccessedThroughProperty("Button9")]
        internal Button Button9;

        [AccessedThroughProperty("Button8")]
        internal Button Button8;

        [AccessedThroughProperty("Button2")]
        internal Button Button2;

        [AccessedThroughProperty("Label1")]
        internal Label Label1;

        [AccessedThroughProperty("Button3")]
        internal Button Button3;

        /// <summary>
        /// Contains the group list listBox2; it starts hidden, and the nested form opened by
        /// button4 keeps it hidden.
        /// </summary>
        [AccessedThroughProperty("Panel1")]
        internal Panel Panel1;

        /// <summary>
        /// Hidden; its text is handed to the site dialog's Label4 and read back after the dialog
        /// closes, so the value carries from one add to the next.
        /// </summary>
        [AccessedThroughProperty("Label2")]
        internal Label Label2;

        /// <summary>
        /// Group list whose selected index 0 to 14 is used directly as the b1 value; index -1 maps
        /// to group 0.
        /// </summary>
        private ListBox listBox2;

        internal Button button4;

        /// <summary>
        /// Hidden; holds the stop code (sitewav) of the selected stop, which button4 passes on as
        /// the nested form's route code.
        /// </summary>
        internal Label label3;

        /// <summary>
        /// Hidden flag read at load: "1" loads group 0 directly and hides the whole-group delete
        /// button.
        /// </summary>
        internal Label label4;

        /// <summary>
        /// Current group index as text, set by Button1, Button3 and the listBox2 handler before
        /// each use and parsed with short.Parse when a new item is built.
        /// </summary>
        private string fz = "0";

        private IContainer components = null;

        public site_time()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Doubles each single quote so a value stays inside its quoted SQL literal, e.g. a'b
        /// becomes a''b; null is returned as null.
        /// </summary>
        private static string sqltext(string value)
        {
            if (value == null)
            {
                return value;
            }
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Raises the pause by one even with no selection; with a stop selected it also stores the
        /// value in the item and updates that row at once, found by stop code, the item's route
        /// code, group and sitesx. Only a result of -1 is reported as failure.
        /// </summary>
        public void Button19_Click_2(object sender, EventArgs e)
        {
            TextBox5.Text = Conversions.ToString(int.Parse(TextBox5.Text) + 1);
            if (ListBox1.SelectedIndex > -1)
            {
                var c_gpssite = ListBox1.SelectedItem as Module1.c_gpssite;
                c_gpssite.mm = short.Parse(TextBox5.Text);
                if (Form2.Default.runsql("update site_time set mm='" + sqltext(TextBox5.Text) + "' where a02='" + sqltext(c_gpssite.sitewav.Trim()) + "' and a0188='" + sqltext(c_gpssite.sitebh.Trim()) + "'  and b1='" + Conversions.ToString(c_gpssite.fenzu) + "' and l_index='" + Conversions.ToString(c_gpssite.sitesx) + "'") == -1L)
                {
                    Module1.zmsg("失败" + c_gpssite.sitename);
                }
            }
        }

        /// <summary>
        /// Lowers the pause by one, never below 0; at 0 nothing changes. The row is matched the
        /// same way as in Button19_Click_2.
        /// </summary>
        public void Button14_Click_2(object sender, EventArgs e)
        {
            if (int.Parse(TextBox5.Text) > 0)
            {
                TextBox5.Text = Conversions.ToString(int.Parse(TextBox5.Text) - 1);
                if (ListBox1.SelectedIndex > -1)
                {
                    var c_gpssite = ListBox1.SelectedItem as Module1.c_gpssite;
                    c_gpssite.mm = short.Parse(TextBox5.Text);
                    if (Form2.Default.runsql("update site_time set mm='" + sqltext(TextBox5.Text) + "' where a02='" + sqltext(c_gpssite.sitewav.Trim()) + "' and a0188='" + sqltext(c_gpssite.sitebh.Trim()) + "'  and b1='" + Conversions.ToString(c_gpssite.fenzu) + "' and l_index='" + Conversions.ToString(c_gpssite.sitesx) + "'") == -1L)
                    {
                        Module1.zmsg("失败" + c_gpssite.sitename);
                    }
                }
            }
        }

        /// <summary>
        /// Moves the selected stop one place up in the list only. With [A,B,C] and C selected:
        /// removing C gives [A,B], inserting Items[1] at 2 gives [A,B,B], removing index 1 gives
        /// [A,B], and inserting C at 1 gives [A,C,B]; resetting SelectedIndex keeps C selected.
        /// </summary>
        public void Button8_Click_1(object sender, EventArgs e)
        {
            short index = (short)ListBox1.SelectedIndex;
            if (index == -1)
            {
                return;
            }
            if (index > 0)
            {
                object selectedItem = ListBox1.SelectedItem;
                ListBox1.Items.RemoveAt(index);
                ListBox1.Items.Insert(index, ListBox1.Items[index - 1]);
                ListBox1.Items.RemoveAt(index - 1);
                ListBox1.Items.Insert(index - 1, selectedItem);
                ListBox1.SelectedIndex = index - 1;
            }
        }

        /// <summary>
        /// Moves the selected stop one place down in the list only. With [A,B,C] and A selected,
        /// removing A gives [B,C] and inserting it at 1 gives [B,A,C]; the last item stays put.
        /// </summary>
        public void Button9_Click_1(object sender, EventArgs e)
        {
            short index = (short)ListBox1.SelectedIndex;
            if (index == -1)
            {
                return;
            }
            if (index < ListBox1.Items.Count - 1)
            {
                object selectedItem = ListBox1.SelectedItem;
                ListBox1.Items.RemoveAt(index);
                ListBox1.Items.Insert(index + 1, selectedItem);
                ListBox1.SelectedIndex = index + 1;
            }
        }

        /// <summary>
        /// Adds the stop chosen in the site dialog to the current route and group. The dialog's
        /// Label1 holds the chosen stop code, still "站点" when none was chosen, and Label2 its name.
        /// The row is inserted first, and the list item is built from the same values only when the
        /// insert reports at least one row.
        /// </summary>
        public void Button1_Click_1(object sender, EventArgs e)
        {
            if (Label19.Text == "站点")
            {
                return;
            }
            var site = new site();
            site.Label4.Text = Label2.Text;
            site.ShowDialog();
            Label2.Text = site.Label4.Text;
            if (site.Label1.Text != "站点")
            {
                string name = "";
                string mxType = "正常";
                try
                {
                    // Split always yields at least one part, so part 0 is the route name; an empty
                    // name stops the add.
                    name = Label19.Text.Split('|')[0];
                    if (string.IsNullOrEmpty(name))
                    {
                        Module1.zmsg("路线未选中！");
                        return;
                    }
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    ProjectData.ClearProjectError();
                }

                // The timed screen shows no groups and runs with none selected; it then falls back
                // to group 0 below.
                if (listBox2.SelectedIndex == -1 & Text != "按时播报设置")
                {
                    Module1.zmsg("分组未选中！");
                    return;
                }

                fz = ((listBox2.SelectedIndex == -1) ? "0" : Conversions.ToString(listBox2.SelectedIndex));


                // A new stop is written with l_index one after the highest shown, which places it
                // after every row already shown, even when a deleted stop left a gap. A result below
                // 1 counts as failure, and then the list is left unchanged.
                short sitesx = (short)ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitesx + 1).DefaultIfEmpty(0).Max();
                // The route code is read with Split('|')[1] outside the try, so Label19 must
                // contain '|' here; each new row gets wav "0" and mx_type "正常".
                if (Form2.Default.runsql("insert into site_time(a02,wav,mm,mx_type,b1,l_index,a0188)values('" + sqltext(site.Label1.Text.Trim()) + "','0','" + sqltext(TextBox5.Text.Trim()) + "','" + mxType + "','" + sqltext(fz.Trim()) + "','" + Conversions.ToString(sitesx) + "','" + sqltext(Label19.Text.Split('|')[1].Trim()) + "') ") < 1)
                {
                    Module1.zmsg("失败" + ((Button)sender).Text);
                    return;
                }

                var c_gpssite = new Module1.c_gpssite();
                c_gpssite.sitebh = Label19.Text.Split('|')[1].Trim();
                c_gpssite.sitewav = site.Label1.Text.Trim();
                c_gpssite.sitename = site.Label2.Text;
                c_gpssite.sitesx = sitesx;
                c_gpssite.mm = short.Parse(TextBox5.Text.Trim());
                c_gpssite.fenzu = short.Parse(fz);
                ListBox1.Items.Add(c_gpssite);
            }
            else
            {
                Module1.zmsg("未选中！");
            }
        }

        /// <summary>
        /// Deletes the selected stop's row, matched by route code, the item's sitesx, group and
        /// stop code. Since sitesx keeps the stored l_index even after unsaved moves, the row is
        /// still found; the item leaves the list only when at least one row was deleted.
        /// </summary>
        public void Button13_Click_1(object sender, EventArgs e)
        {
            if (ListBox1.SelectedIndex >= 0)
            {
                // Split('|')[1] needs a '|' in Label19; an empty code after it stops the delete.
                string code = Label19.Text.Split('|')[1];
                if (string.IsNullOrEmpty(code))
                {
                    Module1.zmsg("基础站点未选中！");
                    return;
                }

                var c_gpssite = ListBox1.SelectedItem as Module1.c_gpssite;
                if (Form2.Default.runsql("delete from site_time where a0188='" + sqltext(code.Trim()) + "' and l_index='" + Conversions.ToString(c_gpssite.sitesx) + "' and b1='" + Conversions.ToString(c_gpssite.fenzu) + "' and a02='" + sqltext(c_gpssite.sitewav.Trim()) + "'") < 1)
                {
                    Module1.zmsg(c_gpssite.sitename + "失败");
                }
                else
                {
                    ListBox1.Items.RemoveAt(ListBox1.SelectedIndex);
                }
            }
            else
            {
                Module1.zmsg("未选中！");
            }
        }

        /// <summary>
        /// Saves the on-screen order as l_index values for the route, only after the user confirms
        /// with OK.
        /// </summary>
        public void Button10_Click_1(object sender, EventArgs e)
        {
            if (Module1.zmsg("更新将覆盖原有数据！是否继续", "提示", MessageBoxButtons.OKCancel) != DialogResult.OK)
            {
                return;
            }
            string code = "";
            try
            {
                // An exception from Split is swallowed, and then code keeps its initial value for
                // the statements below.
                code = Label19.Text.Split('|')[1];
                if (string.IsNullOrEmpty(code))
                {
                    Module1.zmsg("基础站点未选中！");
                    return;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }

            if (ListBox1.Items.Count < 1)
            {
                Module1.zmsg("项目小于1！");
                return;
            }

            // Each item's l_index is set to its current list position. Rows are matched by group,
            // stop code, route code and the item's stored sitesx, so the moves made with the up
            // and down buttons reach the database only here. Each row is first parked at -1-position,
            // which no row still to be matched holds, even when the same stop is listed twice.
            short position = 0;
            do
            {
                var c_gpssite = ListBox1.Items[position] as Module1.c_gpssite;
                // Example: the item at position 2 with sitesx 5 has its row moved from l_index 5
                // to -3 and its sitesx set to 2; the closing statement turns -3 into -1-(-3) = 2.
                // Items with negative sitesx are skipped, and when a result of -1 is reported the
                // item keeps its old sitesx.
                if (c_gpssite.sitesx > -1 && Form2.Default.runsql("update site_time set l_index='" + Conversions.ToString(-1 - position) + "' where b1='" + Conversions.ToString(c_gpssite.fenzu) + "' and a02='" + sqltext(c_gpssite.sitewav.Trim()) + "' and a0188='" + sqltext(code.Trim()) + "' and l_index='" + Conversions.ToString(c_gpssite.sitesx) + "'") == -1L)
                {
                    Module1.zmsg("失败" + c_gpssite.sitename);
                }
                else if (c_gpssite.sitesx > -1)
                {
                    c_gpssite.sitesx = position;
                }

                position = (short)unchecked(position + 1);
            }
            while (position <= ListBox1.Items.Count - 1);
            // The parked rows (all negative l_index values) take their list positions.
            Form2.Default.runsql("update site_time set l_index=-1-l_index where a0188=? and l_index<0", code.Trim());
            Module1.zmsg("完成！");
        }

        /// <summary>
        /// label4 "1" loads group 0 and hides Button3. In mode 4 the group list shrinks to one
        /// entry, and selecting it raises listBox2_SelectedIndexChanged, which loads group 0;
        /// otherwise selecting index 1 loads group 1 through the same handler.
        /// </summary>
        public void site_time_Load(object sender, EventArgs e)
        {
            if (label4.Text == "1")
            {
                show_site("0");
                Button3.Visible = false;
            }
            else if (Module1.lh_pbclass == 4)
            {
                listBox2.Items.Clear();
                listBox2.Items.Add("灯光组1");
                listBox2.SelectedIndex = 0;
            }
            else
            {
                listBox2.SelectedIndex = 1;
            }
        }

        /// <summary>
        /// Replaces ListBox1's items with the route's rows ordered by l_index. Only the screen
        /// titled "夜间灯光设置" filters by group fengz; any other title loads the rows of every group
        /// for the route. The inner join with site drops rows whose stop code a02 has no site row
        /// and supplies sitename.
        /// </summary>
        public void show_site(string fengz)
        {
            DataTable dataTable;
            if (this.Text == "夜间灯光设置")
            {
                dataTable = Form2.Default.runsqltb("SELECT  s.a0188, s2.sitename, s.mm, s.mx_type, s.b1, s.l_name, s.l_index,s.a02,s2.b2 FROM  site_time s, site s2  WHERE  s.b1='" + sqltext(fengz.Trim()) + "'  and  s.a02=s2.a0188 and s.a0188='" + sqltext(Label19.Text.Split('|')[1]) + "' order by s.l_index");
            }
            else
            {
                dataTable = Form2.Default.runsqltb("SELECT  s.a0188, s2.sitename, s.mm, s.mx_type, s.b1, s.l_name, s.l_index,s.a02,s2.b2 FROM  site_time s, site s2  WHERE  s.a02=s2.a0188 and s.a0188='" + sqltext(Label19.Text.Split('|')[1]) + "' order by s.l_index");
            }

            // The loop below is a do-while that reads row 0 before its test, so an empty table has
            // to return here.
            if (dataTable.Rows.Count < 1)
            {
                ListBox1.Items.Clear();
                return;
            }

            ListBox1.Items.Clear();
            short row = 0;
            do
            {
                var c_gpssite = new Module1.c_gpssite();
                // Column positions follow the SELECT list: 7 is a02, 0 a0188, 1 sitename, 6
                // l_index, 2 mm and 4 b1.
                c_gpssite.sitewav = Strings.Trim(Convert.ToString(dataTable.Rows[row][7]));
                c_gpssite.sitebh = Strings.Trim(Convert.ToString(dataTable.Rows[row][0]));
                c_gpssite.sitename = Strings.Trim(Convert.ToString(dataTable.Rows[row][1]));
                c_gpssite.sitesx = short.Parse(Strings.Trim(Convert.ToString(dataTable.Rows[row][6])));
                c_gpssite.mm = short.Parse(Strings.Trim(Convert.ToString(dataTable.Rows[row][2])));
                c_gpssite.fenzu = short.Parse(Strings.Trim(Convert.ToString(dataTable.Rows[row][4])));
                ListBox1.Items.Add(c_gpssite);
                row = (short)unchecked(row + 1);
            }
            while (row <= dataTable.Rows.Count - 1);
        }

        /// <summary>
        /// Shows the selected stop's mm and keeps its stop code in label3. When the selection is
        /// cleared, or the item is not a c_gpssite, the null item throws and the catch leaves the
        /// fields as they were. The "随机" stop in mode 4 shows button4 and relabels the value as a
        /// count.
        /// </summary>
        public void ListBox1_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            try
            {
                var c_gpssite = ListBox1.SelectedItem as Module1.c_gpssite;
                if (c_gpssite.sitename == "随机" & Module1.lh_pbclass == 4)
                {
                    button4.Visible = true;
                    Label6.Text = "随机几个";
                }
                else
                {
                    button4.Visible = false;
                    Label6.Text = "停顿(秒)";
                }
                TextBox5.Text = Conversions.ToString(c_gpssite.mm);
                label3.Text = c_gpssite.sitewav;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        public void Button2_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Deletes every row of the current route in the chosen group, then reloads that group. A
        /// result below 1, which includes a group with no rows, is reported as failure and the list
        /// is not reloaded.
        /// </summary>
        public void Button3_Click(object sender, EventArgs e)
        {
            string code = "";
            try
            {
                code = Label19.Text.Split('|')[1];
                if (string.IsNullOrEmpty(code))
                {
                    Module1.zmsg("基础站点未选中！");
                    return;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }

            if (listBox2.SelectedIndex == -1 & Text != "夜间灯光设置")
            {
                Module1.zmsg("分组未选中！");
                return;
            }

            fz = ((listBox2.SelectedIndex == -1) ? "0" : Conversions.ToString(listBox2.SelectedIndex));
            
            if (Form2.Default.runsql("delete from site_time where a0188='" + sqltext(code.Trim()) + "'  and b1='" + sqltext(fz.Trim()) + "'") < 1)
            {
                Module1.zmsg("失败");
            }
            else
            {
                show_site(fz);
            }
        }

        /// <summary>
        /// Reloads the list for the newly chosen group. In mode 3, group 0 is refused with a
        /// message and the list keeps its previous contents.
        /// </summary>
        private void listBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (Module1.lh_pbclass == 3 && listBox2.SelectedIndex == 0)
            {
                Module1.zmsg("第一组是随机组不用设置！请从第二组开始设置");
            }
            else if (listBox2.SelectedIndex == -1 && Text != "夜间灯光设置")
            {
                Module1.zmsg("分组未选中！");
            }
            else
            {
                fz = ((listBox2.SelectedIndex == -1) ? "0" : Conversions.ToString(listBox2.SelectedIndex));

                show_site(fz);
            }
        }

        /// <summary>
        /// In mode 4 opens a second site_time whose route code is the selected stop's code from
        /// label3, so its list edits the rows stored under that code. Its Load sees mode 4 and
        /// loads group 0, and since its title is not "夜间灯光设置", show_site loads every group for that
        /// code; using disposes it after the dialog closes.
        /// </summary>
        private void button4_Click(object sender, EventArgs e)
        {
            if (Module1.lh_pbclass == 4)
            {
                using var site_time = new site_time();
                site_time.Label19.Text = "随机设置|" + label3.Text;
                site_time.Text = "随机设置";
                site_time.Panel1.Visible = false;
                site_time.ShowDialog();
            }
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the controls: listBox2 gets 15 groups whose indices 0 to 14 become b1 values,
        /// Panel1, button4 and the hidden labels start invisible, and TextBox5 starts at 4.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            Label19 = new System.Windows.Forms.Label();
            Label20 = new System.Windows.Forms.Label();
            ListBox1 = new System.Windows.Forms.ListBox();
            Button14 = new System.Windows.Forms.Button();
            Button19 = new System.Windows.Forms.Button();
            TextBox5 = new System.Windows.Forms.TextBox();
            Label6 = new System.Windows.Forms.Label();
            Button1 = new System.Windows.Forms.Button();
            Button13 = new System.Windows.Forms.Button();
            Button10 = new System.Windows.Forms.Button();
            Button9 = new System.Windows.Forms.Button();
            Button8 = new System.Windows.Forms.Button();
            Button2 = new System.Windows.Forms.Button();
            Label1 = new System.Windows.Forms.Label();
            Button3 = new System.Windows.Forms.Button();
            Panel1 = new System.Windows.Forms.Panel();
            listBox2 = new System.Windows.Forms.ListBox();
            Label2 = new System.Windows.Forms.Label();
            button4 = new System.Windows.Forms.Button();
            label3 = new System.Windows.Forms.Label();
            label4 = new System.Windows.Forms.Label();
            Panel1.SuspendLayout();
            SuspendLayout();
            // 
            // Label19
            // 
            Label19.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold);
            Label19.ForeColor = System.Drawing.Color.Red;
            Label19.Location = new System.Drawing.Point(121, 0);
            Label19.Name = "Label19";
            Label19.Size = new System.Drawing.Size(229, 19);
            Label19.Text = "站点";
            // 
            // Label20
            // 
            Label20.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold);
            Label20.Location = new System.Drawing.Point(3, 0);
            Label20.Name = "Label20";
            Label20.Size = new System.Drawing.Size(133, 19);
            Label20.Text = "当前站点：";
            // 
            // ListBox1
            // 
            ListBox1.DisplayMember = "sitename";
            ListBox1.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
            ListBox1.Location = new System.Drawing.Point(434, 18);
            ListBox1.Name = "ListBox1";
            ListBox1.Size = new System.Drawing.Size(184, 370);
            ListBox1.TabIndex = 5;
            ListBox1.ValueMember = "sitename";
            ListBox1.SelectedIndexChanged += new System.EventHandler(this.ListBox1_SelectedIndexChanged_1);
            // 
            // Button14
            // 
            Button14.Location = new System.Drawing.Point(369, 226);
            Button14.Name = "Button14";
            Button14.Size = new System.Drawing.Size(59, 29);
            Button14.TabIndex = 47;
            Button14.Text = "减少-";
            Button14.Click += new System.EventHandler(this.Button14_Click_2);
            // 
            // Button19
            // 
            Button19.Location = new System.Drawing.Point(296, 226);
            Button19.Name = "Button19";
            Button19.Size = new System.Drawing.Size(67, 29);
            Button19.TabIndex = 46;
            Button19.Text = "增加+";
            Button19.Click += new System.EventHandler(this.Button19_Click_2);
            // 
            // TextBox5
            // 
            TextBox5.Font = new System.Drawing.Font("Tahoma", 16F, System.Drawing.FontStyle.Bold);
            TextBox5.ForeColor = System.Drawing.Color.Red;
            TextBox5.Location = new System.Drawing.Point(369, 191);
            TextBox5.Name = "TextBox5";
            TextBox5.Size = new System.Drawing.Size(59, 32);
            TextBox5.TabIndex = 45;
            TextBox5.Text = "4";
            // 
            // Label6
            // 
            Label6.Location = new System.Drawing.Point(296, 197);
            Label6.Name = "Label6";
            Label6.Size = new System.Drawing.Size(68, 19);
            Label6.Text = "停顿(秒)";
            // 
            // Button1
            // 
            Button1.Location = new System.Drawing.Point(355, 111);
            Button1.Name = "Button1";
            Button1.Size = new System.Drawing.Size(72, 34);
            Button1.TabIndex = 53;
            Button1.Text = "添加站点";
            Button1.Click += new System.EventHandler(this.Button1_Click_1);
            // 
            // Button13
            // 
            Button13.Location = new System.Drawing.Point(353, 151);
            Button13.Name = "Button13";
            Button13.Size = new System.Drawing.Size(72, 34);
            Button13.TabIndex = 52;
            Button13.Text = "删除站点";
            Button13.Click += new System.EventHandler(this.Button13_Click_1);
            // 
            // Button10
            // 
            Button10.Location = new System.Drawing.Point(338, 356);
            Button10.Name = "Button10";
            Button10.Size = new System.Drawing.Size(79, 34);
            Button10.TabIndex = 51;
            Button10.Text = "更新顺序";
            Button10.Click += new System.EventHandler(this.Button10_Click_1);
            // 
            // Button9
            // 
            Button9.Location = new System.Drawing.Point(358, 316);
            Button9.Name = "Button9";
            Button9.Size = new System.Drawing.Size(59, 34);
            Button9.TabIndex = 50;
            Button9.Text = "往后";
            Button9.Click += new System.EventHandler(this.Button9_Click_1);
            // 
            // Button8
            // 
            Button8.Location = new System.Drawing.Point(358, 276);
            Button8.Name = "Button8";
            Button8.Size = new System.Drawing.Size(59, 34);
            Button8.TabIndex = 49;
            Button8.Text = "往前";
            Button8.Click += new System.EventHandler(this.Button8_Click_1);
            // 
            // Button2
            // 
            Button2.Location = new System.Drawing.Point(539, 394);
            Button2.Name = "Button2";
            Button2.Size = new System.Drawing.Size(79, 34);
            Button2.TabIndex = 58;
            Button2.Text = "退出";
            Button2.Click += new System.EventHandler(this.Button2_Click);
            // 
            // Label1
            // 
            Label1.Location = new System.Drawing.Point(3, 15);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(92, 19);
            Label1.Text = "灯光分组：";
            // 
            // Button3
            // 
            Button3.ForeColor = System.Drawing.Color.Red;
            Button3.Location = new System.Drawing.Point(353, 18);
            Button3.Name = "Button3";
            Button3.Size = new System.Drawing.Size(72, 29);
            Button3.TabIndex = 67;
            Button3.Text = "整组删除";
            Button3.Click += new System.EventHandler(this.Button3_Click);
            // 
            // Panel1
            // 
            Panel1.Controls.Add(listBox2);
            Panel1.Controls.Add(Label1);
            Panel1.Location = new System.Drawing.Point(3, 22);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(252, 406);
            Panel1.Visible = false;
            // 
            // listBox2
            // 
            listBox2.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
            listBox2.Items.Add("灯光组1");
            listBox2.Items.Add("灯光组2");
            listBox2.Items.Add("灯光组3");
            listBox2.Items.Add("灯光组4");
            listBox2.Items.Add("灯光组5");
            listBox2.Items.Add("灯光组6");
            listBox2.Items.Add("灯光组7");
            listBox2.Items.Add("灯光组8");
            listBox2.Items.Add("灯光组9");
            listBox2.Items.Add("灯光组10");
            listBox2.Items.Add("灯光组11");
            listBox2.Items.Add("灯光组12");
            listBox2.Items.Add("灯光组13");
            listBox2.Items.Add("灯光组14");
            listBox2.Items.Add("灯光组15");
            listBox2.Location = new System.Drawing.Point(83, 15);
            listBox2.Name = "listBox2";
            listBox2.Size = new System.Drawing.Size(153, 370);
            listBox2.TabIndex = 69;
            listBox2.SelectedIndexChanged += new System.EventHandler(this.listBox2_SelectedIndexChanged);
            // 
            // Label2
            // 
            Label2.Location = new System.Drawing.Point(308, 411);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(24, 17);
            Label2.Text = "-1";
            Label2.Visible = false;
            // 
            // button4
            // 
            button4.Location = new System.Drawing.Point(353, 53);
            button4.Name = "button4";
            button4.Size = new System.Drawing.Size(72, 34);
            button4.TabIndex = 68;
            button4.Text = "设置随机";
            button4.Visible = false;
            button4.Click += new System.EventHandler(this.button4_Click);
            // 
            // label3
            // 
            label3.Location = new System.Drawing.Point(369, 0);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(24, 17);
            label3.Text = "-1";
            label3.Visible = false;
            // 
            // label4
            // 
            label4.Location = new System.Drawing.Point(358, 411);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(24, 17);
            label4.Text = "0";
            label4.Visible = false;
            // 
            // site_time
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            AutoScroll = true;
            ClientSize = new System.Drawing.Size(647, 450);
            Controls.Add(label4);
            Controls.Add(label3);
            Controls.Add(button4);
            Controls.Add(Label2);
            Controls.Add(Button3);
            Controls.Add(Panel1);
            Controls.Add(Button2);
            Controls.Add(Button1);
            Controls.Add(Button13);
            Controls.Add(Button10);
            Controls.Add(Button9);
            Controls.Add(Button8);
            Controls.Add(Button14);
            Controls.Add(Button19);
            Controls.Add(TextBox5);
            Controls.Add(Label6);
            Controls.Add(ListBox1);
            Controls.Add(Label19);
            Controls.Add(Label20);
            ForeColor = System.Drawing.Color.Red;
            Name = "site_time";
            Text = "站点按时播报";
            Load += new System.EventHandler(this.site_time_Load);
            Panel1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
