/*
 * Edits records one at a time in one of two modes, chosen by the form's caption. When the caption
 * is 修改灯光, it reads and writes the n_light_mx table keyed by a02; any other caption uses the site
 * table keyed by a0188. The load, previous/next and save handlers all branch on that caption.
 * Label3 holds the current key that every query uses: show_lh or show_site copy the matching row
 * into the controls, and Button2_Click writes them back and then moves to the next key. Site mode
 * first fills ComboBox3 with categories from site_class so show_site can select the row's
 * category.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Diagnostics;

namespace gpscar
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class site_chang : Form
    {
        private string carname;
        /// <summary>
        /// Directory of the running assembly; Button6_Click appends sound\ and the WAV name to it.
        /// </summary>
        private string apppath;
        internal TextBox TextBox6;
        internal TextBox TextBox5;
        internal TextBox TextBox4;
        internal Label Label8;
        internal Label Label5;
        internal Button Button2;
        internal Button Button3;
        internal Button Button4;
        internal Button Button5;
        /// <summary>
        /// Windows CE soft input panel; Button4 and Button5 both just flip its Enabled state.
        /// </summary>
        internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
        internal Button Button6;
        internal Button Button14;
        internal Button Button19;
        public OpenFileDialog OpenFileDialog1;
        internal Label Label1;
        internal Label Label2;
        internal Button Button1;
        /// <summary>
        /// Its designer text 0 is the first key loaded; the steppers and the save handler are what
        /// change it.
        /// </summary>
        internal Label Label3;
        internal Label Label4;
        internal Button Button9;
        internal ComboBox ComboBox3;
        /// <summary>
        /// Read-only, so in light mode the mm value changes only through Button7 and Button8.
        /// </summary>
        internal TextBox TextBox1;
        internal Button Button7;
        internal Button Button8;
        private System.ComponentModel.IContainer components;
        private Sound newsound = new Sound();

        /// <summary>
        /// The fields are set before InitializeComponent, and no record is read until the Load
        /// event.
        /// </summary>
        public site_chang() : base()
        {
            carname = My.Resources.Resources.carname;
            apppath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
            InitializeComponent();
        }

        public void Button5_Click(object sender, EventArgs e)
        {
            if (InputPanel1.Enabled)
            {
                InputPanel1.Enabled = false;
            }
            else
            {
                InputPanel1.Enabled = true;
            }
        }
        private void Button3_Click(object sender, EventArgs e)
        {
        }
        public void Button4_Click(object sender, EventArgs e)
        {
            if (InputPanel1.Enabled)
            {
                InputPanel1.Enabled = false;
            }
            else
            {
                InputPanel1.Enabled = true;
            }
        }

        /// <summary>
        /// Closes without saving whatever was typed.
        /// </summary>
        public void Button3_Click_1(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Both branches require a name (TextBox6) and a WAV value (TextBox4), and site mode also
        /// needs category text. The stored play-type flag is 1 when Button1 reads 按文字播报 and 0
        /// otherwise.
        /// </summary>
        public void Button2_Click(object sender, EventArgs e)
        {
            if (this.Text == "修改灯光")
            {
                if (!(TextBox4.Text == "") && !(TextBox6.Text == ""))
                {
                    // The key is parsed as a short while the steppers count with int, so a key
                    // stepped beyond 32767 throws here.
                    short a02 = short.Parse(Label3.Text);
                    short lhtype = 0;
                    if (Button1.Text == "按文字播报")
                    {
                        lhtype = 1;
                    }
                    else
                    {
                        lhtype = 0;
                    }

                    // Single quotes in each text value are doubled so the value stays inside its
                    // SQL string literal; lhtype and a02 are numbers and go in as they are.
                    string sql = "update n_light_mx set l_name='" + TextBox6.Text.Trim().Replace("'", "''") + "',wav='" + TextBox4.Text.Trim().Replace("'", "''") + "',mm='" + TextBox1.Text.Trim().Replace("'", "''") + "',lhbz='" + TextBox5.Text.Trim().Replace("'", "''") + "',lhtype='" + lhtype + "' where a02='" + a02 + "'";
                    string str = Convert.ToString(Form2.Default.runsql(sql));
                    // Only a result whose string form is exactly 1 counts as success; anything
                    // else shows the failure caption.
                    if (str == "1")
                    {
                        Button2.Text = "保存成功";
                        TextBox4.Text = "";
                        TextBox5.Text = "";
                        TextBox6.Text = "";
                        TextBox1.Text = "";
                        // Moving on reloads the next key. If that row exists, the loader resets
                        // Button2 to 保 存; if not, the success caption stays and the fields remain
                        // blank.
                        Button14_Click_1(sender, e);
                    }
                    else
                    {
                        Button2.Text = "保存失败";
                    }
                }
                else
                {
                    Module1.zmsg("项目内容不能为空！", "", 0);
                }
            }
            else
            {
                if (!(TextBox4.Text == "") && !(TextBox6.Text == "") && !(ComboBox3.Text == ""))
                {
                    short a02 = short.Parse(Label3.Text);
                    string b1 = ComboBox3.Text;
                    // Only the part before '|' is stored: the entry 12|abc saves b1 = 12, while
                    // typed text with no '|' is stored whole.
                    string code = Strings.Trim(b1.Split('|')[0]);
                    short lhtype = 0;
                    if (Button1.Text == "按文字播报")
                    {
                        lhtype = 1;
                    }
                    else
                    {
                        lhtype = 0;
                    }

                    string sql = "update site set sitename='" + TextBox6.Text.Trim().Replace("'", "''") + "',sitewav='" + TextBox4.Text.Trim().Replace("'", "''") + "',b1='" + code.Trim().Replace("'", "''") + "',sitebz='" + TextBox5.Text.Trim().Replace("'", "''") + "',sitewavtype='" + lhtype + "' where a0188='" + a02 + "'";
                    string str = Convert.ToString(Form2.Default.runsql(sql));
                    if (str == "1")
                    {
                        Button2.Text = "保存成功";
                        TextBox4.Text = "";
                        TextBox5.Text = "";
                        TextBox6.Text = "";
                        Button14_Click_1(sender, e);
                    }
                    else
                    {
                        Button2.Text = "保存失败";
                    }

                }
                else
                {
                    Module1.zmsg("项目内容不能为空！", "", 0);
                }
            }
        }

        private void Button19_Click(object sender, EventArgs e)
        {

        }

        private void Button14_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Moves the key down by one and reloads. Nothing stops it at 0 or below; a key with no row
        /// just blanks the text boxes.
        /// </summary>
        public void Button19_Click_1(object sender, EventArgs e)
        {
            try
            {
                // Label3 is a hidden label used as the current record key. A non-numeric value is
                // swallowed by the empty catch.
                Label3.Text = Convert.ToString(int.Parse(Label3.Text) - 1);
                if (this.Text == "修改灯光")
                {
                    show_lh();
                }
                else
                {
                    show_site();
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Has no upper bound. Past the last row only TextBox4–6 are cleared, so Button1's caption,
        /// TextBox1 and the category keep the previous record's values.
        /// </summary>
        public void Button14_Click_1(object sender, EventArgs e)
        {
            try
            {
                Label3.Text = Convert.ToString(int.Parse(Label3.Text) + 1);
                if (this.Text == "修改灯光")
                {
                    show_lh();
                }
                else
                {
                    show_site();
                }
            }
            catch (Exception)
            {
            }
        }


        /// <summary>
        /// Has no effect in site mode; in light mode it adds 1 to mm.
        /// </summary>
        public void Button8_Click(object sender, EventArgs e)
        {   
            if (this.Text == "修改灯光")
            {
                // Text that is not a number (the starting caption, the box emptied by a save, or
                // an empty mm) counts as 0.
                int.TryParse(TextBox1.Text, out int mm);
                TextBox1.Text = Convert.ToString(mm + 1);

            }


           
        }

        /// <summary>
        /// Subtracts 1 with no lower limit, so mm can go negative.
        /// </summary>
        public void Button7_Click(object sender, EventArgs e)
        {

            if (this.Text == "修改灯光")
            {
                int.TryParse(TextBox1.Text, out int mm);
                TextBox1.Text = Convert.ToString(mm - 1);

            }
        }

        /// <summary>
        /// The caller must set the caption before the form loads. In site mode ComboBox3 must be
        /// filled before show_site, or changcombo finds no items and nothing gets selected.
        /// </summary>
        public void site_chang_Load(object sender, EventArgs e)
        {
            if (this.Text == "修改灯光")
            {
                show_lh();
            }
            else
            {
                ComboBox3.Visible = true;
                fill_site_c();
                show_site();
            }
        }

        /// <summary>
        /// Lists categories with isend=1, ordered by a21, as "a21|c_name". It returns 3 when the
        /// table is empty, otherwise the a21 of the last row whose ismen is 1, or 3 if no row is
        /// flagged. On an empty table the old items are kept; the return value is not used by Load.
        /// </summary>
        public short fill_site_c()
        {
            DataTable tb = Form2.Default.runsqltb("select a21,c_name,ismen  from site_class where isend=1 order by a21");
            if (tb.Rows.Count < 1)
            {
                Module1.zmsg("无项目信息！请添加！", "", 0);
                return 3;
            }
            else
            {
                ComboBox3.Items.Clear();
                int yi_x = 3;
                Font newFont = new Font("", 14, FontStyle.Bold);
                System.Collections.Generic.List<Button> al = new System.Collections.Generic.List<Button>();
                for (short i = 0; i <= tb.Rows.Count - 1; i++)
                {
                    ComboBox3.Items.Add(Strings.Trim(Convert.ToString(tb.Rows[i][0])) + "|" + Strings.Trim(Convert.ToString(tb.Rows[i][1])));
                    // Later flagged rows overwrite earlier ones: with rows 1 (ismen 0), 4 (ismen
                    // 1) and 7 (ismen 1), the result is 7.
                    if (Strings.Trim(Convert.ToString(tb.Rows[i][2])) == "1")
                    {
                        yi_x = int.Parse(Strings.Trim(Convert.ToString(tb.Rows[i][0])));
                    }
                }
                return (short)yi_x;
            }
        }

        /// <summary>
        /// Loads the site row whose a0188 equals Label3's text. With no match, only the three text
        /// boxes are blanked.
        /// </summary>
        public void show_site()
        {

            DataTable tb;
            tb = Form2.Default.runsqltb("SELECT  a0188,sitename,sitewav,b1,sitebz,sitewavtype from site WHERE  a0188='" + Label3.Text + "' ");
            if (tb.Rows.Count < 1)
            {
                TextBox4.Text = "";
                TextBox5.Text = "";
                TextBox6.Text = "";
            }
            else
            {
                TextBox4.Text = Strings.Trim(Convert.ToString(tb.Rows[0]["sitewav"]));
                TextBox6.Text = Strings.Trim(Convert.ToString(tb.Rows[0]["sitename"]));
                // A null category, or one that is not a number (text typed into the combo box),
                // falls back to the first combo entry; with no categories (fill_site_c found none)
                // nothing is selected.
                short b1;
                if (Information.IsDBNull(tb.Rows[0]["b1"]) || !short.TryParse(Convert.ToString(tb.Rows[0]["b1"]), out b1))
                {
                    ComboBox3.SelectedIndex = ComboBox3.Items.Count > 0 ? 0 : -1;
                }
                else
                {
                    ComboBox3.SelectedIndex = changcombo(ComboBox3, b1);
                }

                // A null, or any value other than 1, means file playback, matching the 0/1 that
                // Button2_Click writes.
                if (Information.IsDBNull(tb.Rows[0]["sitewavtype"]))
                {
                    Button1.Text = "按文件播报";
                }
                else
                {
                    if (Strings.Trim(Convert.ToString(tb.Rows[0]["sitewavtype"])) == "1")
                    {
                        Button1.Text = "按文字播报";
                    }
                    else
                    {
                        Button1.Text = "按文件播报";
                    }

                }

                if (Information.IsDBNull(tb.Rows[0]["sitebz"]))
                {
                    TextBox5.Text = "";
                }
                else
                {
                    TextBox5.Text = Strings.Trim(Convert.ToString(tb.Rows[0]["sitebz"]));
                }

                // Resetting the caption clears any earlier save-result message.
                Button2.Text = "保 存";

            }
        }

        /// <summary>
        /// Returns the index of the item whose key before '|' equals b1 (a key that is not a number
        /// matches nothing), or 0 when none matches, so an unknown category silently selects the
        /// first entry; -1 when the combo box is empty.
        /// </summary>
        public short changcombo(ComboBox combo, short b1)
        {
            // With items 3|A and 7|B, b1 = 7 returns 1, and b1 = 9 falls through to 0.
            for (int i = 0; i <= combo.Items.Count - 1; i++)
            {
                short code;
                if (short.TryParse(Strings.Trim((combo.Items[i]).ToString()).Split('|')[0], out code) && b1 == code)
                {
                    return Convert.ToInt16(i);
                }
            }
            return (short)(combo.Items.Count > 0 ? 0 : -1);
        }

        /// <summary>
        /// Loads the n_light_mx row whose a02 equals Label3's text. The no-match branch leaves
        /// TextBox1 and Button1 as they were.
        /// </summary>
        public void show_lh()
        {
            DataTable cmd_light = Form2.Default.runsqltb("SELECT *  from n_light_mx WHERE  a02='" + Label3.Text + "' ");
            if (cmd_light.Rows.Count < 1)
            {
                TextBox4.Text = "";
                TextBox5.Text = "";
                TextBox6.Text = "";

            }
            else
            {
                // A null wav or l_name becomes empty text here, since Convert.ToString turns
                // DBNull into an empty string.
                TextBox4.Text = Strings.Trim(Convert.ToString(cmd_light.Rows[0]["wav"]));
                TextBox6.Text = Strings.Trim(Convert.ToString(cmd_light.Rows[0]["l_name"]));
                // mm is copied without trimming, and a null mm becomes empty text.
                TextBox1.Text = Convert.ToString(cmd_light.Rows[0]["mm"]);



                if (Information.IsDBNull(cmd_light.Rows[0]["lhtype"]))
                {
                    Button1.Text = "按文件播报";
                }
                else
                {
                    if (Strings.Trim(Convert.ToString(cmd_light.Rows[0]["lhtype"])) == "1")
                    {
                        Button1.Text = "按文字播报";
                    }
                    else
                    {
                        Button1.Text = "按文件播报";
                    }

                }

                if (Information.IsDBNull(cmd_light.Rows[0]["lhbz"]))
                {
                    TextBox5.Text = "";
                }
                else
                {
                    TextBox5.Text = Strings.Trim(Convert.ToString(cmd_light.Rows[0]["lhbz"]));
                }

                Button2.Text = "保 存";


            }
        }

        /// <summary>
        /// The caption itself is the play-mode state that the save and test handlers read.
        /// </summary>
        public void Button1_Click_1(object sender, EventArgs e)
        {
            if (Button1.Text == "按文件播报")
            {
                Button1.Text = "按文字播报";
            }
            else
            {
                Button1.Text = "按文件播报";
            }
        }

        /// <summary>
        /// In file mode the name bell plays apppath\sound\bell.wav. In text mode the same trimmed
        /// text goes to Module1.t_pl.
        /// </summary>
        public void Button6_Click(object sender, EventArgs e)
        {
            if (Button1.Text == "按文件播报")
            {
                newsound.playwav(apppath + @"\sound\" + TextBox4.Text.Trim() + ".wav", 1);
            }
            else
            {
                Module1.t_pl(TextBox4.Text.Trim(), 0);

            }
        }

        /// <summary>
        /// Passes the notes text in TextBox5 to Module1.t_pl regardless of Button1's mode.
        /// </summary>
        public void Button9_Click(object sender, EventArgs e)
        {
            Module1.t_pl(TextBox5.Text.Trim(), 0);
        }

        private void ComboBox3_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// The components container owns InputPanel1, so disposing it releases the panel before the
        /// base form is disposed.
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

        /// <summary>
        /// ComboBox3 starts hidden and sits over the TextBox1/Button7/Button8 row, so in site mode
        /// it appears where the mm controls are. Where two handlers exist for a button, the *_1
        /// versions are the ones attached to Click.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.TextBox6 = new TextBox();
            this.TextBox5 = new TextBox();
            this.TextBox4 = new TextBox();
            this.Label8 = new Label();
            this.Label5 = new Label();
            this.Button2 = new Button();
            this.Button3 = new Button();
            this.Button4 = new Button();
            this.Button5 = new Button();
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel(this.components);
            this.OpenFileDialog1 = new OpenFileDialog();
            this.Button6 = new Button();
            this.Button14 = new Button();
            this.Button19 = new Button();
            this.Label1 = new Label();
            this.Label2 = new Label();
            this.Button1 = new Button();
            this.Label3 = new Label();
            this.Label4 = new Label();
            this.Button9 = new Button();
            this.ComboBox3 = new ComboBox();
            this.TextBox1 = new TextBox();
            this.Button7 = new Button();
            this.Button8 = new Button();
            this.SuspendLayout();
            //
            // TextBox6
            //
            this.TextBox6.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.TextBox6.Location = new Point(102, 43);
            this.TextBox6.Name = "TextBox6";
            this.TextBox6.Size = new Size(138, 29);
            this.TextBox6.TabIndex = 0;
            //
            // TextBox5
            //
            this.TextBox5.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.TextBox5.Location = new Point(102, 111);
            this.TextBox5.Multiline = true;
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new Size(428, 70);
            this.TextBox5.TabIndex = 25;
            //
            // TextBox4
            //
            this.TextBox4.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.TextBox4.Location = new Point(102, 76);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Size = new Size(138, 29);
            this.TextBox4.TabIndex = 24;
            //
            // Label8
            //
            this.Label8.Location = new Point(39, 50);
            this.Label8.Name = "Label8";
            this.Label8.Size = new Size(66, 19);
            this.Label8.Text = "站点名称";
            //
            // Label5
            //
            this.Label5.Location = new Point(39, 83);
            this.Label5.Name = "Label5";
            this.Label5.Size = new Size(66, 19);
            this.Label5.Text = "站点WAV";
            //
            // Button2
            //
            this.Button2.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button2.Location = new Point(431, 256);
            this.Button2.Name = "Button2";
            this.Button2.Size = new Size(99, 39);
            this.Button2.TabIndex = 31;
            this.Button2.Text = "保  存";
            this.Button2.Click += new EventHandler(this.Button2_Click);
            //
            // Button3
            //
            this.Button3.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button3.Location = new Point(431, 301);
            this.Button3.Name = "Button3";
            this.Button3.Size = new Size(99, 39);
            this.Button3.TabIndex = 32;
            this.Button3.Text = "取消关闭";
            this.Button3.Click += new EventHandler(this.Button3_Click_1);
            //
            // Button4
            //
            this.Button4.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button4.Location = new Point(454, 3);
            this.Button4.Name = "Button4";
            this.Button4.Size = new Size(52, 22);
            this.Button4.TabIndex = 34;
            this.Button4.Text = "中文";
            this.Button4.Click += new EventHandler(this.Button4_Click);
            //
            // Button5
            //
            this.Button5.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button5.Location = new Point(396, 3);
            this.Button5.Name = "Button5";
            this.Button5.Size = new Size(52, 22);
            this.Button5.TabIndex = 33;
            this.Button5.Text = "英文";
            this.Button5.Click += new EventHandler(this.Button5_Click);
            //
            // OpenFileDialog1
            //
            this.OpenFileDialog1.FileName = "OpenFileDialog1";
            this.OpenFileDialog1.Filter = " \"所有文件(*.*)|*.*\"";
            //
            // Button6
            //
            this.Button6.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button6.Location = new Point(359, 76);
            this.Button6.Name = "Button6";
            this.Button6.Size = new Size(89, 29);
            this.Button6.TabIndex = 38;
            this.Button6.Text = "测试";
            this.Button6.Click += new EventHandler(this.Button6_Click);
            //
            // Button14
            //
            this.Button14.Location = new Point(139, 3);
            this.Button14.Name = "Button14";
            this.Button14.Size = new Size(87, 29);
            this.Button14.TabIndex = 43;
            this.Button14.Text = "下一站点";
            this.Button14.Click += new EventHandler(this.Button14_Click_1);
            //
            // Button19
            //
            this.Button19.Location = new Point(48, 3);
            this.Button19.Name = "Button19";
            this.Button19.Size = new Size(85, 29);
            this.Button19.TabIndex = 42;
            this.Button19.Text = "上一站点";
            this.Button19.Click += new EventHandler(this.Button19_Click_1);
            //
            // Label1
            //
            this.Label1.Location = new Point(39, 145);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(66, 19);
            this.Label1.Text = "操作要领";
            //
            // Label2
            //
            this.Label2.Location = new Point(40, 193);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(66, 19);
            this.Label2.Text = "语音库";
            //
            // Button1
            //
            this.Button1.Location = new Point(246, 76);
            this.Button1.Name = "Button1";
            this.Button1.Size = new Size(94, 29);
            this.Button1.TabIndex = 57;
            this.Button1.Text = "按文件播报";
            this.Button1.Click += new EventHandler(this.Button1_Click_1);
            //
            // Label3
            //
            this.Label3.Location = new Point(278, 6);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(112, 26);
            this.Label3.Text = "0";
            this.Label3.Visible = false;
            //
            // Label4
            //
            this.Label4.Location = new Point(19, 263);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(406, 77);
            this.Label4.Text = "1、WAV：如果按文件播报，指的时SOUND文件夹下的声音文\r\n件名。如果按文字播报则是系统默认语音。\r\n2、操作要领，简单为主，文字不能过长，容易造成速度慢，\r\n停顿用标点隔开。";
            //
            // Button9
            //
            this.Button9.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.Button9.Location = new Point(441, 183);
            this.Button9.Name = "Button9";
            this.Button9.Size = new Size(89, 29);
            this.Button9.TabIndex = 62;
            this.Button9.Text = "测试";
            this.Button9.Click += new EventHandler(this.Button9_Click);
            //
            // ComboBox3
            //
            this.ComboBox3.Font = new Font("Tahoma", 18F, FontStyle.Regular);
            this.ComboBox3.Location = new Point(102, 181);
            this.ComboBox3.Name = "ComboBox3";
            this.ComboBox3.Size = new Size(147, 35);
            this.ComboBox3.TabIndex = 75;
            this.ComboBox3.Visible = false;
            //
            // TextBox1
            //
            this.TextBox1.Font = new Font("Tahoma", 14F, FontStyle.Regular);
            this.TextBox1.Location = new Point(108, 187);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.ReadOnly = true;
            this.TextBox1.Size = new Size(109, 29);
            this.TextBox1.TabIndex = 47;
            this.TextBox1.Text = "存到科目三";
            //
            // Button7
            //
            this.Button7.Location = new Point(279, 187);
            this.Button7.Name = "Button7";
            this.Button7.Size = new Size(62, 29);
            this.Button7.TabIndex = 49;
            this.Button7.Text = "科二";
            this.Button7.Click += new EventHandler(this.Button7_Click);
            //
            // Button8
            //
            this.Button8.Location = new Point(221, 187);
            this.Button8.Name = "Button8";
            this.Button8.Size = new Size(62, 29);
            this.Button8.TabIndex = 48;
            this.Button8.Text = "科三";
            this.Button8.Click += new EventHandler(this.Button8_Click);
            //
            // site_chang
            //
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new Size(542, 368);
            this.Controls.Add(this.ComboBox3);
            this.Controls.Add(this.Button9);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.TextBox5);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button7);
            this.Controls.Add(this.Button8);
            this.Controls.Add(this.TextBox1);
            this.Controls.Add(this.Button4);
            this.Controls.Add(this.Button5);
            this.Controls.Add(this.Button14);
            this.Controls.Add(this.Button19);
            this.Controls.Add(this.Button6);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.TextBox6);
            this.Controls.Add(this.TextBox4);
            this.Controls.Add(this.Label8);
            this.Controls.Add(this.Label5);
            this.Font = new Font("Tahoma", 12F, FontStyle.Bold);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "site_chang";
            this.Text = "站点修改";
            this.Load += new EventHandler(this.site_chang_Load);
            this.ResumeLayout(false);
        }
    }
}
