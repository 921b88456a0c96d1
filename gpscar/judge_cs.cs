/*
 * Lets the user pick a preset parameter from the judge_auto_cs table and edit up to ten values for
 * it, then returns the result as a "number\value,value,…" string in Label5. On load, cs2load fills
 * the list, and if Label5 already holds such a string, it selects the matching preset and restores
 * its saved values. Selecting a preset fills the labels and boxes. The box that last had focus is
 * shared state for the +1/−1 buttons. Confirm rebuilds Label5 and closes with OK only when values
 * are present. Cancel closes with Cancel.
 */
namespace gpscar
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Data;
    using System.Windows.Forms;

    public partial class judge_cs : Form
    {

        public judge_cs()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds one autozt_val per row of judge_auto_cs, with every field trimmed; cs_bh fills both
        /// val_name and val_bh, and the list shows val_ne through the designer's DisplayMember.
        /// </summary>
        public void cs2load()
        {
            int i;
            DataTable dt = Form2.Default.runsqltb("select * from judge_auto_cs");
            for (i = 0; i <= dt.Rows.Count - 1; i++)
            {
                autozt_val t = new autozt_val();
                t.val_ne = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_name"]));
                t.val_cs = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_z"]));
                t.val_name = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_bh"]));
                t.val_type = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_type"]));
                t.val_bz = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_bz"]));
                t.val_bh = Strings.Trim(Convert.ToString(dt.Rows[i]["cs_bh"]));
                ListBox1.Items.Add(t);
            }
            if (Label5.Text.Contains("\\"))
            {
                // Label5 holds "number\value,value,…", and the number is the preset's cs_bh, so
                // "3\10,20" selects the row numbered 3. Selecting fires SelectedIndexChanged, which
                // fills the boxes with the preset values. The loop below then overwrites them with
                // the saved values, so this order matters.
                for (i = 0; i <= ListBox1.Items.Count - 1; i++)
                {
                    if (((autozt_val)ListBox1.Items[i]).val_bh == Label5.Text.Split('\\')[0].Trim())
                    {
                        ListBox1.SelectedIndex = i;
                    }
                }
               var s =Label5.Text.Split('\\')[1].Split(',');
                for (i = 0; i <= s.Length - 1; i++)
                {
                    // The i-th saved value goes into the TextBox named "TextBox" + (i+1); boxes
                    // beyond the saved count keep the preset values that the selection wrote.
                    Module1.SetValueControlProperty(this, "TextBox" + (i + 1), "Text", s[i]);
                }
            }
        }

        public void judge_cs_Load(object sender, EventArgs e)
        {
            cs2load();
        }

        /// <summary>
        /// Rebuilds Label5 from the current boxes first, so the emptiness check sees what the user
        /// has typed rather than an earlier result.
        /// </summary>
        public void Button1_Click(object sender, EventArgs e)
        {
            Button5_Click(sender, e);
            // Label5 is empty, or ends at the separator when every value box is empty.
            if (Label5.Text == "" || Label5.Text.EndsWith("\\"))
            {
                Module1.zmsg("参数不能为空为空", "", 0);
            }
            else
            {
                Close();
                base.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Closes without rebuilding Label5 and reports Cancel to the caller.
        /// </summary>
        public void Button4_Click(object sender, EventArgs e)
        {
            Close();
            base.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Label6 receives the preset's cs_bh, which Button5 later uses as the number part of the
        /// result string.
        /// </summary>
        public void ListBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            autozt_val t = ListBox1.SelectedItem as autozt_val;
            Label3.Text = t.val_bz;
            Label6.Text = t.val_bh;
            Label7.Text = t.val_ne;
            // Value i goes to TextBox(i+1). Boxes past the end of this list are emptied, so no
            // value of an earlier preset stays.
            var s = t.val_cs.Split(','); 
            int i;
            for (i = 0; i <= 9;i++ )
            {
                Module1.SetValueControlProperty(this, "TextBox" + (i+1), "Text", i < s.Length ? s[i] : "");
            }
        }

        /// <summary>
        /// Adds 1 to the box that last got focus, so "2.5" becomes "3.5". Non-numeric text throws
        /// in double.Parse, and with no box focused yet fstext is null; either exception is caught,
        /// leaving the text unchanged.
        /// </summary>
        public void Button2_Click(object sender, EventArgs e)
        {
            try
            {
                Module1.SetValueControlProperty(this, fstext.Name, "Text", (double.Parse(fstext.Text) + 1.0).ToString());
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Each GotFocus handler records its box in fstext, the target of Button2 and Button3.
        /// </summary>
        public void TextBox1_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox1;
        }

        public void TextBox2_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox2;
        }

        public void TextBox3_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox3;
        }

        public void TextBox4_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox4;
        }

        public void TextBox5_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox5;
        }

        public void TextBox6_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox6;
        }

        /// <summary>
        /// Same as Button2 but subtracts 1, so "2.5" becomes "1.5"; failures are caught the same
        /// way.
        /// </summary>
        public void Button3_Click(object sender, EventArgs e)
        {
            try
            {
                Module1.SetValueControlProperty(this, fstext.Name, "Text", (double.Parse(fstext.Text) - 1.0).ToString());
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Joins the non-empty boxes in order with commas and skips empty ones, so "10", "", "30"
        /// gives "10,30". Label5 is written only after a preset has been selected, because until
        /// then Label6 still shows its designer text "编号". With number 3, the result is "3\10,30".
        /// </summary>
        public void Button5_Click(object sender, EventArgs e)
        {
            string s = "";
            if (TextBox1.Text != "")
            {
                s = s + TextBox1.Text;
            }
            if (TextBox2.Text != "")
            {
                s = s + "," + TextBox2.Text;
            }
            if (TextBox3.Text != "")
            {
                s = s + "," + TextBox3.Text;
            }
            if (TextBox4.Text != "")
            {
                s = s + "," + TextBox4.Text;
            }
            if (TextBox5.Text != "")
            {
                s = s + "," + TextBox5.Text;
            }
            if (TextBox6.Text != "")
            {
                s = s + "," + TextBox6.Text;
            }
            if (TextBox7.Text != "")
            {
                s = s + "," + TextBox7.Text;
            }
            if (TextBox8.Text != "")
            {
                s = s + "," + TextBox8.Text;
            }
            if (TextBox9.Text != "")
            {
                s = s + "," + TextBox9.Text;
            }
            if (TextBox10.Text != "")
            {
                s = s + "," + TextBox10.Text;
            }
            if (Label6.Text != "编号")
            {
                Label5.Text = Label6.Text + "\\" + s;
            }
        }

        /// <summary>
        /// Toggles the Windows CE soft input panel on and off each time it is pressed.
        /// </summary>
        public void Button37_Click_1(object sender, EventArgs e)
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
          private void Button37_Click(object sender, EventArgs e)
        {
        }
        public void TextBox7_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox7;
        }

        public void TextBox8_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox8;
        }
        public void TextBox9_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox9;
        }

        public void TextBox10_GotFocus(object sender, EventArgs e)
        {
            fstext = TextBox10;
        }

    }
}
