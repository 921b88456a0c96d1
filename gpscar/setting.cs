/*
 * Settings form that builds its pages from database tables through Form2.Default, laying rows out
 * as runtime buttons with putbuton and putbuton_one. A route is recorded by naming it in
 * Button1_Click, which puts the name in Label2 and fills Panel1 with site buttons; each site tap
 * in bu_clik writes a line_mx row and appends a matching button to Panel2. Light groups and lights
 * are listed by fill_lh; picking a group fills ListBox2, and picking a light either plays its
 * sound or passes it to add_lhz. Labels carry the current selection between handlers, so a route
 * name must be set before site taps are stored. qh_tb keeps only the first tab plus one working
 * page visible.
 */
namespace gpscar {
    using Microsoft.VisualBasic.CompilerServices;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System;
    using System.Data;
    
    [DesignerGenerated()]
    public partial class setting : Form {
        /// <summary>
        /// First instance constructed, or the one created lazily by Default; the setter can replace
        /// it.
        /// </summary>
        private static setting defaultInstance;
        /// <summary>
        /// Folder of the executing assembly; lh_click builds sound file paths under its "sound"
        /// subfolder.
        /// </summary>
        private string apppath;
        internal TabControl TabControl1;
        internal TabPage TabPage1;
        internal Button Button1;
        internal TabPage TabPage2;
        internal Button Button3;
        internal Button Button2;
        /// <summary>
        /// Its text is the route being recorded; bu_clik refuses to store anything while it reads
        /// "未选中" and looks the route up by this text.
        /// </summary>
        internal Label Label2;
        internal Label Label1;
        internal Label Label3;
        internal Label Label4;
        internal TabPage TabPage3;
        internal Label Label6;
        internal TabPage TabPage4;
        internal Label Label8;
        internal Timer Timer1;
        internal Button Button4;
        internal Panel Panel1;
        internal Button Button5;
        internal Panel Panel2;
        internal Button Button6;
        internal Label Label7;
        internal Panel Panel3;
        internal Button Button7;
        internal Panel Panel5;
        internal Button Button9;
        internal Button Button8;
        internal ListBox ListBox1;
        internal TabPage TabPage5;
        internal Label Label10;
        internal Label Label9;
        internal Label Label5;
        internal Button Button13;
        internal Button Button11;
        internal Button Button10;
        internal Button Button12;
        internal Label Label14;
        internal Button Button14;
        internal TextBox TextBox3;
        internal TextBox TextBox2;
        internal TextBox TextBox1;
        internal Button Button15;
        internal Button Button16;
        internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
        internal Panel Panel6;
        internal Label Label11;
        internal Panel Panel4;
        internal Label Label12;
        internal Label Label13;
        internal Button Button17;
        internal Button Button18;
        internal TabPage TabPage6;
        internal Button Button23;
        internal Button Button19;
        /// <summary>
        /// lh_z_click writes the picked group as "name|bh" here, and lh_click tests it to choose
        /// between playing and adding.
        /// </summary>
        internal Label Label15;
        internal Button Button20;
        internal Button Button21;
        internal Button Button22;
        internal ListBox ListBox2;
        internal Panel Panel7;
        internal Label Label16;
        internal Button Button24;
        internal Panel Panel8;
        internal Button Button26;
        internal Button Button27;
        internal Button Button25;
        internal Label Label17;
        internal Label Label18;
        internal ComboBox ComboBox1;
        internal Button Button28;
        internal TabPage TabPage7;
        internal Label Label19;
        internal Panel Panel9;
        internal Label Label20;
        internal Button Button32;
        internal Button Button30;
        internal Button Button31;
        internal Button Button34;
        internal Button Button35;
        internal ComboBox ComboBox2;
        internal Button Button36;
        internal Button Button37;
        internal Button Button38;
        internal Label Label21;
        internal Button Button40;
        internal Button Button39;
        internal TextBox TextBox4;
        internal TextBox TextBox5;
        internal Label Label22;
        internal Label Label23;
        internal ComboBox ComboBox3;
        internal Button Button41;
        internal ComboBox ComboBox4;
        internal Label Label25;
        internal Label Label24;
        internal TextBox TextBox7;
        internal Label Label27;
        internal TextBox TextBox6;
        internal Label Label26;
        internal Button Button33;
        internal Button Button29;
        internal Button Button42;
        internal Button Button43;
        internal Timer Timer2;
        internal Button Button44;
        /// <summary>
        /// bu_clik writes this label's trimmed text into the bz1 column of each new line_mx row.
        /// </summary>
        internal Label Label28;
        internal Button Button45;
        internal Button Button46;
        internal StatusBar StatusBar1;
        internal Button Button47;
        internal Button Button48;
        internal Button button49;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Plays the .wav file of a light in lh_click when its lhtype is not "1".
        /// </summary>
        private Sound newsound  = new Sound();
        /// <summary>
        /// One bold 13-point font object shared by every button that the fill methods and bu_clik
        /// create.
        /// </summary>
        private System.Drawing.Font newfont = new System.Drawing.Font("", 13, System.Drawing.FontStyle.Bold);
        private decimal yxkm = new decimal(0);

        public setting() {
            // Taken before InitializeComponent so the path is ready for any handler.
            this.apppath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            
            //This call is required by the Windows Form Designer.
            this.InitializeComponent();
            
            //Add any initialization after the InitializeComponent() call
            // As on the device, where a control does not take its parent's font, only the tab
            // captions are in the TabControl's large font; the pages keep the form's.
            foreach (TabPage page in this.TabControl1.TabPages) { page.Font = this.Font; }
            // Only the first constructed form registers itself, so Default keeps returning that
            // one even if more are created.
            if ((defaultInstance == null)) {
                defaultInstance = this;
            }
        }
        
        /// <summary>
        /// Lazily creates the shared form the first time it is read while no instance is
        /// registered.
        /// </summary>
        public static setting Default {
            get {
                if ((defaultInstance == null)) {
                    defaultInstance = new setting();
                }
                return defaultInstance;
            }
            // Assigning null makes the next read construct a fresh form.
            set {
                defaultInstance = value;
            }
        }
        
        /// <summary>
        /// Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. a'b
        /// becomes a''b; null is returned as null and adds nothing when concatenated.
        /// </summary>
        private static string sqlstr(string v) {
            if ((v == null)) {
                return v;
            }
            return v.Replace("'", "''");
        }
        
        /// <summary>
        /// Starts recording a new route: asks for its name, stores it in Label2, opens TabPage2 and
        /// fills the site buttons.
        /// </summary>
        public void Button1_Click(object sender, System.EventArgs e) {
            using f_text f = new f_text();
            f.Text = ("请输入路线名称");
            f.CheckBox1.Visible = true;
            string linename = "";
            try {
                // Proposes "线路" plus one more than the largest a01, e.g. 4 when the maximum is 3;
                // if the query yields no convertible number, the catch uses "路线1" instead.
                linename = ("线路" + System.Convert.ToString(System.Convert.ToInt32(Form2.Default.runsql2("select max(a01) from line ")) + 1));
            }
            catch (System.Exception) {
                linename = ("路线1");
            }
            
            f.TextBox1.Text = (linename);
            f.ShowDialog();
            // An empty name or Cancel leaves Label2 and the pages untouched.
            if (((f.TextBox1.Text == "") || (f.DialogResult == DialogResult.Cancel))) {
                return;
            }
            
            Label2.Text = (f.TextBox1.Text);
            // With the dialog's checkbox ticked, Button44_Click runs and Timer2 starts;
            // Button5_Click later stops the timer.
            if (f.CheckBox1.Checked) {
                this.Button44_Click(sender, e);
                this.Timer2.Enabled = (true);
            }
            
            // The page switch comes before fill_site, and passing true also clears Panel2 so the
            // new route starts with no recorded sites.
            this.qh_tb(this.TabPage2);
            this.fill_site(System.Convert.ToString(fill_site_c(this.ComboBox4)), true);
        }
        
        /// <summary>
        /// Shows only TabPage1 and the given page, with the given page selected.
        /// </summary>
        public void qh_tb(System.Windows.Forms.TabPage tb) {
            // The focus leaves the clicked button first: under Mono, clearing the page that holds it
            // moves the focus into the emptied TabControl, which throws.
            this.ActiveControl = this.TabControl1;
            // Removing every page and re-adding two is how other pages are hidden; TabPage1 always
            // stays first.
            this.TabControl1.TabPages.Clear();
            this.TabControl1.TabPages.Add(this.TabPage1);
            this.TabControl1.TabPages.Add(tb);
            // Index 1 is always tb, since exactly two pages were just added.
            TabControl1.SelectedIndex = (1);
        }
        
        /// <summary>
        /// Rebuilds Panel1 with one button per site row and returns 1; returns 0 without touching
        /// either panel when Type is empty or no site matches.
        /// </summary>
        public short fill_site(string Type, bool panl2c) {
            System.Data.DataTable tbn = new System.Data.DataTable();
            // "0" lists every site; any other non-empty Type also includes sites whose b1 is null.
            if ((Type == "0")) {
                tbn = Form2.Default.runsqltb("select sitename as 名称,a0188 as 编号 from site  order by a0188");
            }
            else if ((Type != "")) {
                
                tbn = Form2.Default.runsqltb(("select sitename as 名称,a0188 as 编号  from site where b1 isnull or b1='" + sqlstr(Type) + "' order by a0188"));
            }
            else {
                
                return 0;
            }
            
            
            // An empty result shows a message and keeps the current buttons.
            if ((tbn.Rows.Count < 1)) {
                Module1.zmsg("无项目信息！请添加！", "", 0);
                return 0;
            }
            
            // The old buttons are disposed, which also takes them off their panel.
            while ((Panel1.Controls.Count > 0)) {
                Panel1.Controls[0].Dispose();
            }
            // Panel2 holds the sites already recorded for the route, so it is cleared only when
            // the caller asks.
            if (panl2c) {
                while ((Panel2.Controls.Count > 0)) {
                    Panel2.Controls[0].Dispose();
                }
            }
            
            System.Collections.Generic.List<System.Windows.Forms.Button> buts = new System.Collections.Generic.List<System.Windows.Forms.Button>();
            for (short i = 0; (i <= (tbn.Rows.Count - 1)); i++) {
                Button b = new Button();
                b.Font = this.newfont;
                b.Text = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][0])));
                // The caption is the site name and the tag its a0188 code, which bu_clik stores in
                // line_mx.
                b.Tag = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][1])));
                b.Width = (75);
                b.Height = (30);
                b.Click += new System.EventHandler(this.bu_clik);
                buts.Add(b);
            }
            
            // Rows hold as many 75-wide buttons as fit with 5 pixels on each side; rows are 35
            // apart because each button is 30 high plus a 5-pixel gap.
            putbuton(this.Panel1, buts, 75, 35, 5, 5);
            return 1;
        }
        
        /// <summary>
        /// Appends the tapped site to the route named in Label2, creating the line row first if the
        /// name is new, then adds a matching button to Panel2. Any exception is shown as a failure
        /// message.
        /// </summary>
        private void bu_clik(object sender, System.EventArgs e) {
            try {
                string gp = "";
                // This check only warns; the insert below still uses whatever g1, g2 and g3
                // currently hold.
                if (((Module1.newgps.gA != "A") 
                            || (Module1.newgps.g3 == 0))) {
                    Module1.zmsg("未定位或车速小于0！完成后《更新》界面中更新GPS坐标！！", "", 0);
                }
                else {
                    gp = (Module1.newgps.g1.ToString() + ("|" 
                                    + (Module1.newgps.g2.ToString() + ("|" + Module1.newgps.g3.ToString()))));
                }
                
                if ((Label2.Text == "未选中")) {
                    Module1.zmsg("请先选中路线！", "", 0);
                    return;
                }
                
                // Convert.ToString turns a null or DBNull result into an empty string, so both
                // count as an unknown route name.
                string linec = System.Convert.ToString(Form2.Default.runsql2(("select a01 from line where linename='" 
                                + (sqlstr(Label2.Text.Trim()) + "'"))));
                if (string.IsNullOrEmpty(linec)) {
                    int linea;
                    // An empty line table makes max(a01) DBNull, so the first route gets id 1;
                    // otherwise the id is the maximum plus 1.
                    if (Microsoft.VisualBasic.Information.IsDBNull(Form2.Default.runsql2("select max(a01) from line"))) {
                        linea = 1;
                    }
                    else {
                        linea = (System.Convert.ToInt32(Form2.Default.runsql2("select max(a01) from line")) + 1);
                    }
                    
                    // A result of -1 from runsql is the failure signal here and stops before any
                    // line_mx row is written.
                    if ((Form2.Default.runsql(("insert into line(a01,linename,mood)values('" 
                                    + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(linea)) + ("','" 
                                        + (sqlstr(Label2.Text.Trim()) + "',2)"))))) == -1)) {
                        Module1.zmsg("路线新加失败，请重新添加", "", 0);
                        return;
                    }
                    
                    // From here linec holds the route id whether it was found or just created.
                    linec = System.Convert.ToString(linea);
                }
                
                string sqlr = "";
                // Default row: mood 1, type '正常', l_index is the number of sites already in
                // Panel2, bz1 is Label28's text. E.g. route 3, site 12, two buttons in Panel2
                // gives values('3','12',g1,g2,1,'正常','2',g3,…,0,0,1).
                sqlr = ("insert into line_mx(a01,a0188,gps1,gps2,mood,type,l_index,gps3,bz1,bz2,bz5,bz4)values('" 
                            + (sqlstr(linec.Trim()) + ("','" 
                                + (sqlstr(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag))) + ("','" 
                                    + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(Module1.newgps.g1)) + ("','" 
                                        + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(Module1.newgps.g2)) + ("',1,'正常','" 
                                            + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(this.Panel2.Controls.Count)) + ("','" 
                                                + (Module1.newgps.g3.ToString() + ("','" 
                                                    + (sqlstr(this.Label28.Text.Trim()) + "',0,0,1) "))))))))))))));
                // For this site caption, gps1, gps2 and gps3 are written as 0 instead of the
                // current values.
                if ((((System.Windows.Forms.Button)(sender)).Text == "夜间行驶")) {
                    sqlr = ("insert into line_mx(a01,a0188,gps1,gps2,mood,type,l_index,gps3,bz1,bz2,bz5,bz4)values('" 
                                + (sqlstr(linec.Trim()) + ("','" 
                                    + (sqlstr(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag))) + ("',0,0,1,'正常','" 
                                        + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(this.Panel2.Controls.Count)) + ("',0,'" 
                                            + (sqlstr(this.Label28.Text.Trim()) + "',0,0,1) "))))))));
                }
                
                // A site whose b2 is "2" also gets zero coordinates; this check runs last, so it
                // decides the final statement.
                if ((System.Convert.ToString(Form2.Default.runsql2(("select b2 from site where a0188='" 
                                + (sqlstr(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag))) + "'")))) == "2")) {
                    sqlr = ("insert into line_mx(a01,a0188,gps1,gps2,mood,type,l_index,gps3,bz1,bz2,bz5,bz4)values('" 
                                + (sqlstr(linec.Trim()) + ("','" 
                                    + (sqlstr(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag))) + ("',0,0,1,'正常','" 
                                        + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(this.Panel2.Controls.Count)) + ("',0,'" 
                                            + (sqlstr(this.Label28.Text.Trim()) + "',0,0,1) "))))))));
                }
                
                // No affected row counts as failure, and nothing is added to Panel2.
                if ((Form2.Default.runsql(sqlr) < 1)) {
                    Module1.zmsg(("失败" + ((System.Windows.Forms.Button)(sender)).Text), "", 0);
                    return;
                }
                
                Button b = new Button();
                b.Font = (this.newfont);
                b.Text = (((System.Windows.Forms.Button)(sender)).Text);
                // The tag is "route id|site code|n", where n is Panel2's count minus one, read
                // before putbuton_one adds this button.
                b.Tag = (linec + ("|" 
                                + Microsoft.VisualBasic.Strings.Trim(string.Concat(((System.Windows.Forms.Button)(sender)).Tag, "|", System.Convert.ToString((this.Panel2.Controls.Count - 1))))));
                b.Width = (74);
                b.Height = (30);
                
                b.Click += new System.EventHandler(this.check_click);
                // Placed by its index in Panel2, so buttons appear in the same order as the rows
                // were written.
                this.putbuton_one(this.Panel2, b, 74, 30, 2, 3);
            }
            catch (System.Exception ex) {
                Module1.zmsg(("失败" + ex.Message), "", 0);
            }
            
        }
        
        public void check_click(object sender, System.EventArgs e) {
        }
        
        /// <summary>
        /// Places the buttons left to right in rows and adds them to panl. The horizontal step is
        /// each button's own Width plus jx_w, and the row step is its own Height plus jx_h. Top is
        /// set only from the second button on.
        /// </summary>
        public void putbuton(System.Windows.Forms.Panel panl, System.Collections.Generic.List<System.Windows.Forms.Button> buton, short bt_w, short bt_h, short jx_w, short jx_h) {
            short i1 = 0;
            short jj = 0;
            short wi = 0;
            short cgi = 0;
            // Buttons per row. E.g. a 240-wide panel with bt_w 75 and jx_w 5 gives 240/85 = 2, so
            // the third button wraps to Left 0, Top 35 when heights are 30 and jx_h is 5.
            wi = (short)(panl.Width / (bt_w + (jx_w * 2)));
            for (short i = 0; (i <= (buton.Count - 1)); i++) {
                panl.Controls.Add(buton[i]);
                // i1 is still 0 only for the first button, which takes the else branch.
                if ((i1 > 0)) {
                    // When the row is full, the next row starts with this button, so the count
                    // restarts at 1. If wi is 0, cgi never equals it and every button stays in the
                    // first row.
                    if ((cgi == wi)) {
                        jj = (short)(jj + System.Convert.ToInt16((buton[i].Height + jx_h)));
                        buton[i].Top = (jj);
                        cgi = 1;
                        buton[i].Left = 0;
                        i1 = System.Convert.ToInt16((buton[i].Width + jx_w));
                    }
                    else {
                        buton[i].Top = (jj);
                        buton[i].Left = (i1);
                        i1 = (short)(i1 + System.Convert.ToInt16((buton[i].Width + jx_w)));
                        cgi = (short)(cgi + 1);
                    }
                }
                else {
                    
                    buton[i].Left = (i1);
                    i1 = (short)(i1 + System.Convert.ToInt16((buton[i].Width + jx_w)));
                    cgi = (short)(cgi + 1);
                }
                
            }
            
        }
        
        /// <summary>
        /// Places one button after those already in panl, computing its slot from the current
        /// control count rather than from earlier positions.
        /// </summary>
        public void putbuton_one(System.Windows.Forms.Panel panl, System.Windows.Forms.Button buton, int bt_w, int bt_h, int jx_w, int jx_h) {
            int i1 = 0;
            int jj = 0;
            int wi = 0;
            int cgi = 0;
            cgi = panl.Controls.Count;
            // Slots per row; e.g. width 240 with bt_w 74 and jx_w 2 gives 240/78 = 3.
            wi = (panl.Width / (bt_w + (jx_w * 2)));
            i1 = (cgi * (bt_w + jx_w));
            if ((i1 > 0)) {
                // With 3 slots per row and 4 buttons already present, jj = 1, Left = (4-3)*76 =
                // 76, Top = 1*30 + 1*3 = 33. A panel narrower than one slot makes wi 0, and the
                // division throws DivideByZeroException.
                if ((cgi >= wi)) {
                    jj = (cgi / wi);
                    buton.Left = ((cgi - (jj * wi)) * (bt_w + jx_w));
                    buton.Top = ((jj * bt_h) 
                                + (jx_h * jj));
                }
                else {
                    buton.Top = (jj);
                    buton.Left = (i1);
                }
            }
            else {
                // The first button goes at Left 0 and keeps its default Top.
                buton.Left = (i1);
            }
            
            panl.Controls.Add(buton);
        }
        
        /// <summary>
        /// On load only the first tab is shown; the other pages are reached through qh_tb.
        /// </summary>
        public void setting_Load(object sender, System.EventArgs e) {
            this.TabControl1.TabPages.Clear();
            this.TabControl1.TabPages.Add(this.TabPage1);
        }
        
        private void ListView1_SelectedIndexChanged(object sender, System.EventArgs e) {
        }
        
        public void Panel1_GotFocus(object sender, System.EventArgs e) {
        }
        
        /// <summary>
        /// Goes back to the first tab and stops Timer2 before calling Button44_Click.
        /// </summary>
        public void Button5_Click(object sender, System.EventArgs e) {
            this.TabControl1.SelectedIndex = 0;
            this.Timer2.Enabled = false;
            this.Button44_Click(sender, e);
        }
        
        public void Button6_Click(object sender, System.EventArgs e) {
            this.Close();
        }
        
        /// <summary>
        /// Fills Panel3 with route buttons before showing TabPage3.
        /// </summary>
        public void Button2_Click(object sender, System.EventArgs e) {
            this.fill_line(0);
            this.qh_tb(this.TabPage3);
        }
        
        /// <summary>
        /// Builds one button per route row (caption linename, tag a01) and lays them out in the
        /// panel chosen by type; returns 0 with a message when no route exists, otherwise 1.
        /// </summary>
        public short fill_line(short type) {
            System.Data.DataTable tbn = Form2.Default.runsqltb("select a01,linename  from line order by a01 ");
            if ((tbn.Rows.Count < 1)) {
                Module1.zmsg("无路线信息！请添加！", "", 0);
                return 0;
            }
            
            
            System.Collections.Generic.List<System.Windows.Forms.Button> buts = new System.Collections.Generic.List<System.Windows.Forms.Button>();
            for (short i = 0; (i <= (tbn.Rows.Count - 1)); i++) {
                Button b = new Button();
                b.Font = this.newfont;
                b.Text = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][1])));
                b.Tag = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][0])));
                // Type picks the button size and click handler: 0 delline_click, 1
                // chickline_click, 2 showsite_click. Any other value builds buttons with no
                // handler.
                if ((type == 0)) {
                    b.Width = 100;
                    b.Height = 40;
                    b.Click += new System.EventHandler(this.delline_click);
                }
                else if ((type == 1)) {
                    b.Width = 90;
                    b.Height = 50;
                    b.Click += new System.EventHandler(this.chickline_click);
                }
                else if ((type == 2)) {
                    b.Width = 90;
                    b.Height = 50;
                    b.Click += new System.EventHandler(this.showsite_click);
                }
                
                buts.Add(b);
            }
            
            // The same type picks the target panel. With any other type, nothing is placed, yet 1
            // is still returned.
            if ((type == 0)) {
                this.Panel3.Controls.Clear();
                putbuton(this.Panel3, buts, 100, 50, 5, 10);
            }
            else if ((type == 1)) {
                this.Panel5.Controls.Clear();
                putbuton(this.Panel5, buts, 90, 40, 5, 7);
            }
            else if ((type == 2)) {
                this.Panel4.Controls.Clear();
                putbuton(this.Panel4, buts, 90, 40, 5, 7);
            }
            
            return 1;
        }
        
        /// <summary>
        /// Lists light groups (type 0, from n_light, into Panel7) or single lights (type 1, from
        /// n_light_mx, into Panel8) as buttons; returns 1, or 0 after clearing that panel when no
        /// row comes back.
        /// </summary>
        public short fill_lh(short type) {
            System.Data.DataTable tbn = new System.Data.DataTable();
            if ((type == 0)) {
                tbn = Form2.Default.runsqltb("select lh_name as 名称,lh_mood as 状态,lh_type as 类型,bh as 编号 from n_light  order by bh");
            }
            else if ((type == 1)) {
                tbn = Form2.Default.runsqltb("select l_name as l_name,bh,mx_type as 类型,a02 as 编号 from n_light_mx  order by a02");
            }
            
            // Any other type leaves tbn as the new empty table, so it ends here with the message
            // and returns 0.
            if ((tbn.Rows.Count < 1)) {
                Module1.zmsg("无灯光！请添加！", "", 0);
                if ((type == 0)) {
                    this.Panel7.Controls.Clear();
                }
                else if ((type == 1)) {
                    this.Panel8.Controls.Clear();
                }
                
                return 0;
            }
            
            
            System.Collections.Generic.List<System.Windows.Forms.Button> buts = new System.Collections.Generic.List<System.Windows.Forms.Button>();
            for (short i = 0; (i <= (tbn.Rows.Count - 1)); i++) {
                Button b = new Button();
                b.Font = this.newfont;
                b.Text = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][0])));
                // Column 3 is the group's bh for type 0 and the light's a02 for type 1, which
                // lh_z_click and lh_click read back.
                b.Tag = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tbn.Rows[i][3])));
                if ((type == 0)) {
                    b.Width = 80;
                    b.Height = 35;
                    b.Click += new System.EventHandler(this.lh_z_click);
                }
                else if ((type == 1)) {
                    b.Width = 80;
                    b.Height = 40;
                    b.Click += new System.EventHandler(this.lh_click);
                }
                
                buts.Add(b);
            }
            
            if ((type == 0)) {
                this.Panel7.Controls.Clear();
                putbuton(this.Panel7, buts, 80, 35, 5, 10);
            }
            else if ((type == 1)) {
                this.Panel8.Controls.Clear();
                putbuton(this.Panel8, buts, 80, 40, 5, 7);
            }
            
            return 1;
        }
        
        /// <summary>
        /// Selects a group: records "name|bh" in Label15 and lists the group's lights in ListBox2.
        /// </summary>
        public void lh_z_click(object sender, System.EventArgs e) {
            string bh = System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag);
            Label15.Text = (((System.Windows.Forms.Button)(sender)).Text + ("|" + bh));
            this.filldata_lh(bh);
        }
        
        /// <summary>
        /// Fills ListBox2 with the lights of group bh in l_index order, one Module1.n_lh item per
        /// row.
        /// </summary>
        public void filldata_lh(string bh) {
            this.ListBox2.Items.Clear();
            System.Data.DataTable tblh = new System.Data.DataTable();
            // The join takes names and a02 codes from n_light_mx and the ordering from n_light_mx2
            // rows with the given bh.
            string SQL = "SELECT        n_light_mx.l_name, n_light_mx.a02, n_light_mx2.l_index, n_light_mx.bh";
            SQL = (SQL + " FROM            n_light_mx2 INNER JOIN");
            SQL = (SQL + ("                n_light_mx ON n_light_mx2.a02 = n_light_mx.a02 where n_light_mx2.bh='" 
                            + (sqlstr(bh.Trim()) + "'")));
            SQL = (SQL + " ORDER BY n_light_mx2.l_index  ");
            tblh = Form2.Default.runsqltb(SQL);
            try {
                if ((tblh.Rows.Count > 0)) {
                    this.ListBox2.Items.Clear();
                    for (short i = 0; (i <= (tblh.Rows.Count - 1)); i++) {
                        Module1.n_lh l_h = new Module1.n_lh();
                        l_h.lhname = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tblh.Rows[i][0])));
                        l_h.lha02 = (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tblh.Rows[i][1])));
                        // short.Parse throws on an l_index that is not a whole number; the empty
                        // catch then leaves only the rows added before it.
                        l_h.lhsx = (short.Parse(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tblh.Rows[i][2]))));
                        l_h.lhbh = (bh);
                        this.ListBox2.Items.Add(l_h);
                    }
                    
                }
                
            }
            catch (System.Exception) {
            }
            
        }
        
        /// <summary>
        /// Handles a light button. Its Label17 text becomes "a02|wav|停顿mm秒", e.g. "7|bell|停顿2秒". It
        /// then either plays the light's sound or passes the light to add_lhz.
        /// </summary>
        public void lh_click(object sender, System.EventArgs e) {
            string a02 = System.Convert.ToString(((System.Windows.Forms.Button)(sender)).Tag);
            System.Data.DataTable tb = new System.Data.DataTable();
            try {
                tb = Form2.Default.runsqltb(("select wav,mm,l_name,lhtype from n_light_mx where a02='" 
                                + (sqlstr(a02) + "'")));
                Label17.Text = (a02 + ("|" 
                                + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tb.Rows[0][0])) + ("|停顿" 
                                    + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tb.Rows[0][1])) + "秒")))));
            }
            catch (System.Exception) {
                // No row for the light (or a failed query): there is nothing to play or add.
                return;
            }
            
            // lh_z_click always writes a value containing "|", so after a group is picked this
            // branch is not taken and the light goes to add_lhz instead.
            if ((Label15.Text.Trim() == "第一组")) {
                // lhtype "1" passes the wav column to Module1.t_pl; any other type plays
                // apppath\sound\<wav>.wav with newsound.
                if ((Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tb.Rows[0]["lhtype"])) == "1")) {
                    Module1.t_pl(Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tb.Rows[0]["wav"])), 0);
                }
                else {
                    
                    newsound.playwav((this.apppath + ("\\sound\\" 
                                    + (Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(tb.Rows[0]["wav"])) + ".wav"))), 0);
                }
                
            }
            else {
                
                // The light's caption and a02 code are what add_lhz receives.
                this.add_lhz(((System.Windows.Forms.Button)(sender)).Text, a02);
            }
            
        }
    }
}
