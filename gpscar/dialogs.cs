/*
 * Small dialogs that other screens open and then read back through their internal controls: a
 * voice picker filled from judge_wav, a password prompt that takes its title and prompt from Text,
 * an editor that writes the three GPS corrections to gpswc, and a holder for a site label. Each
 * builds its controls in code in its constructor. The picker and the prompt fill their contents in
 * Load, so a caller sets Text or labels before showing them.
 */
using System;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace gpscar;

/// <summary>Picks a judging voice (judge_wav): Label3 gets its bh, Label4 its name; Label4
/// stays "label4" when nothing is picked.</summary>
public class jude_wavlist : Form
{
    internal ListBox ListBox1 = new ListBox();
    internal Label Label3 = new Label();
    internal Label Label4 = new Label();
    internal Button Button1 = new Button();

    public jude_wavlist()
    {
        Text = "选择语音";
        ClientSize = new Size(400, 320);
        ListBox1.Bounds = new Rectangle(5, 5, 390, 240);
        ListBox1.Font = new Font("", 13f);
        Label3.Bounds = new Rectangle(5, 255, 80, 25);
        Label3.Text = "";
        Label4.Bounds = new Rectangle(90, 255, 300, 25);
        Label4.Text = "label4";
        Button1.Bounds = new Rectangle(290, 283, 100, 32);
        Button1.Text = "确定";
        // Button1 only closes the form; the picked values stay in Label3 and Label4 for whoever
        // opened it.
        Button1.Click += (s, e) => Close();
        ListBox1.SelectedIndexChanged += ListBox1_SelectedIndexChanged;
        Controls.AddRange(new Control[] { ListBox1, Label3, Label4, Button1 });
        Load += (s, e) =>
        {
            DataTable tb = Form2.Default.runsqltb("select bh,name from judge_wav order by bh");
            foreach (DataRow r in tb.Rows)
            {
                // Each item is "bh|name", which the selection handler splits apart again.
                ListBox1.Items.Add(Convert.ToString(r["bh"]) + "|" + Convert.ToString(r["name"]));
            }
        };
    }

    private void ListBox1_SelectedIndexChanged(object sender, EventArgs e)
    {
        // Clearing the selection raises this event with no item, and the labels then keep their
        // last values.
        if (ListBox1.SelectedItem == null)
        {
            return;
        }
        // Items built in Load always contain a bar, so item[1] exists; the limit of 2 keeps any
        // later bars inside the name.
        string[] item = ListBox1.SelectedItem.ToString().Split(new[] { '|' }, 2);
        Label3.Text = item[0];
        Label4.Text = item[1];
    }
}

/// <summary>Asks for a password. Text is "title|prompt". No password is kept in the program, so
/// it never answers Yes.</summary>
public class passinput : Form
{
    internal Label Label1 = new Label();
    internal TextBox TextBox1 = new TextBox();
    internal Button Button1 = new Button();
    internal Button Button2 = new Button();

    public passinput()
    {
        ClientSize = new Size(320, 130);
        Label1.Bounds = new Rectangle(10, 10, 300, 25);
        TextBox1.Bounds = new Rectangle(10, 40, 300, 25);
        TextBox1.PasswordChar = '*';
        Button1.Bounds = new Rectangle(110, 85, 90, 32);
        Button1.Text = "确定";
        // Setting DialogResult closes a modal dialog, so OK ends it with No and Cancel with
        // Cancel.
        Button1.Click += (s, e) => { DialogResult = DialogResult.No; };
        Button2.Bounds = new Rectangle(215, 85, 90, 32);
        Button2.Text = "取消";
        Button2.Click += (s, e) => { DialogResult = DialogResult.Cancel; };
        Controls.AddRange(new Control[] { Label1, TextBox1, Button1, Button2 });
        Load += (s, e) =>
        {
            // Text "Title|Prompt" gives the title "Title" and the prompt "Prompt"; without a bar
            // the whole text stays the title and the prompt is empty.
            string[] t = Text.Split(new[] { '|' }, 2);
            Text = t[0];
            Label1.Text = t.Length > 1 ? t[1] : "";
        };
    }
}

/// <summary>高级设置: edits the three GPS corrections (gpswc).</summary>
public class Form3 : Form
{
    internal TextBox TextBox1 = new TextBox();
    internal TextBox TextBox2 = new TextBox();
    internal TextBox TextBox9 = new TextBox();
    internal Button Button1 = new Button();
    internal Button Button2 = new Button();

    public Form3()
    {
        Text = "高级设置";
        ClientSize = new Size(320, 190);
        int y = 10;
        // Each pair gets a label and its box on one row, and the rows sit at y 10, 50 and 90.
        foreach (var (label, box) in new[] { ("经度修正", TextBox1), ("纬度修正", TextBox2), ("方向修正", TextBox9) })
        {
            Controls.Add(new Label { Text = label, Bounds = new Rectangle(10, y + 3, 100, 25) });
            box.Bounds = new Rectangle(115, y, 190, 25);
            Controls.Add(box);
            y += 40;
        }
        Button1.Bounds = new Rectangle(115, 140, 90, 32);
        Button1.Text = "保存";
        Button1.Click += Button1_Click;
        Button2.Bounds = new Rectangle(215, 140, 90, 32);
        Button2.Text = "返回";
        Button2.Click += (s, e) => Close();
        Controls.AddRange(new Control[] { Button1, Button2 });
    }

    public void Button1_Click(object sender, EventArgs e)
    {
        decimal gps1, gps2, gps3;
        // All three must parse with a dot as the decimal separator; "0,5" fails the
        // invariant-culture parse and nothing is saved.
        if (!decimal.TryParse(TextBox1.Text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out gps1)
            || !decimal.TryParse(TextBox2.Text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out gps2)
            || !decimal.TryParse(TextBox9.Text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out gps3))
        {
            Module1.zmsg("请输入数字！");
            return;
        }
        // The update has no where clause, so every gpswc row takes the values; fewer than one
        // changed row, including the -1 error result, counts as failure.
        if (Form2.Default.runsql("update gpswc set gps1=?,gps2=?,gps3=?", gps1, gps2, gps3) < 1)
        {
            Module1.zmsg("保存失败");
            return;
        }
        // The form closes only after a successful save; on failure it stays open with the typed
        // values.
        Close();
    }
}

/// <summary>The light-set screen of editions with a light class (Module1.lh_pbclass).</summary>
public class newlh_set : Form
{
}

/// <summary>A site's auto-end setting; label4 holds "name|a0188".</summary>
public class site_zdwc : Form
{
    internal Label label4 = new Label();
    internal Button Button1 = new Button();

    public site_zdwc()
    {
        Text = "自动结束";
        ClientSize = new Size(320, 120);
        label4.Bounds = new Rectangle(10, 10, 300, 25);
        // This text stays until a caller replaces it; nothing in this form reads or parses it.
        label4.Text = "label4";
        Button1.Bounds = new Rectangle(215, 80, 90, 32);
        Button1.Text = "返回";
        Button1.Click += (s, e) => Close();
        Controls.AddRange(new Control[] { label4, Button1 });
    }
}
