/*
 * Runs a four-tab judging form over the judge_wav, judge_group, site and site_judge tables. On
 * load, the first tab shows one button per item whose j_default is 1. The second and third tabs
 * fill their buttons only the first time they are opened, and the fourth tab closes the form. Item
 * buttons carry their data in Tag as '|'-joined fields; clicks parse those fields, show the text
 * and deduction, and play sounds through kaoshi or a background thread. The fields czbh2 and czbh3
 * record the last clicked item and group for later edits and refreshes, and allwav holds the
 * playlist that playallwav reads.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace gpscar
{
    [DesignerGenerated()]
    public class judge : Form
    {
        /// <summary>
        /// Signature of ShowItemText, so that playallwav can pass it to Invoke from the background
        /// thread.
        /// </summary>
        private delegate void myDelegate(string myString, string myString2);
        public judge()
        {
            // Directory of the running assembly; kaoshi and playallwav build every sound path
            // under its psounds subfolder.
            apppath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            // The thread is only created here; it is started later by Button10_Click or
            // Button7_Click. A started Thread cannot be started again, so those handlers replace
            // newth after stopping it.
            newth = new Thread(playallwav);
            InitializeComponent();
        }

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private System.ComponentModel.Container components;

        /// <summary>
        /// Creates the controls and hooks their handlers. The Controls.Add order of the tab pages
        /// sets SelectedIndex 0 to TabPage1, 1 to TabPage2, 2 to TabPage4 and 3 to TabPage3, and
        /// TabControl1_SelectedIndexChanged switches on those indexes.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            TabControl1 = new TabControl();
            TabControl1.SelectedIndexChanged += TabControl1_SelectedIndexChanged;
            Load += judge_Load;
            TabPage1 = new TabPage();
            TextBox5 = new TextBox();
            Panel1 = new Panel();
            TextBox2 = new TextBox();
            TextBox1 = new TextBox();
            Label1 = new Label();
            TabPage2 = new TabPage();
            Label4 = new Label();
            TextBox6 = new TextBox();
            TextBox3 = new TextBox();
            TextBox4 = new TextBox();
            Button11 = new Button();
            Button11.Click += Button11_Click;
            Button10 = new Button();
            Button10.Click += Button10_Click;
            Panel3 = new Panel();
            Button7 = new Button();
            Button7.Click += Button7_Click;
            Button5 = new Button();
            Button5.Click += Button5_Click;
            Button4 = new Button();
            Button4.Click += Button4_Click;
            Button3 = new Button();
            Button3.Click += Button3_Click;
            Button2 = new Button();
            Button2.Click += Button2_Click;
            Panel2 = new Panel();
            Panel2.GotFocus += Panel2_GotFocus;
            TabPage4 = new TabPage();
            Button9 = new Button();
            Button9.Click += Button9_Click;
            Button8 = new Button();
            Button8.Click += Button8_Click;
            ListView2 = new ListView();
            ListView1 = new ListView();
            ListView1.SelectedIndexChanged += ListView1_SelectedIndexChanged;
            Label3 = new Label();
            Panel5 = new Panel();
            Label2 = new Label();
            Panel4 = new Panel();
            TabPage3 = new TabPage();
            TabControl1.SuspendLayout();
            TabPage1.SuspendLayout();
            TabPage2.SuspendLayout();
            TabPage4.SuspendLayout();
            SuspendLayout();
            // 
            // TabControl1
            // 
            TabControl1.Controls.Add(TabPage1);
            TabControl1.Controls.Add(TabPage2);
            TabControl1.Controls.Add(TabPage4);
            TabControl1.Controls.Add(TabPage3);
            TabControl1.Dock = DockStyle.Fill;
            TabControl1.Font = new Font("Tahoma", 20F, FontStyle.Regular);
            TabControl1.Location = new Point(0, 0);
            TabControl1.Name = "TabControl1";
            TabControl1.SelectedIndex = 0;
            TabControl1.Size = new Size(798, 455);
            TabControl1.TabIndex = 0;
            // 
            // TabPage1
            // 
            TabPage1.Controls.Add(TextBox5);
            TabPage1.Controls.Add(Panel1);
            TabPage1.Controls.Add(TextBox2);
            TabPage1.Controls.Add(TextBox1);
            TabPage1.Controls.Add(Label1);
            TabPage1.Location = new Point(4, 42);
            TabPage1.Name = "TabPage1";
            TabPage1.Size = new Size(790, 409);
            TabPage1.Text = "常用";
            // 
            // TextBox5
            // 
            TextBox5.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            TextBox5.ForeColor = Color.Red;
            TextBox5.Location = new Point(3, 0);
            TextBox5.Multiline = true;
            TextBox5.Name = "TextBox5";
            TextBox5.Size = new Size(55, 43);
            TextBox5.TabIndex = 4;
            TextBox5.Text = "100";
            // 
            // Panel1
            // 
            Panel1.AutoScroll = true;
            Panel1.Location = new Point(3, 52);
            Panel1.Name = "Panel1";
            Panel1.Size = new Size(787, 358);
            // 
            // TextBox2
            // 
            TextBox2.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            TextBox2.ForeColor = Color.Blue;
            TextBox2.Location = new Point(725, 0);
            TextBox2.Multiline = true;
            TextBox2.Name = "TextBox2";
            TextBox2.Size = new Size(64, 43);
            TextBox2.TabIndex = 2;
            TextBox2.Text = "100";
            // 
            // TextBox1
            // 
            TextBox1.BackColor = SystemColors.Control;
            TextBox1.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            TextBox1.ForeColor = Color.Red;
            TextBox1.Location = new Point(64, 0);
            TextBox1.Multiline = true;
            TextBox1.Name = "TextBox1";
            TextBox1.Size = new Size(664, 43);
            TextBox1.TabIndex = 1;
            TextBox1.Text = "转弯通过路口时，未观察侧前方交通情况或未通过内、外后视镜观察侧、后方交通情况";
            // 
            // Label1
            // 
            Label1.Location = new Point(3, 39);
            Label1.Name = "Label1";
            Label1.Size = new Size(724, 10);
            Label1.Text = "————————————————————————————————————————————————————————————————————————";
            // 
            // TabPage2
            // 
            TabPage2.Controls.Add(Label4);
            TabPage2.Controls.Add(TextBox6);
            TabPage2.Controls.Add(TextBox3);
            TabPage2.Controls.Add(TextBox4);
            TabPage2.Controls.Add(Button11);
            TabPage2.Controls.Add(Button10);
            TabPage2.Controls.Add(Panel3);
            TabPage2.Controls.Add(Button7);
            TabPage2.Controls.Add(Button5);
            TabPage2.Controls.Add(Button4);
            TabPage2.Controls.Add(Button3);
            TabPage2.Controls.Add(Button2);
            TabPage2.Controls.Add(Panel2);
            TabPage2.Location = new Point(4, 42);
            TabPage2.Name = "TabPage2";
            TabPage2.Size = new Size(790, 409);
            TabPage2.Text = "分组";
            // 
            // Label4
            // 
            Label4.Location = new Point(183, 3);
            Label4.Name = "Label4";
            Label4.Size = new Size(81, 27);
            Label4.Text = "分组";
            // 
            // TextBox6
            // 
            TextBox6.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            TextBox6.ForeColor = Color.Red;
            TextBox6.Location = new Point(122, 0);
            TextBox6.Multiline = true;
            TextBox6.Name = "TextBox6";
            TextBox6.Size = new Size(55, 34);
            TextBox6.TabIndex = 16;
            TextBox6.Text = "100";
            // 
            // TextBox3
            // 
            TextBox3.Font = new Font("Tahoma", 20F, FontStyle.Bold);
            TextBox3.ForeColor = Color.Blue;
            TextBox3.Location = new Point(723, 35);
            TextBox3.Multiline = true;
            TextBox3.Name = "TextBox3";
            TextBox3.Size = new Size(64, 43);
            TextBox3.TabIndex = 4;
            TextBox3.Text = "100";
            // 
            // TextBox4
            // 
            TextBox4.BackColor = SystemColors.Control;
            TextBox4.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            TextBox4.ForeColor = Color.Red;
            TextBox4.Location = new Point(122, 35);
            TextBox4.Multiline = true;
            TextBox4.Name = "TextBox4";
            TextBox4.Size = new Size(606, 43);
            TextBox4.TabIndex = 3;
            TextBox4.Text = "转弯通过路口时，未观察侧前方交通情况或未通过内、外后视镜观察侧、后方交通情况";
            // 
            // Button11
            // 
            Button11.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button11.Location = new Point(335, 3);
            Button11.Name = "Button11";
            Button11.Size = new Size(64, 31);
            Button11.TabIndex = 13;
            Button11.Text = "修改";
            // 
            // Button10
            // 
            Button10.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button10.Location = new Point(587, 3);
            Button10.Name = "Button10";
            Button10.Size = new Size(97, 31);
            Button10.TabIndex = 10;
            Button10.Text = "播放一组";
            // 
            // Panel3
            // 
            Panel3.AutoScroll = true;
            Panel3.Location = new Point(137, 79);
            Panel3.Name = "Panel3";
            Panel3.Size = new Size(650, 330);
            // 
            // Button7
            // 
            Button7.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button7.Location = new Point(690, 3);
            Button7.Name = "Button7";
            Button7.Size = new Size(97, 31);
            Button7.TabIndex = 8;
            Button7.Text = "全部播放";
            // 
            // Button5
            // 
            Button5.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button5.Location = new Point(405, 3);
            Button5.Name = "Button5";
            Button5.Size = new Size(64, 31);
            Button5.TabIndex = 6;
            Button5.Text = "删除";
            // 
            // Button4
            // 
            Button4.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button4.Location = new Point(270, 3);
            Button4.Name = "Button4";
            Button4.Size = new Size(64, 31);
            Button4.TabIndex = 5;
            Button4.Text = "添加";
            // 
            // Button3
            // 
            Button3.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button3.Location = new Point(65, 379);
            Button3.Name = "Button3";
            Button3.Size = new Size(55, 31);
            Button3.TabIndex = 2;
            Button3.Text = "删除";
            // 
            // Button2
            // 
            Button2.Font = new Font("Tahoma", 14F, FontStyle.Bold);
            Button2.Location = new Point(3, 379);
            Button2.Name = "Button2";
            Button2.Size = new Size(56, 31);
            Button2.TabIndex = 1;
            Button2.Text = "新增";
            // 
            // Panel2
            // 
            Panel2.AutoScroll = true;
            Panel2.Location = new Point(0, 0);
            Panel2.Name = "Panel2";
            Panel2.Size = new Size(120, 373);
            // 
            // TabPage4
            // 
            TabPage4.Controls.Add(Button9);
            TabPage4.Controls.Add(Button8);
            TabPage4.Controls.Add(ListView2);
            TabPage4.Controls.Add(ListView1);
            TabPage4.Controls.Add(Label3);
            TabPage4.Controls.Add(Panel5);
            TabPage4.Controls.Add(Label2);
            TabPage4.Controls.Add(Panel4);
            TabPage4.Location = new Point(4, 42);
            TabPage4.Name = "TabPage4";
            TabPage4.Size = new Size(790, 409);
            TabPage4.Text = "站点";
            // 
            // Button9
            // 
            Button9.Location = new Point(555, 193);
            Button9.Name = "Button9";
            Button9.Size = new Size(89, 33);
            Button9.TabIndex = 7;
            Button9.Text = "删除 ^^";
            // 
            // Button8
            // 
            Button8.Location = new Point(382, 193);
            Button8.Name = "Button8";
            Button8.Size = new Size(73, 33);
            Button8.TabIndex = 6;
            Button8.Text = "添加 vv";
            // 
            // ListView2
            // 
            ListView2.BackColor = Color.Silver;
            ListView2.CheckBoxes = true;
            ListView2.Font = new Font("Tahoma", 12F, FontStyle.Regular);
            ListView2.Location = new Point(255, 226);
            ListView2.Name = "ListView2";
            ListView2.Size = new Size(522, 180);
            ListView2.TabIndex = 5;
            ListView2.View = View.List;
            // 
            // ListView1
            // 
            ListView1.BackColor = Color.Silver;
            ListView1.CheckBoxes = true;
            ListView1.Font = new Font("Tahoma", 12F, FontStyle.Regular);
            ListView1.Location = new Point(255, 3);
            ListView1.Name = "ListView1";
            ListView1.Size = new Size(522, 190);
            ListView1.TabIndex = 4;
            ListView1.View = View.List;
            // 
            // Label3
            // 
            Label3.Font = new Font("Tahoma", 16F, FontStyle.Regular);
            Label3.Location = new Point(127, 0);
            Label3.Name = "Label3";
            Label3.Size = new Size(152, 28);
            Label3.Text = "评判分组：";
            // 
            // Panel5
            // 
            Panel5.AutoScroll = true;
            Panel5.Location = new Point(127, 31);
            Panel5.Name = "Panel5";
            Panel5.Size = new Size(122, 378);
            // 
            // Label2
            // 
            Label2.Font = new Font("Tahoma", 16F, FontStyle.Regular);
            Label2.Location = new Point(3, 0);
            Label2.Name = "Label2";
            Label2.Size = new Size(118, 28);
            Label2.Text = "当前站点";
            // 
            // Panel4
            // 
            Panel4.AutoScroll = true;
            Panel4.Location = new Point(3, 31);
            Panel4.Name = "Panel4";
            Panel4.Size = new Size(124, 375);
            // 
            // TabPage3
            // 
            TabPage3.Location = new Point(4, 42);
            TabPage3.Name = "TabPage3";
            TabPage3.Size = new Size(790, 409);
            TabPage3.Text = "退出";
            // 
            // judge
            // 
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            AutoScroll = true;
            ClientSize = new Size(798, 455);
            Controls.Add(TabControl1);
            Name = "judge";
            Text = "评判";
            TabControl1.ResumeLayout(false);
            TabPage1.ResumeLayout(false);
            TabPage2.ResumeLayout(false);
            TabPage4.ResumeLayout(false);
            ResumeLayout(false);
        }

        internal TabControl TabControl1;

        internal TabPage TabPage1;

        internal TabPage TabPage2;

        internal TextBox TextBox2;

        internal TextBox TextBox1;

        internal Panel Panel1;

        internal Label Label1;

        internal Button Button5;

        internal Button Button4;

        internal TextBox TextBox3;

        internal TextBox TextBox4;

        internal Button Button3;

        internal Button Button2;

        internal Panel Panel2;

        internal Panel Panel3;

        internal Button Button7;

        internal Button Button10;

        internal TabPage TabPage4;

        internal Button Button11;

        internal TextBox TextBox5;

        internal TextBox TextBox6;

        internal TabPage TabPage3;

        internal Label Label3;

        internal Panel Panel5;

        internal Label Label2;

        internal Panel Panel4;

        internal ListView ListView1;

        internal ListView ListView2;

        internal Button Button9;

        internal Button Button8;

        internal Label Label4;

        private string apppath;

        /// <summary>
        /// One sound player shared by the UI thread (kaoshi) and by newth (playallwav).
        /// </summary>
        private Sound newsound = new Sound();

        /// <summary>
        /// A single Font instance assigned to every item button that fill_all creates.
        /// </summary>
        private Font newfont = new Font("", 13f, FontStyle.Bold);

        /// <summary>
        /// Set once fill_fz(0) has filled Panel2, so later visits to the group tab do not query
        /// again.
        /// </summary>
        private bool allload;

        /// <summary>
        /// Same as allload, but for the site tab's group and site buttons.
        /// </summary>
        private bool siteload;

        /// <summary>
        /// Id (field 0 of the tag) of the last default item clicked on the first tab; -1 until one
        /// is clicked.
        /// </summary>
        private short czbh1;

        /// <summary>
        /// Id of the last item clicked in Panel3. Button5_Click and Button11_Click refuse to run
        /// while it is -1.
        /// </summary>
        private short czbh2;

        /// <summary>
        /// xh of the last group clicked in Panel2, used to refill Panel3 after an item is edited or
        /// deleted.
        /// </summary>
        private short czbh3;

        private string bobaofen;

        private short iscfeng;

        /// <summary>
        /// Playlist of records "wav|coufen2|text2" each ended by '*', e.g. "a01|100|X*b02|50|Y*";
        /// fill_all and Button7_Click build it and playallwav reads it.
        /// </summary>
        private string allwav;

        private Thread newth;

        /// <summary>
        /// Doubles every single quote so the value can sit inside a '...' SQL literal, e.g. O'Neil
        /// becomes O''Neil. Null comes back as null, which string concatenation turns into an empty
        /// literal.
        /// </summary>
        private static string sqltext(string value)
        {
            if (value == null) return null;
            return value.Replace("'", "''");
        }

        public void TabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The flags are set even when the fill method returns 0, so an empty table is not
            // queried again on later visits to the tab.
            switch (TabControl1.SelectedIndex)
            {
                case 0:
                    {
                        break;
                    }

                case 1:
                    {
                        if (!allload)
                        {
                            fill_fz(0);
                            allload = true;
                        }

                        break;
                    }

                case 2:
                    {
                        if (!siteload)
                        {
                            // On the site tab, group buttons go to Panel5 with fz_bn_clik2, which
                            // lists that group's items in ListView1 as link candidates.
                            fill_fz(1);
                            fill_addsite(0);
                            siteload = true;
                        }

                        break;
                    }

                case 3:
                    {
                        Close();
                        break;
                    }
            }
        }

        /// <summary>
        /// Builds one 57x40 button per judge_group row, in sx order, with the name as Text and xh
        /// as Tag. type 0 targets Panel2 with fz_bn_clik and type 1 targets Panel5 with
        /// fz_bn_clik2; any other type builds buttons but places none. Returns 0 after a message
        /// when the table is empty, because the do-while below reads row 0 before it tests the
        /// count, and 1 otherwise.
        /// </summary>
        public short fill_fz(short type)
        {
            DataTable ss = Form2.Default.runsqltb("select xh,name from judge_group order by sx ");
            if (ss.Rows.Count < 1)
            {
                Module1.zmsg("还没有分组！", "", 0);
                return 0;
            }

            List<Button> buton = new List<Button>();
            var cd = new Font("", 10F, FontStyle.Bold);
            short a = 0;
            do
            {
                var nb = new Button();
                nb.Font = cd;
                nb.Text = Strings.Trim(Convert.ToString(ss.Rows[a][1]));
                nb.Tag = Strings.Trim(Convert.ToString(ss.Rows[a][0]));
                nb.Width = 57;
                nb.Height = 40;
                if (type == 0)
                {
                    nb.Click += fz_bn_clik;
                }
                else if (type == 1)
                {
                    nb.Click += fz_bn_clik2;
                }

                buton.Add(nb);
                a += 1;
            }
            while (!(a > ss.Rows.Count - 1));
            if (type == 0)
            {
                Panel2.Controls.Clear();
                putbuton(Panel2, buton, 57, 40, 3, 5);
            }
            else if (type == 1)
            {
                Panel5.Controls.Clear();
                putbuton(Panel5, buton, 57, 40, 3, 5);
            }

            return 1;
        }

        /// <summary>
        /// Only type 0 runs a query. For any other type the new DataTable stays empty, so the
        /// method shows the message and returns 0.
        /// </summary>
        public short fill_addsite(short type)
        {
            DataTable ds = new DataTable();
            if (type == 0)
            {
                ds = Form2.Default.runsqltb("select sitename as 名称,sitegps as 经度,sitegps2 as 纬度,sitewav as 声音,a0188,b1,b2 from site order by a0188");
            }

            if (ds.Rows.Count < 1)
            {
                Module1.zmsg("站点！请添加！", "", 0);
                return 0;
            }

            List<Button> buton = new List<Button>();
            short a = 0;
            do
            {
                var nb = new Button();
                nb.Font = new Font("", 8F, FontStyle.Bold);
                nb.Text = Strings.Trim(Convert.ToString(ds.Rows[a][0]));
                // Column 4 (a0188) becomes the Tag; site_click uses it as the site key for
                // site_judge lookups.
                nb.Tag = Strings.Trim(Convert.ToString(ds.Rows[a][4]));
                if (type == 0)
                {
                    nb.Width = 50;
                    nb.Height = 33;
                }

                if (type == 0)
                {
                    nb.Click += site_click;
                }

                buton.Add(nb);
                a += 1;
            }
            while (!(a > ds.Rows.Count - 1));
            if (type == 0)
            {
                Panel4.Controls.Clear();
                putbuton(Panel4, buton, 50, 33, 3, 5);
            }

            return 1;
        }

        public void site_click(object sender, System.EventArgs e)
        {
            Label2.Text = ((Button)sender).Text;
            // Label2.Name is used to store the site key, while Label2.Text shows the site name.
            // Button8_Click and Button9_Click treat the original "当前站点" caption as meaning no site
            // is selected.
            Label2.Name = Convert.ToString(((Button)sender).Tag);
            show_sitejudge(Label2.Name.Trim());
        }

        public void show_sitejudge(string site)
        {
            // Lists the items linked to one site, keeping only isend=1 rows; Button8_Click inserts
            // its links with isend=1, so they appear here.
            DataTable ds = Form2.Default.runsqltb("select a0188,bh,jname  from v_site_judge where " + "a0188='" + sqltext(site) + "' and isend=1");
            if (ds.Rows.Count < 1)
            {
                ListView2.Items.Clear();
            }
            else
            {
                ListView2.Items.Clear();
                short a = 0;
                do
                {
                    var mylist2 = new ListViewItem();
                    mylist2.Text = Strings.Trim(Convert.ToString(ds.Rows[a][2]));
                    // The Tag is "a0188|bh", e.g. "12|7". Button9_Click splits it back into the
                    // two keys of the site_judge row it deletes.
                    mylist2.Tag = Strings.Trim(Convert.ToString(ds.Rows[a][0])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][1]));
                    ListView2.Items.Add(mylist2);
                    a += 1;
                }
                while (!(a > ds.Rows.Count - 1));
            }
        }

        /// <summary>
        /// Fills ListView1 with the clicked group's items. Only field 0 (bh) of the Tag
        /// "bh|wav|text2|coufen2" is read later, by Button8_Click.
        /// </summary>
        private void fz_bn_clik2(object sender, System.EventArgs e)
        {
            DataTable ds = Form2.Default.runsqltb("select bh,name,wav,text2,coufen2,j_default,j_order,j_group  from judge_wav where j_group='" + sqltext(Convert.ToString(((Button)sender).Tag)) + "' and sien=1  order by j_group,j_order ");
            if (ds.Rows.Count < 1)
            {
                ListView1.Items.Clear();
            }
            else
            {
                ListView1.Items.Clear();
                short a = 0;
                do
                {
                    var mylist = new ListViewItem();
                    mylist.Text = Strings.Trim(Convert.ToString(ds.Rows[a][1]));
                    mylist.Tag = Strings.Trim(Convert.ToString(ds.Rows[a][0])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][2])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][3])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][4]));
                    ListView1.Items.Add(mylist);
                    a += 1;
                }
                while (!(a > ds.Rows.Count - 1));
            }
        }

        private void fz_bn_clik(object sender, System.EventArgs e)
        {
            // Convert.ToInt16 throws if the group's xh is not a number in the short range.
            czbh3 = Convert.ToInt16(((Button)sender).Tag);
            // Label4 keeps "xh|name". Button3_Click and Button4_Click split it on '|' to get the
            // xh, and they treat the unchanged "分组" caption as meaning no group is selected.
            Label4.Text = Convert.ToString(((Button)sender).Tag) + "|" + ((Button)sender).Text;
            fill_all(czbh3.ToString());
        }

        public void judge_Load(object sender, System.EventArgs e)
        {
            // -1 marks "nothing selected" for the three selection ids.
            czbh1 = -1;
            czbh2 = -1;
            czbh3 = -1;
            fill_cangy();
        }

        /// <summary>
        /// Fills Panel1 with a 120x40 button for each item with sien=1 and j_default=1. Each Tag is
        /// "bh|wav|text2|coufen2|j_default". With no rows it returns 0 and leaves Panel1 as it was.
        /// </summary>
        public short fill_cangy()
        {
            DataTable ds = Form2.Default.runsqltb("select bh,name,wav,text2,coufen2,j_default,j_order,j_group  from judge_wav where sien=1 and j_default=1 order by j_group,j_order ");
            if (ds.Rows.Count < 1)
            {
                return 0;
            }

            Panel1.Controls.Clear();
            List<Button> buton = new List<Button>();
            var cd = new Font("", 12F, FontStyle.Bold);
            short a = 0;
            do
            {
                var nb = new Button();
                nb.Font = cd;
                nb.Text = Strings.Trim(Convert.ToString(ds.Rows[a][1]));
                nb.Tag = Strings.Trim(Convert.ToString(ds.Rows[a][0])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][2])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][3])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][4])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][5]));
                nb.Width = 120;
                nb.Height = 40;
                nb.Click += cy_bn_clik;
                buton.Add(nb);
                a += 1;
            }
            while (!(a > ds.Rows.Count - 1));
            putbuton(Panel1, buton, 120, 40, 5, 10);
            return 1;
        }

        /// <summary>
        /// Fills Panel3 with the chosen group's items and rebuilds allwav at the same time, so 播放一组
        /// plays exactly the group that is shown. On an empty result it clears Panel3 and returns
        /// 0.
        /// </summary>
        public short fill_all(string fz)
        {
            DataTable ds = Form2.Default.runsqltb("select bh,name,wav,text2,coufen2,j_default,j_order,j_group  from judge_wav where j_group='" + sqltext(fz) + "' and sien=1  order by j_group,j_order ");
            if (ds.Rows.Count < 1)
            {
                Module1.zmsg("没有评判项目", "", 0);
                Panel3.Controls.Clear();
                return 0;
            }

            Panel3.Controls.Clear();
            allwav = "";
            List<Button> buton = new List<Button>();
            short a = 0;
            do
            {
                var nb = new Button();
                nb.Font = newfont;
                nb.Text = Strings.Trim(Convert.ToString(ds.Rows[a][1]));
                nb.Tag = Strings.Trim(Convert.ToString(ds.Rows[a][0])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][2])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][3])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][4])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][5]));

                // The allwav record orders the columns wav, coufen2, text2, unlike the Tag order
                // wav, text2, coufen2; playallwav depends on this record order.
                allwav = allwav + Strings.Trim(Convert.ToString(ds.Rows[a][2])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][4])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][3])) + "*";
                nb.Width = 120;
                nb.Height = 30;
                nb.Click += all_bn_clik;
                buton.Add(nb);
                a += 1;
            }
            while (!(a > ds.Rows.Count - 1));
            putbuton(Panel3, buton, 120, 30, 5, 5);
            return 1;
        }

        private void cy_bn_clik(object sender, System.EventArgs e)
        {
            string[] fields;
            // Tag fields: 0 bh, 1 wav, 2 text2, 3 coufen2, 4 j_default. The query in fill_cangy
            // keeps only j_default=1 rows, so kaoshi receives that value here.
            fields = ((Button)sender).Tag.ToString().Split('|');
            czbh1 = Convert.ToInt16(fields[0]);
            TextBox1.Text = fields[2];
            TextBox2.Text = fields[3];
            kaoshi(fields[1], fields[3], Convert.ToInt16(fields[4]));
        }

        /// <summary>
        /// Same Tag layout as cy_bn_clik, but the item's id goes to czbh2 and the text goes to the
        /// group tab's boxes. In fill_all both default and non-default items are listed, so field 4
        /// picks the kaoshi branch for each item.
        /// </summary>
        private void all_bn_clik(object sender, System.EventArgs e)
        {
            string[] fields;
            fields = ((Button)sender).Tag.ToString().Split('|');
            czbh2 = Convert.ToInt16(fields[0]);
            TextBox4.Text = fields[2];
            TextBox3.Text = fields[3];
            kaoshi(fields[1], fields[3], Convert.ToInt16(fields[4]));
        }

        /// <summary>
        /// A nonzero wavtype hands t1 to Module1.t_pl and then plays c{t3}.wav. A zero wavtype
        /// plays {t1}.wav and then c{t3}.wav. For example, t1 "a01" and t3 "100" give
        /// psounds\a01.wav followed by psounds\c100.wav.
        /// </summary>
        public void kaoshi(string t1, string t3, short wavtype)
        {
            if ((wavtype != 0))
            {
                Module1.t_pl(t1.Trim(), 1);
                newsound.playwav(apppath + "\\psounds\\c" + t3.Trim() + ".wav", 1);
            }
            else
            {
                newsound.playwav(apppath + "\\psounds\\" + t1.Trim() + ".wav", 1);
                newsound.playwav(apppath + "\\psounds\\c" + t3.Trim() + ".wav", 1);
            }
        }

        /// <summary>
        /// Flows buttons left to right and wraps rows. The per-row count is panel width / (bt_w +
        /// 2*jx_w), truncated: Panel1 is 787 wide, so 787/130 = 6.05 gives 6 buttons per row.
        /// Positions advance by each button's own Width plus a single jx_w. The first button keeps
        /// Top 0. After linebt buttons, the next one moves down by Height+jx_h and starts again at
        /// Left 0. If linebt is 0, linenum never equals it and every button stays on one row. The
        /// list must hold at least one button, because the do-while indexes buton[0] first.
        /// </summary>
        public void putbuton(Panel panl, List<Button> buton, short bt_w, short bt_h, short jx_w, short jx_h)
        {
            short x = 0;
            short y = 0;
            short linebt = 0;
            short linenum = 0;
            linebt = (short)((double)panl.Width / (double)(bt_w + (jx_w * 2)));
            short a = 0;
            do
            {
                panl.Controls.Add(buton[a]);
                if (x > 0)
                {
                    if (linenum == linebt)
                    {
                        y += Convert.ToInt16(buton[a].Height + jx_h);
                        buton[a].Top = y;
                        linenum = 1;
                        buton[a].Left = 0;
                        x = Convert.ToInt16(buton[a].Width + jx_w);
                    }
                    else
                    {
                        buton[a].Top = y;
                        buton[a].Left = x;
                        x = (short)(x + Convert.ToInt16(buton[a].Width + jx_w));
                        linenum = (short)(linenum + 1);
                    }
                }
                else
                {
                    buton[a].Left = x;
                    x = (short)(x + Convert.ToInt16(buton[a].Width + jx_w));
                    linenum = (short)(linenum + 1);
                }

                a += 1;
            }
            while (!(a > buton.Count - 1));
        }

        public void Panel2_GotFocus(object sender, System.EventArgs e)
        {
        }

        private void Button6_Click(object sender, System.EventArgs e)
        {
        }

        private void Button1_Click(object sender, System.EventArgs e)
        {
        }

        public void Button10_Click(object sender, System.EventArgs e)
        {
            // Playback is refused while Form2's Timer1 is running.
            if (Form2.Default.Timer1.Enabled)
            {
                Module1.zmsg("先停止考试", "", 0);
                return;
            }

            if (string.IsNullOrEmpty(allwav))
            {
                Module1.zmsg("未选中", "", 0);
                return;
            }

            // The caption acts as the state flag. Button7 is disabled during playback because both
            // buttons share newth. If playback ends on its own, the caption still reads "停止", so
            // the next click goes through the stop branch, which replaces the thread.
            if ((Button10.Text == "播放一组"))
            {
                newth.Start();
                Button10.Text = "停止";
                Button7.Enabled = false;
            }
            else if ((Button10.Text == "停止"))
            {
                newth.Abort();
                newth = new Thread(playallwav);
                Button10.Text = "播放一组";
                Button7.Enabled = true;
            }
        }

        /// <summary>
        /// Runs on newth. Splitting on '*' leaves an empty last record after the final separator,
        /// and the != "" test skips it. "a01|100|X*" shows X and 100, then plays a01.wav and
        /// c100.wav.
        /// </summary>
        public void playallwav()
        {
            string[] records = allwav.Split('*');
            string[] fields = null;
            short a = 0;
            do
            {
                if ((records[a] != ""))
                {
                    fields = records[a].Split('|');
                    var myDelegate = new myDelegate(ShowItemText);
                    // TextBox updates are marshalled to the UI thread with Invoke, which waits for
                    // ShowItemText to finish before the sounds play.
                    Invoke(myDelegate, new object[] { fields[2], fields[1] });
                    newsound.playwav(apppath + "\\psounds\\" + fields[0].Trim() + ".wav", 1);
                    newsound.playwav(apppath + "\\psounds\\c" + fields[1].Trim() + ".wav", 1);
                }

                a += 1;
            }
            while (!(a > records.Length - 1));
        }

        private void ShowItemText(string text, string deduction)
        {
            TextBox4.Text = text;
            TextBox3.Text = deduction;
        }

        public void Button7_Click(object sender, System.EventArgs e)
        {
            if (Form2.Default.Timer1.Enabled)
            {
                Module1.zmsg("先停止考试", "", 0);
                return;
            }

            // Builds allwav from every non-default item across all groups, overwriting the
            // playlist that fill_all built for 播放一组. This happens on both the start and the stop
            // click.
            var ds = Form2.Default.runsqltb("select bh,name,wav,text2,coufen2,j_default,j_order,j_group  from judge_wav where  sien=1 and j_default=0 order by j_group,j_order ");
            if (ds.Rows.Count < 1)
            {
                return;
            }

            allwav = "";
            short a = 0;
            do
            {
                allwav = allwav + Strings.Trim(Convert.ToString(ds.Rows[a][2])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][4])) + "|" + Strings.Trim(Convert.ToString(ds.Rows[a][3])) + "*";
                a += 1;
            }
            while (!(a > ds.Rows.Count - 1));
            if ((Button7.Text == "全部播放"))
            {
                newth.Start();
                Button7.Text = "停止";
                Button10.Enabled = false;
            }
            else if ((Button7.Text == "停止"))
            {
                newth.Abort();
                newth = new Thread(playallwav);
                Button7.Text = "全部播放";
                Button10.Enabled = true;
            }
        }

        public void ListView1_SelectedIndexChanged(object sender, System.EventArgs e)
        {
        }

        public void Button8_Click(object sender, System.EventArgs e)
        {
            if ((Label2.Text == "当前站点"))
            {
                Module1.zmsg("未选中站点", "", 0);
                return;
            }

            if ((ListView1.Items.Count > 0))
            {
                short a = 0;
                do
                {
                    if (ListView1.Items[a].Checked)
                    {
                        // A link is inserted only when runsql2 returns null for an existing
                        // site_bh/judge_id pair, so checked items that are already linked are
                        // skipped.
                        if ((Form2.Default.runsql2("select site_bh from site_judge where site_bh='" + sqltext(Label2.Name.Trim()) + "' " + "and judge_id='" + sqltext(Strings.Trim(ListView1.Items[a].Tag.ToString().Split('|')[0])) + "'") == null))
                        {
                            // The row is stored with a03=0, sx=0 and isend=1. A result below 1 is
                            // reported as a failed insert.
                            if ((Form2.Default.runsql("insert into site_judge(a03,site_bh,judge_id,sx,isend)" + "values(0,'" + sqltext(Label2.Name.Trim()) + "','" + sqltext(Strings.Trim(ListView1.Items[a].Tag.ToString().Split('|')[0])) + "',0,1)") < 1))
                            {
                                Module1.zmsg("插入失败", "", 0);
                            }
                        }
                    }

                    a += 1;
                }
                while (!(a > ListView1.Items.Count - 1));
                show_sitejudge(Label2.Name.Trim());
            }
        }

        public void Button9_Click(object sender, System.EventArgs e)
        {
            if ((Label2.Text == "当前站点"))
            {
                Module1.zmsg("未选中站点", "", 0);
                return;
            }

            if ((ListView2.Items.Count > 0))
            {
                short a = 0;
                do
                {
                    // Keys come from the Tag "a0188|bh" built by show_sitejudge. The result of
                    // runsql is not checked here.
                    if (ListView2.Items[a].Checked)
                        Form2.Default.runsql("delete from site_judge where site_bh='" + sqltext(Strings.Trim(ListView2.Items[a].Tag.ToString().Split('|')[0])) + "' " + "and  judge_id='" + sqltext(Strings.Trim(ListView2.Items[a].Tag.ToString().Split('|')[1])) + "'");

                    a += 1;
                }
                while (!(a > ListView2.Items.Count - 1));
                show_sitejudge(Label2.Name.Trim());
            }
        }

        public void Button11_Click(object sender, System.EventArgs e)
        {
            // czbh2 is set only by clicking an item in Panel3.
            if ((czbh2 == -1))
            {
                Module1.zmsg("未选中！", "重选！", 0);
                return;
            }

            var fz = new judge_chang();
            fz.Label5.Text = czbh2.ToString();
            fz.ShowDialog();
            // Panel3 is refilled after the dialog closes, whatever result the dialog returned.
            fill_all(czbh3.ToString());
        }

        public void Button2_Click(object sender, System.EventArgs e)
        {
            var newin = new f_text();
            newin.Text = "请输入评判组名称";
            newin.TextBox1.Text = "组";
            newin.ShowDialog();
            if ((newin.DialogResult == DialogResult.OK))
            {
                int nh = 0;
                // The new xh is max(xh)+1, or 1 when the table is empty and max returns DBNull; a
                // max of 4 gives 5. The same number is stored in sx.
                if (Information.IsDBNull(Form2.Default.runsql2("select max(xh) from judge_group")))
                {
                    nh = 1;
                }
                else
                {
                    nh = Convert.ToInt32(Form2.Default.runsql2("select max(xh) from judge_group"));
                    nh = nh + 1;
                }

                string mss = Convert.ToString(Form2.Default.runsql("insert into judge_group(xh,name,sx)values('" + nh.ToString() + "','" + sqltext(newin.TextBox1.Text.Trim()) + "','" + nh.ToString() + "')"));
                // The string "1" returned by runsql is treated as success, and the group buttons
                // are then rebuilt.
                if ((mss == "1"))
                {
                    fill_fz(0);
                    allload = true;
                }
                else
                {
                    Module1.zmsg("添加失败", "", 0);
                }
            }
        }

        public void Button3_Click(object sender, System.EventArgs e)
        {
            if ((Label4.Text == "分组"))
            {
                Module1.zmsg("未选中", "", 0);
                return;
            }

            // A group can be deleted only when no judge_wav row has it as j_group; a non-empty
            // result means items remain.
            string mss = Convert.ToString(Form2.Default.runsql2("select j_group from judge_wav where j_group='" + sqltext(Label4.Text.Split('|')[0].Trim()) + "'"));
            if (string.IsNullOrEmpty(mss))
            {
                if ((Module1.zmsg("确实要删除分组吗？", "", 1) == DialogResult.OK))
                {
                    mss = Convert.ToString(Form2.Default.runsql("delete from  judge_group  where xh='" + sqltext(Label4.Text.Split('|')[0].Trim()) + "'"));
                    // Only the string "-1" is treated as failure; any other result refreshes the
                    // group buttons.
                    if ((mss == "-1"))
                    {
                        Module1.zmsg("删除失败", "", 0);
                    }
                    else
                    {
                        fill_fz(0);
                        allload = true;
                    }
                }
            }
            else
            {
                Module1.zmsg("此分组里有评判，暂时不能删除", "", 0);
            }
        }

        public void Button4_Click(object sender, System.EventArgs e)
        {
            var fz = new judge_add();
            // The judge_add dialog receives the raw "xh|name" text, and Panel3 is refilled only
            // when the dialog returns OK.
            fz.Label3.Text = Label4.Text;
            fz.ShowDialog();
            if ((fz.DialogResult == DialogResult.OK))
            {
                fill_all(Label4.Text.Split('|')[0]);
            }
        }

        public void Button5_Click(object sender, System.EventArgs e)
        {
            string mss;
            if ((czbh2 == -1))
            {
                Module1.zmsg("未选中！", "重选！", 0);
                return;
            }

            if ((Module1.zmsg("确实要删除评判吗？，确保未在站点中添加过", "", 1) == DialogResult.OK))
            {
                // Deletes by bh from czbh2 after the confirmation prompt. As in Button3_Click,
                // only "-1" counts as failure, and success refreshes group czbh3.
                mss = Convert.ToString(Form2.Default.runsql("delete from  judge_wav where bh='" + czbh2.ToString() + "'"));
                if ((mss == "-1"))
                {
                    Module1.zmsg("删除失败", "", 0);
                }
                else
                {
                    fill_all(czbh3.ToString());
                }
            }
        }

        private static bool is_bobaofen(Module1.set_val value)
        {
            return (value.val_name == "bobaofen");
        }

        private static bool is_iscfeng(Module1.set_val value)
        {
            return (value.val_name == "iscfeng");
        }
    }
}
