/*
 * A Windows CE form that adds one judging rule as a row of the judge_wav table. Button1_Click_1
 * picks a sound from a sitelist dialog and fills both the name and the WAV name with it. Button9's
 * caption holds the playback mode, which both the preview in Button6_Click_1 and the stored
 * j_default flag read. Button2_Click_1 checks for empty fields, rejects a duplicate name, numbers
 * the row as max(bh)+1 and inserts it through Form2.Default. Button3_Click then closes the form
 * with DialogResult OK.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Data;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace gpscar
{
    [DesignerGenerated()]
    public class judge_add : Form
    {
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Only the designer container is released here; InitializeComponent never assigns
            // components, so it stays null and only base.Dispose does work.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.Container components = null;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        internal Label Label2;
        /// <summary>
        /// Its caption is read as the playback mode, not just displayed, so it acts as shared state
        /// between handlers.
        /// </summary>
        internal Button Button9;
        internal TextBox TextBox2;
        internal Label Label1;
        internal Button Button5;
        internal Button Button14;
        internal Button Button19;
        internal Button Button6;
        internal Button Button3;
        internal Button Button2;
        internal Button Button1;
        /// <summary>
        /// TextBox6 holds the rule name, TextBox4 the WAV name without extension, TextBox5 the
        /// deduction (starting at "5") and TextBox2 the rule text.
        /// </summary>
        internal TextBox TextBox6;
        internal TextBox TextBox5;
        internal TextBox TextBox4;
        internal Label Label8;
        internal Label Label6;
        internal Label Label5;
        /// <summary>
        /// Toggled by Button5_Click_1; it is created as a component but never added to Controls.
        /// </summary>
        internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
        /// <summary>
        /// Only the part of its text before the first '|' is stored as the rule's group.
        /// </summary>
        internal Label Label3;
        /// <summary>
        /// Each button's Click is wired to the *_1 or plain handler named here, so the other empty
        /// handlers of the same button never run.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.Label2 = new System.Windows.Forms.Label();
            this.Button9 = new System.Windows.Forms.Button();
            this.Button9.Click += new System.EventHandler(this.Button9_Click_1);
            this.TextBox2 = new System.Windows.Forms.TextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Button5 = new System.Windows.Forms.Button();
            this.Button5.Click += new System.EventHandler(this.Button5_Click_1);
            this.Button14 = new System.Windows.Forms.Button();
            this.Button14.Click += new System.EventHandler(this.Button14_Click);
            this.Button19 = new System.Windows.Forms.Button();
            this.Button19.Click += new System.EventHandler(this.Button19_Click);
            this.Button6 = new System.Windows.Forms.Button();
            this.Button6.Click += new System.EventHandler(this.Button6_Click_1);
            this.Button3 = new System.Windows.Forms.Button();
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            this.Button2 = new System.Windows.Forms.Button();
            this.Button2.Click += new System.EventHandler(this.Button2_Click_1);
            this.Button1 = new System.Windows.Forms.Button();
            this.Button1.Click += new System.EventHandler(this.Button1_Click_1);
            this.TextBox6 = new System.Windows.Forms.TextBox();
            this.TextBox5 = new System.Windows.Forms.TextBox();
            this.TextBox4 = new System.Windows.Forms.TextBox();
            this.Label8 = new System.Windows.Forms.Label();
            this.Label6 = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel();
            this.Label3 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(42, 174);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(73, 19);
            this.Label2.Text = "评判分组";
            this.Label2.Visible = false;
            // 
            // Button9
            // 
            this.Button9.Location = new System.Drawing.Point(227, 98);
            this.Button9.Name = "Button9";
            this.Button9.Size = new System.Drawing.Size(94, 29);
            this.Button9.TabIndex = 97;
            this.Button9.Text = "按文件播报";
            // 
            // TextBox2
            // 
            this.TextBox2.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
            this.TextBox2.Location = new System.Drawing.Point(112, 206);
            this.TextBox2.Multiline = true;
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.Size = new System.Drawing.Size(378, 70);
            this.TextBox2.TabIndex = 96;
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(49, 231);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(92, 19);
            this.Label1.Text = "评判文字";
            // 
            // Button5
            // 
            this.Button5.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button5.Location = new System.Drawing.Point(302, 28);
            this.Button5.Name = "Button5";
            this.Button5.Size = new System.Drawing.Size(70, 22);
            this.Button5.TabIndex = 88;
            this.Button5.Text = "输入法";
            // 
            // Button14
            // 
            this.Button14.Location = new System.Drawing.Point(283, 133);
            this.Button14.Name = "Button14";
            this.Button14.Size = new System.Drawing.Size(62, 29);
            this.Button14.TabIndex = 92;
            this.Button14.Text = "减少-";
            // 
            // Button19
            // 
            this.Button19.Location = new System.Drawing.Point(225, 133);
            this.Button19.Name = "Button19";
            this.Button19.Size = new System.Drawing.Size(62, 29);
            this.Button19.TabIndex = 91;
            this.Button19.Text = "增加+";
            // 
            // Button6
            // 
            this.Button6.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button6.Location = new System.Drawing.Point(327, 97);
            this.Button6.Name = "Button6";
            this.Button6.Size = new System.Drawing.Size(89, 30);
            this.Button6.TabIndex = 90;
            this.Button6.Text = "播放";
            // 
            // Button3
            // 
            this.Button3.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button3.Location = new System.Drawing.Point(283, 287);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(99, 39);
            this.Button3.TabIndex = 87;
            this.Button3.Text = "取消关闭";
            // 
            // Button2
            // 
            this.Button2.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button2.Location = new System.Drawing.Point(126, 287);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(87, 39);
            this.Button2.TabIndex = 86;
            this.Button2.Text = "添加";
            // 
            // Button1
            // 
            this.Button1.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button1.Location = new System.Drawing.Point(227, 65);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(89, 29);
            this.Button1.TabIndex = 85;
            this.Button1.Text = "从列表选";
            // 
            // TextBox6
            // 
            this.TextBox6.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
            this.TextBox6.Location = new System.Drawing.Point(112, 65);
            this.TextBox6.Name = "TextBox6";
            this.TextBox6.Size = new System.Drawing.Size(109, 29);
            this.TextBox6.TabIndex = 82;
            // 
            // TextBox5
            // 
            this.TextBox5.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
            this.TextBox5.Location = new System.Drawing.Point(112, 133);
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Size = new System.Drawing.Size(109, 29);
            this.TextBox5.TabIndex = 84;
            this.TextBox5.Text = "5";
            // 
            // TextBox4
            // 
            this.TextBox4.Font = new System.Drawing.Font("Tahoma", 14f, System.Drawing.FontStyle.Regular);
            this.TextBox4.Location = new System.Drawing.Point(112, 98);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Size = new System.Drawing.Size(109, 29);
            this.TextBox4.TabIndex = 83;
            // 
            // Label8
            // 
            this.Label8.Location = new System.Drawing.Point(49, 73);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(66, 19);
            this.Label8.Text = "评判名称";
            // 
            // Label6
            // 
            this.Label6.Location = new System.Drawing.Point(58, 143);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(92, 19);
            this.Label6.Text = "扣分值";
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(49, 105);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(66, 19);
            this.Label5.Text = "评判WAV";
            // 
            // Label3
            // 
            this.Label3.Location = new System.Drawing.Point(112, 174);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(111, 21);
            this.Label3.Text = "分组";
            // 
            // judge_add
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(539, 354);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Button9);
            this.Controls.Add(this.TextBox2);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button5);
            this.Controls.Add(this.Button14);
            this.Controls.Add(this.Button19);
            this.Controls.Add(this.Button6);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.TextBox6);
            this.Controls.Add(this.TextBox5);
            this.Controls.Add(this.TextBox4);
            this.Controls.Add(this.Label8);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.Label5);
            this.Name = "judge_add";
            this.Text = "评判新增";
            this.ResumeLayout(false);
        }

        private string carname;
        private string apppath;
        /// <summary>
        /// Plays the WAV preview in file mode.
        /// </summary>
        private Sound newsound = new Sound();

        /// <summary>
        /// The fields are set before InitializeComponent, so apppath is ready before any button can
        /// be clicked.
        /// </summary>
        public judge_add() : base()
        {
            carname = My.Resources.Resources.carname;
            // The folder holding the running assembly, used to locate psounds.
            apppath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);

            // This call is required by the Windows Form Designer.
            InitializeComponent();
        }

        /// <summary>
        /// Doubles single quotes so a value can sit inside a '...' SQL literal, e.g. O'Neil becomes
        /// O''Neil.
        /// </summary>
        private static string SqlText(string value)
        {
            return value.Replace("'", "''");
        }

        private void Button1_Click(object sender, EventArgs e)
        {
        }

        private void Button2_Click(object sender, EventArgs e)
        {
        }

        private void Button3_Click_1(object sender, EventArgs e)
        {
        }

        private void Button6_Click(object sender, EventArgs e)
        {
        }

        private void Button19_Click_1(object sender, EventArgs e)
        {
        }

        private void Button14_Click_1(object sender, EventArgs e)
        {
        }

        private void Button5_Click(object sender, EventArgs e)
        {
        }

        private void Button4_Click(object sender, EventArgs e)
        {
        }

        private void Button8_Click(object sender, EventArgs e)
        {
        }

        private void Button7_Click(object sender, EventArgs e)
        {
        }

        private void Button9_Click(object sender, EventArgs e)
        {
        }

        public void Button5_Click_1(object sender, EventArgs e)
        {
            // Shows or hides the soft input panel.
            if (InputPanel1.Enabled)
            {
                InputPanel1.Enabled = false;
            }
            else
            {
                InputPanel1.Enabled = true;
            }
        }

        public void Button1_Click_1(object sender, EventArgs e)
        {
            // ShowDialog blocks until the list closes, so DialogResult and Label1 are read only
            // after the user has chosen.
            var newform = new sitelist();
            newform.Text = "声音文件列表-评判";
            newform.ShowDialog();
            if (newform.DialogResult == System.Windows.Forms.DialogResult.OK)
            {
                // The chosen file name comes from the list form's Label1, not from a return value.
                var wavfile = newform.Label1.Text;
                if (!string.IsNullOrEmpty(wavfile))
                {
                    // Keeps the text before the first '.', so "brake.wav" gives "brake" and
                    // "a.b.wav" gives "a". The result fills both the name and the WAV name.
                    var myvalue = wavfile.Split('.')[0];
                    TextBox6.Text = myvalue;
                    TextBox4.Text = myvalue;
                }
                else
                {
                    // Shown when the dialog returned OK but nothing was selected.
                    Module1.zmsg("未选中！", "", 0);
                }
            }
        }

        public void Button9_Click_1(object sender, EventArgs e)
        {
            // The caption itself is the playback mode. Button6_Click_1 and Button2_Click_1 compare
            // against these exact strings, so renaming the caption changes their behaviour.
            if (Button9.Text == "按文件播报")
            {
                Button9.Text = "按文字播报";
            }
            else
            {
                Button9.Text = "按文件播报";
            }
        }

        public void Button6_Click_1(object sender, EventArgs e)
        {
            if (Button9.Text == "按文件播报")
            {
                // Plays <app folder>\psounds\<TextBox4>.wav.
                newsound.playwav(apppath + "\\psounds\\" + TextBox4.Text.Trim() + ".wav", 1);
            }
            else
            {
                // In text mode the same trimmed value goes to Module1.t_pl instead of being turned
                // into a file path.
                Module1.t_pl(TextBox4.Text.Trim(), 0);
            }
        }

        public void Button19_Click(object sender, EventArgs e)
        {
            try
            {
                // Steps by 5, e.g. 5 becomes 10. Text that is not an integer is left unchanged.
                TextBox5.Text = Convert.ToString(int.Parse(TextBox5.Text) + 5);
            }
            catch (Exception)
            {
            }
        }

        public void Button14_Click(object sender, EventArgs e)
        {
            try
            {
                // There is no lower bound, so 0 becomes -5.
                TextBox5.Text = Convert.ToString(int.Parse(TextBox5.Text) - 5);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Adds one rule. Name, WAV name and text must be non-empty; the deduction is not checked
        /// here. A name already in judge_wav stops the insert before any number is taken.
        /// </summary>
        public void Button2_Click_1(object sender, EventArgs e)
        {
            // The raw text is tested without trimming, so a field of only spaces passes here and
            // is stored as an empty string after Trim.
            if (TextBox2.Text == "" || TextBox6.Text == "" || TextBox4.Text == "")
            {
                Module1.zmsg("不能为空", "", 0);
            }
            else
            {
                // Becomes the j_default value: 1 when the caption says text mode, otherwise 0.
                byte speaktext = 0;
                if (Button9.Text == "按文字播报")
                {
                    speaktext = 1;
                }
                else
                {
                    speaktext = 0;
                }

                // runsql2 returns the first matching name; a null or empty string means the name
                // is free.
                var chk0 = Convert.ToString(Form2.Default.runsql2("select name from judge_wav  where name='" + SqlText(TextBox6.Text.Trim()) + "'"));
                if (!string.IsNullOrEmpty(chk0))
                {
                    Module1.zmsg("名称重复", "", 0);
                    return;
                }
                else
                {
                    int j = 0;
                    // On an empty table max(bh) is DBNull, so numbering starts at 1. Otherwise it
                    // is max + 1, e.g. max 12 gives 13.
                    if (Microsoft.VisualBasic.Information.IsDBNull(Form2.Default.runsql2("select max(bh) from judge_wav")))
                    {
                        j = 1;
                    }
                    else
                    {
                        // The max is queried a second time rather than reused, so the number rests
                        // on the table not changing between the two calls.
                        j = Convert.ToInt32(Form2.Default.runsql2("select max(bh) from judge_wav"));
                        j = j + 1;
                    }

                    // The same j fills both bh and j_order. text/text2 and coufen/coufen2 get
                    // identical values. j_default holds the spoken-mode flag. The group is the
                    // part of Label3 before the first '|'.
                    var sql = "insert into judge_wav(bh,name,wav,text,text2,coufen,coufen2,j_default,j_order,j_group,sien)values('" + j.ToString() + "','" + SqlText(TextBox6.Text.Trim()) + "'," + "'" + SqlText(TextBox4.Text.Trim()) + "', '" + SqlText(TextBox2.Text.Trim()) + "', '" + SqlText(TextBox2.Text.Trim()) + "', '" + SqlText(TextBox5.Text.Trim()) + "', '" + SqlText(TextBox5.Text.Trim()) + "'," + "'" + speaktext.ToString() + "','" + j.ToString() + "','" + SqlText(Label3.Text.Split('|')[0].Trim()) + "','1')";
                    // The insert runs only after both the duplicate check and the numbering have
                    // passed.
                    var result = Convert.ToString(Form2.Default.runsql(sql));
                    // runsql returns "1" on success; any other result is shown to the user as the
                    // message.
                    if (result == "1")
                    {
                        Module1.zmsg("成功", "", 0);
                        // TextBox6 keeps its name, but the empty check needs TextBox4 and TextBox2
                        // refilled before the next add.
                        TextBox4.Text = "";
                        // Clearing the deduction means the next add stores an empty coufen unless
                        // it is retyped; Button19 and Button14 cannot step from empty text, since
                        // int.Parse fails and the text stays empty.
                        TextBox5.Text = "";
                        TextBox2.Text = "";
                    }
                    else
                    {
                        Module1.zmsg(result, "", 0);
                    }
                }
            }
        }

        public void Button3_Click(object sender, EventArgs e)
        {
            // The caller always receives OK, whether or not a row was added.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();
        }
    }
}
