/*
 * Manages automatic judging rules attached to sites. Load picks a site class through
 * setting.fill_site_c, and fill_site lays that class's sites out as buttons in Panel1, with a
 * global button tagged -1 first. Clicking a site stores its code in Label1 and calls showpp, which
 * lists the site's judge_auto rows as buttons in Panel3 whose tags pack the columns into one
 * pipe-separated string. Clicking a rule button unpacks that tag into the editor fields and puts
 * its id in Label12. Add, edit, delete and enable/disable build SQL from those fields, treat
 * Label1 "序号" and Label12 "ID" as nothing selected, and call showpp again after a successful
 * write.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using gpscar;
using System.Data;
using Microsoft.VisualBasic.CompilerServices;


namespace gpscar
{
    public partial class jude_auto : Form
    {

        /// <summary>
        /// The field the increase and decrease buttons change; it is TextBox1 or TextBox3, set
        /// first in Load and then by whichever of the two last got focus.
        /// </summary>
        private System.Windows.Forms.TextBox stepbox;
        /// <summary>
        /// Stays false until the first ComboBox3 selection change, so that first change does not
        /// reload the site buttons.
        /// </summary>
        private bool sc = false;
        /// <summary>
        /// One font object shared by every site and rule button the form generates.
        /// </summary>
        Font newfont = new Font("", 13f, FontStyle.Bold);

        public jude_auto()
        {
            //窗体初始化
            InitializeComponent();

        }

        //SQL 字符串转义
        private static string sqlText(string v)
        {
            if (v == null)
            {
                return v;
            }
            // Doubling each single quote lets the value sit inside the '...' literals the queries
            // build, e.g. it's becomes it''s; null is passed back unchanged above.
            return v.Replace("'", "''");
        }

        private void Label8_ParentChanged(object sender, EventArgs e)
        {

        }

        //选择语音
        public void Button6_Click(System.Object sender, System.EventArgs e)
        {
            // The picker is modal, so its labels are read only after it closes.
            var frm = new jude_wavlist();
            frm.ShowDialog();
            // Label4 still holding its default text "label4" means nothing was picked, and Label6
            // is then emptied, which blocks add and edit; otherwise Label6 takes the form
            // code|name, and add and edit store its first part as j_wav.
            if ((frm.Label3.Text != "") & frm.Label4.Text != "label4" )
            {
                Label6.Text = frm.Label3.Text + "|" + frm.Label4.Text;
            }
            else
            {
                Label6.Text = "";
            }
        }


        //退出
        public void Button13_Click(System.Object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// line01 is the site class; sites whose b1 is null are listed under every class, and the
        /// result is 0 with no sites or 1 after the buttons are built.
        /// </summary>
        public object fill_site(short line01)
        {
            string sql = "select sitename as 名称,a0188 as 编号  from site where b1 isnull or b1='" + line01.ToString() + "' order by a0188 ";
            var dt = Form2.Default.runsqltb(sql);

            if (dt.Rows.Count < 1)
            {
                Module1.zmsg("无项目信息！请添加！", "", 0);
                // Returns 0 when there are no sites and 1 after building buttons. A class with no
                // sites still clears the panel, so the previous class's buttons do not remain.
                this.Panel1.Controls.Clear();
                return 0;
            }

            this.Panel1.Controls.Clear();

            // The global button comes first with tag -1, so rules saved while it is selected are
            // stored under site code -1.
            var bu = new List<Button>();
            {
                var withBlock = new Button();
                withBlock.Font = this.newfont;
                withBlock.Text = "全局评判";
                withBlock.Tag = "-1";
                withBlock.Width = 75;
                withBlock.Height = 30;
                withBlock.Click += bu_clik;
                bu.Add(withBlock);
            }

            short i;
            for (i = 0; i <= dt.Rows.Count - 1; i++)
            {
                var blocks = new Button();
                {
                    var withBlock = blocks;
                    withBlock.Font = this.newfont;
                    // Column 0 is the site name shown on the button, column 1 the code kept in Tag
                    // and later copied to Label1.
                    withBlock.Text = Strings.Trim(System.Convert.ToString(dt.Rows[i][0]));
                    withBlock.Tag = Strings.Trim(System.Convert.ToString(dt.Rows[i][1]));
                    withBlock.Width = 75;
                    withBlock.Height = 30;
                    withBlock.Click += bu_clik;
                    bu.Add(withBlock);
                }
            }


            setting.Default.putbuton(this.Panel1, bu, 75, 35, 5, 5);
            return 1;
        }

        public void bu_clik(System.Object sender, System.EventArgs e)
        {

            // Label1 becomes the selected site code and Label11 its name; add, edit and the
            // refresh after each write parse Label1 as a short, so it must hold a number such as
            // -1 or a site code.
            Label1.Text = System.Convert.ToString(((Button)sender).Tag);
            Label11.Text = ((Button)sender).Text;
            showpp(short.Parse(Label1.Text));
        }

        public void showpp(short a0188)
        {
            // Lists every rule for the site; a site with none leaves Panel3 empty instead of
            // showing the previous site's rules.
            string sql = "select judge_id,j_wztype,j_wz,j_gs,j_sql2,j_wav,j_type,j_gps1,j_gps2,j_isend,b4,j_gs,b1,j_km from judge_auto where a0188='" + a0188.ToString() + "' ";
            var dt = Form2.Default.runsqltb(sql);

            if (dt.Rows.Count < 1)
            {
                this.Panel3.Controls.Clear();
                return;
            }

            this.Panel3.Controls.Clear();

            var bu = new List<Button>();

            short i;
            for (i = 0; i <= dt.Rows.Count - 1; i++)
            {
                var blocks = new Button();
                {
                    var withBlock = blocks;
                    withBlock.Font = this.newfont;
                    withBlock.Text = Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_gs"]));
                    // Packs thirteen trimmed columns in a fixed order, judge_id, j_wztype, j_wz,
                    // j_sql2, j_wav, j_gps1, j_gps2, j_isend, b4, j_gs, j_type, b1, j_km, which
                    // ppbu_clik reads back by position.
                    withBlock.Tag = Strings.Trim(System.Convert.ToString(dt.Rows[i]["judge_id"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_wztype"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_wz"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_sql2"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_wav"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_gps1"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_gps2"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_isend"]) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["b4"]))) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_gs"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_type"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["b1"])) + "|" + Strings.Trim(System.Convert.ToString(dt.Rows[i]["j_km"]));
                    withBlock.Width = 75;
                    withBlock.Height = 30;
                    withBlock.Click += ppbu_clik;
                    bu.Add(withBlock);
                }
            }


            setting.Default.putbuton(this.Panel3, bu, 75, 35, 5, 5);

        }

        public void ppbu_clik(System.Object sender, System.EventArgs e)
        {
            string tag = ((Button)sender).Tag.ToString();
            // Indexes below follow the order built in showpp; the tag always has thirteen fields,
            // so fields[12] is the last one.
            string[] fields = tag.Split('|');

            // Label12 holds the rule id that edit, delete and enable/disable act on.
            Label12.Text = fields[0];
            // These three buttons start disabled in the designer and are enabled once a rule is
            // chosen, following the form's own Enabled state.
            Button11.Enabled = this.Enabled;
            Button10.Enabled = this.Enabled;
            Button12.Enabled = this.Enabled;

            // Any stored position type other than 按时 is shown as 按点.
            if (fields[1] == "按时")
            {
                ComboBox2.SelectedIndex = 0;
            }
            else
            {
                ComboBox2.SelectedIndex = 1;
            }

            // Set after ComboBox2 because changing that selection to 按点 resets TextBox1 to 10 and
            // TextBox3 to 100; these later assignments put the stored values back.
            TextBox1.Text = fields[2];

            // Only 连续 selects the continuous type; any other value shows 项目.
            if (fields[10] == "连续")
            {
                ComboBox1.SelectedIndex = 1;
            }
            else
            {
                ComboBox1.SelectedIndex = 0;
            }

            TextBox2.Text = fields[3];
            TextBox3.Text = fields[12].Trim ();
            TextBox4.Text = fields[9].Trim ();
            TextBox5.Text = fields[11].Trim ();


            // Rebuilds Label6 in the code|name form the voice picker produces, looking the name up
            // in judge_wav by the stored code.
            Label6.Text = fields[4] + "|" + Strings.Trim(System.Convert.ToString(Form2.Default.runsql2("select name from judge_wav where bh='" + sqlText(fields[4].Trim()) + "'")));

            // j_isend reads "True" for an active rule, so the button offers to stop it; any other
            // value makes it offer to start it.
            if (fields[7].Trim() == "True")
            {
                Button12.Text = "停用评判";
            }
            else
            {
                Button12.Text = "启用评判";
            }
        }

        public void jude_auto_Load(System.Object sender, System.EventArgs e)
        {
            // Index 1 (按点) fires ComboBox2_SelectedIndexChanged, which shows TextBox3 and fills
            // the 10 to 100 defaults before any rule is chosen.
            this.ComboBox2.SelectedIndex = 1;
            this.ComboBox1.SelectedIndex = 0;
            this.stepbox = TextBox1;

            // Button5's caption mirrors Module1.judeauto: 0 means the feature is off, so the
            // button offers to turn it on.
            if (Module1.judeauto == 0)
            {
                Button5.Text = "启用辅助评判功能";
            }
            else
            {
                Button5.Text = "禁用辅助评判功能";
            }

            // fill_site_c fills ComboBox3 and returns the class number the first site list is
            // built from.
            this.fill_site(setting.fill_site_c(this.ComboBox3));
        }

        //增加
        public void Button4_Click(System.Object sender, System.EventArgs e)
        {
            // Step buttons act on whichever field last had focus, stepbox. The time or start field
            // moves by 1, the end distance by 5.
            if (stepbox.Name == "TextBox1")
            {
                int wz;
                // Unparsable text is treated as 0, as for the end distance below.
                int.TryParse(TextBox1.Text, out wz);
                TextBox1.Text = System.Convert.ToString(wz + 1);
            }
            else
            {
                if (stepbox.Name == "TextBox3")
                {
                    int km;
                    int.TryParse(TextBox3.Text, out km);
                    TextBox3.Text = System.Convert.ToString(km + 5);
                }
            }
        }

        //减少
        public void Button3_Click(System.Object sender, System.EventArgs e)
        {
            if (stepbox.Name == "TextBox1")
            {
                int wz;
                // Unparsable text is treated as 0, and the field does not go below zero.
                int.TryParse(TextBox1.Text, out wz);
                if (wz > 0)
                {
                    TextBox1.Text = System.Convert.ToString(wz - 1);
                }
            }
            else
            {
                if (stepbox.Name == "TextBox3")
                {
                    int km;
                    // Unparsable text is treated as 0, and an end value from 1 to 4 stops at zero.
                    int.TryParse(TextBox3.Text, out km);
                    if (km > 0)
                    {
                        TextBox3.Text = System.Convert.ToString(Math.Max(km - 5, 0));
                    }
                }
            }
        }

        //生成ＴＥＸＴ
        public void Button1_Click(System.Object sender, System.EventArgs e)
        {

            // judge_cs receives the current parameter text in Label5; on OK its Label5 replaces
            // the parameter text and its Label7 becomes the rule name in TextBox4.
            var paramform = new judge_cs();

            paramform.Label5.Text = TextBox2.Text;
            paramform.ShowDialog();
            if (paramform.DialogResult == DialogResult.OK)
            {
                TextBox2.Text = paramform.Label5.Text;
                TextBox4.Text = paramform.Label7.Text;
            }
        }

        private void Button2_Click(object sender, System.EventArgs e)
        {
            // Lowers the parameter text by 5 while it is above zero, e.g. 12 becomes 7 and 3
            // becomes -2; int.Parse throws on text that is not a whole number.
            if (int.Parse(TextBox2.Text) > 0)
            {
                TextBox2.Text = System.Convert.ToString(int.Parse(TextBox2.Text) - 5);
            }
        }

        public void Button9_Click(System.Object sender, System.EventArgs e)
        {
            // Checks run in order and only the first failure is reported: site, position type,
            // voice, then name.
            if (Label1.Text == "序号")
            {
                Module1.zmsg("站点未选中！", "", 0);
            }
            else if (ComboBox2.Text.Trim () == "")
            {
                Module1.zmsg("评判位置未选择！", "", 0);
            }
            else if (Label6.Text == "")
            {
                Module1.zmsg("评判语音未选择！", "", 0);
            }
            else if (TextBox4.Text == "")
            {
                Module1.zmsg("评判名称未选择！", "", 0);
            }
            else
            {
                string newid = "";
                try
                {
                    // The next id is one above the current maximum, e.g. 41 gives 42; if the
                    // result cannot be converted to an integer, the id falls back to 1.
                    int rrc = System.Convert.ToInt32(Form2.Default.runsql2("select max(judge_id) from judge_auto")) + 1;
                    newid = System.Convert.ToString(rrc);
                }
                catch (Exception)
                {
                    newid = "1";
                }

                // Goes on only when the lookup comes back empty, meaning no rule at this site
                // already has the same name.
                if (System.Convert.ToString(Form2.Default.runsql2("select j_gs from  judge_auto where j_gs='" + sqlText(TextBox4.Text) + "' and a0188='" + sqlText(Label1.Text) + "'")) == "")
                {
                    string sql;
                    // The new rule starts active with j_isend 1, j_gps1 '1' and j_gps2 '2';
                    // TextBox3 is written both to j_km and to b4, and TextBox5 to b1.
                    sql = "insert into judge_auto(judge_id,a0188,j_gs,j_wztype,j_wz,j_sql2_is,j_sql2,j_wav,j_type,j_gps1,j_gps2,j_km,j_isend,b4,b6,b1,b2)values";
                    sql = sql + "('" + newid + "','" + sqlText(Label1.Text) + "','" + sqlText(TextBox4.Text) + "','" + sqlText(ComboBox2.Text) + "','" + sqlText(TextBox1.Text) + "',";
                    // Only the code before the first '|' in Label6 is stored as j_wav.
                    sql = sql + "'1','" + sqlText(TextBox2.Text) + "','" + sqlText(Label6.Text.Trim().Split('|')[0]) + "','" + sqlText(ComboBox1.Text) + "','1','2','" + sqlText(TextBox3.Text) + "',1,'" + sqlText(TextBox3.Text) + "','0','" + sqlText(TextBox5.Text) + "','0')";


                    // Here any result other than -1 counts as success, while delete and the
                    // updates require exactly "1".
                    if (Form2.Default.runsql(sql) != -1)
                    {
                        this.showpp(short.Parse(Label1.Text));
                        // Once TextBox4 and Label6 are emptied and Label1 is reset, another click
                        // fails validation until a site, name and voice are chosen again.
                        TextBox4.Text = "";
                        Label6.Text = "";
                        Label1.Text = "序号";
                        Label12.Text = "ID";
                    }
                    else
                    {
                        Module1.zmsg("插入失败", "", 0);
                    }
                }
                else
                {
                    Module1.zmsg("评判重复！", "", 0);

                }


            }
        }

        //”删除“评判
        public void Button11_Click(System.Object sender, System.EventArgs e)
        {
            var sql = default(string);
            var rsl = default(string);

            try
            {
                // A chosen site and a chosen rule are both needed; the catch reports the same
                // message as the unselected state.
                if (Label12.Text == "ID" || Label1.Text == "序号")
                {
                    Module1.zmsg("未选中！", "", 0);
                    return;
                }
            }
            catch (Exception)
            {
                Module1.zmsg("未选中！", "", 0);
                return;
            }

            // Only an OK answer to the confirmation goes on to the delete.
            if (Module1.zmsg("确实要删除当前评判么！", "注意", 1) == DialogResult.OK)
            {
                sql = "delete from judge_auto where judge_id='" + sqlText(this.Label12.Text.Trim()) + "'";
                // runsql's result is compared as text; "1" means one row was deleted, and any
                // other value is shown as the message.
                rsl = System.Convert.ToString(Form2.Default.runsql(sql));

                if (rsl == "1")
                {
                    // showpp needs Label1 to still hold the site code, so the fields are cleared
                    // only after it runs. Afterwards Label1 is "序号", and add, edit, delete and
                    // enable/disable all stop until a site is picked again.
                    this.showpp(short.Parse(this.Label1.Text));
                    this.TextBox4.Text = "";
                    this.Label6.Text = "";
                    this.Label1.Text = "序号";
                    this.Label12.Text = "ID";
                }
                else
                {
                    Module1.zmsg(rsl, "", 0);
                }
            }
        }

        //”停用/启用“评判
        public void Button12_Click(System.Object sender, System.EventArgs e)
        {
            string sql = null;
            string rsl = null;

            try
            {
                if (Label12.Text == "ID" || Label1.Text == "序号")
                {
                    Module1.zmsg("未选中！", "", 0);
                    return;
                }
            }
            catch (Exception)
            {
                Module1.zmsg("未选中！", "", 0);
                return;
            }


            // The caption tells the current state: 停用评判 means the rule is active and this click
            // stores j_isend 0, while the other caption stores 1.
            if (Button12.Text == "停用评判")
            {
                if (Module1.zmsg("确实要停用当前评判么！", "注意", 1) == DialogResult.OK)
                {
                    sql = "update  judge_auto set j_isend=0 where judge_id='" + sqlText(Label12.Text.Trim()) + "'";
                    rsl = System.Convert.ToString(Form2.Default.runsql(sql));

                    if (rsl == "1")
                    {
                        // Label1 and Label12 are kept, so the same rule stays selected and the
                        // flipped caption lets the next click reverse the change.
                        this.showpp(short.Parse(this.Label1.Text));
                        this.Button12.Text = "启用评判";
                    }
                    else
                    {
                        Module1.zmsg(rsl, "", 0);
                    }
                }
            }
            else
            {
                if (Module1.zmsg("确实要启用当前评判么！", "注意", 1) == DialogResult.OK)
                {
                    sql = "update  judge_auto set j_isend=1 where judge_id='" + sqlText(Label12.Text.Trim()) + "'";
                    rsl = System.Convert.ToString(Form2.Default.runsql(sql));

                    if (rsl == "1")
                    {
                        this.showpp(short.Parse(this.Label1.Text));
                        this.Button12.Text = "停用评判";
                    }
                    else
                    {
                        Module1.zmsg(rsl, "", 0);
                    }
                }
            }

        }

        //”修改“评判
        public void Button10_Click(System.Object sender, System.EventArgs e)
        {
            string sql = null;
            string rsl = null;

            if (Label1.Text == "序号")
            {
                Module1.zmsg("站点未选中！", "", 0);
            }
            else if (ComboBox2.Text.Trim() == "")
            {
                Module1.zmsg("评判位置未选择！", "", 0);
            }
            else if (Label6.Text == "")
            {
                Module1.zmsg("评判语音未选择！", "", 0);
            }
            else if (TextBox4.Text == "")
            {
                Module1.zmsg("评判名称未选择！", "", 0);
            }
            else
            {
                try
                {
                    // Unlike add, edit also needs a rule chosen from the list, whose id is in
                    // Label12.
                    if (Label12.Text == "ID")
                    {
                        Module1.zmsg("未选中！", "", 0);
                        return;
                    }
                }
                catch (Exception)
                {
                    Module1.zmsg("未选中！", "", 0);
                    return;
                }

                // As when adding, no other rule at this site may already have the name.
                if (System.Convert.ToString(Form2.Default.runsql2("select j_gs from  judge_auto where j_gs=? and a0188=? and judge_id<>?", TextBox4.Text, Label1.Text, Label12.Text.Trim())) != "")
                {
                    Module1.zmsg("评判重复！", "", 0);
                    return;
                }

                if (Module1.zmsg("确实要修改当前评判么！", "注意", 1) == DialogResult.OK)
                {
                    // Rewrites the editable columns of the chosen rule with j_gps1 and j_gps2 set
                    // to fixed values; j_isend and b4 are not touched, so editing keeps the rule's
                    // active state.
                    sql = "update  judge_auto set j_wztype='" + sqlText(this.ComboBox2.Text) + "',j_wz='" + sqlText(TextBox1.Text) + "',j_gs='" + sqlText(TextBox4.Text) + "',";
                    sql = sql + "j_sql2='" + sqlText(TextBox2.Text) + "',j_wav='" + sqlText(Label6.Text.Trim().Split('|')[0]) + "',j_gps1='1.0',j_gps2='2',j_km='" + sqlText(TextBox3.Text) + "',b1='" + sqlText(TextBox5.Text) + "',";
                    sql = sql + " j_type='" + sqlText(this.ComboBox1.Text) + "'";
                    sql = sql + "  where judge_id='" + sqlText(Label12.Text.Trim()) + "'";

                    rsl = System.Convert.ToString(Form2.Default.runsql(sql));

                    // On success the selection is cleared as after add and delete, so the site and
                    // rule must be chosen again.
                    if (rsl == "1")
                    {
                        this.showpp(short.Parse(this.Label1.Text));
                        this.TextBox4.Text = "";
                        this.Label6.Text = "";
                        this.Label1.Text = "序号";
                        this.Label12.Text = "ID";
                    }
                    else
                    {
                        Module1.zmsg(rsl, "", 0);
                    }
                }
            }
        }

        public void ComboBox2_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            // 按时 hides the end field and shows seconds; 按点 shows a metre range from TextBox1 to
            // TextBox3 and resets them to 10 and 100.
            if (this.ComboBox2.SelectedIndex == 0)
            {
                this.TextBox3.Visible = false;
                this.Label7.Text = "秒";
                this.TextBox1.Visible = true;
            }
            else if (this.ComboBox2.SelectedIndex == 1)
            {
                Label7.Text = "米至";
                this.TextBox1.Visible = true;
                this.TextBox1.Text = "10";
                this.TextBox3.Visible = true;
                this.TextBox3.Text = "100";
            }
        }

        public void Panel1_GotFocus(System.Object sender, System.EventArgs e)
        {

        }

        public void Button5_Click(System.Object sender, System.EventArgs e)
        {
            // Writes the new on/off value to the system_set row named b4 first; Module1.judeauto
            // and the caption change only if that write does not return -1.
            if (Button5.Text == "启用辅助评判功能")
            {
                if (Form2.Default.runsql("update system_set set set_vlues='1' where set_name='b4'") == -1)
                {
                    Module1.zmsg("保存失败", "", 0);
                }
                else
                {
                    Module1.judeauto = 1;
                    Button5.Text = "禁用辅助评判功能";
                }
            }
            else
            {
                if (Form2.Default.runsql("update system_set set set_vlues='0' where set_name='b4'") == -1)
                {
                    Module1.zmsg("保存失败", "", 0);
                }
                else
                {
                    Module1.judeauto = 0;
                    Button5.Text = "启用辅助评判功能";
                }
            }
        }

        private void Button7_Click(System.Object sender, System.EventArgs e)
        {
            string newid = "0";
            try
            {
                int rrc = System.Convert.ToInt32(Form2.Default.runsql2("select max(judge_id) from judge_auto")) + 1;
                newid = System.Convert.ToString(rrc);
            }
            catch (Exception)
            {
                newid = "1";
            }

        }
        public void TextBox1_GotFocus(object sender, System.EventArgs e)
        {
            // Focus moves the step target, so the increase and decrease buttons now act on this
            // field.
            this.stepbox = TextBox1;

        }
        public void TextBox3_GotFocus(object sender, System.EventArgs e)
        {
            // Focus moves the step target to the end distance, which steps by 5.
            this.stepbox = TextBox3;
        }
        public void TextBox3_TextChanged(object sender, System.EventArgs e)
        {

        }

        public void Panel2_GotFocus(System.Object sender, System.EventArgs e)
        {
        }
        public void TextBox1_TextChanged(object sender, System.EventArgs e)
        {

        }
        public void Button2_Click_1(object sender, System.EventArgs e)
        {
            // Shows or hides the on-screen input panel by flipping its Enabled flag.
            if (this.InputPanel1.Enabled)
            {
                this.InputPanel1.Enabled = false;
            }
            else
            {
                this.InputPanel1.Enabled = true;
            }

        }

        private void ComboBox3_SelectedIndexChanged(object sender, System.EventArgs e)
        {

        }

        private void ComboBox3_SelectedIndexChanged_1(object sender, System.EventArgs e)
        {
            string sql;
            string rsl;
            // Later changes reload Panel1 for the number before the first '|' in the combo text,
            // e.g. "3|..." loads class 3; the first change still runs the default marking below.
            if (sc)
            {
                this.fill_site(short.Parse(this.ComboBox3.Text.Split('|')[0]));
            }
            sc = true;
            // Every site_class row is cleared to ismen='0' before the chosen one is set to '1', so
            // at most one class stays the default. The chosen class is marked when the clearing
            // statement reports at least one affected row.
            if (Form2.Default.runsql("update site_class set ismen='0'") > 0)
            {
                // The chosen class is matched on a21 by that same leading number, and the update
                // must touch exactly one row; any other count reports failure.
                sql = "update site_class set ismen='1' where a21='" + sqlText(Strings.Trim(this.ComboBox3.Text.Split('|')[0])) + "'";
                rsl = System.Convert.ToString(Form2.Default.runsql(sql));
                if (rsl == "1")
                {
                }
                else
                {
                    Module1.zmsg("修改默认不成功", "", 0);
                }
            }
            else
            {

                Module1.zmsg("修改默认不成功", "", 0);
            }
        }
    }

}
