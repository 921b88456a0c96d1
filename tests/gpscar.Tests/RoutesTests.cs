/*
 * Builds a fresh database with three sites and the given routes, sets a located GPS fix, and opens
 * the quick-settings screen from the main screen. Each test then presses that screen's buttons, or
 * calls its handlers, and checks line_mx through Stops and Rows. TestEnv.Modals answers the
 * dialogs the screen opens, keeps their message texts, and lets a test fail on a message it does
 * not expect. Open must come first in each test: it resets the database and sets Module1.newgps
 * before the screen is created.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace gpscar.Tests;

/// <summary>Routes (setting, tab 导航 → 线路, 删除路线, 修改路线, 更新站点GPS) and 高级设置 (Form3), driven
/// through the main screen's 快速设置 button and the screens' own buttons.</summary>
public class RoutesTests
{
    /// <summary>
    /// The values fill the query's ? marks in order, as Open's inserts show; the result is runsql's
    /// own return value.
    /// </summary>
    private static int Sql(string sql, params object[] values) => Form2.Default.runsql(sql, values);

    private static DataTable Rows(string sql) => Form2.Default.runsqltb(sql);

    /// <summary>A fresh appdata.db with sites 1 起步 (any library), 2 直行 (library 2) and 3 掉头
    /// (library 3), routes given as (a01, name, its sites in order), and the 快速设置 screen
    /// opened from the main screen.</summary>
    private static setting Open(params (int a01, string name, int[] sites)[] routes)
    {
        Form2 main = TestEnv.FreshMain();
        // Site 1 has no library (b1 null), so it is listed under every library; sites 2 and 3
        // belong to libraries 2 and 3.
        Sql("insert into site(a0188,sitename,sitewav,b1,b2,sitewavtype) values (1,'起步','qb',null,'0',0),(2,'直行','zx','2','0',0),(3,'掉头','dt','3','0',0)");
        foreach (var (a01, name, sites) in routes)
        {
            // Each route becomes one line row, and each of its sites becomes one line_mx row whose
            // l_index is its position from 0; for example, sites {1,2,3} give Stops "1@0,2@1,3@2".
            Sql("insert into line(a01,linename,mood) values (?,?,2)", a01, name);
            for (int i = 0; i < sites.Length; i++)
            {
                Sql("insert into line_mx(a01,a0188,gps1,gps2,mood,type,l_index,gps3,bz1,bz2,bz5,bz4) values (?,?,'0','0',1,'正常',?,'0',0,0,0,1)", a01, sites[i], i);
            }
        }
        main.Show();
        // Waits until the main screen is shown, so the button click below reaches a live form.
        Assert.True(TestEnv.Pump(() => main.Visible));
        // The fix is set before the screen opens, so every test starts with a located fix ("A")
        // heading 90.
        Module1.newgps = Fix("A", 90m);
        main.Button1.PerformClick();
        setting s = TestEnv.OpenForms().OfType<setting>().Single();
        Assert.True(TestEnv.Pump(() => s.Visible));
        return s;
    }

    private static Module1.c_gps Fix(string status, decimal course) =>
        new Module1.c_gps { gA = status, g1 = 11322.5678m, g2 = 2233.1234m, g3 = course, speed = 36m };

    /// <summary>Clicks as a user does: the button takes the focus first.</summary>
    private static void Click(Button b)
    {
        b.Focus();
        b.PerformClick();
    }

    /// <summary>
    /// First throws if no button carries the text, which fails the test at that step.
    /// </summary>
    private static Button Find(Control panel, string text) => panel.Controls.OfType<Button>().First(b => b.Text == text);

    /// <summary>The stops of route a01 in order, as "a0188@l_index".</summary>
    private static string Stops(int a01) => string.Join(",",
        Rows("select a0188, l_index from line_mx where a01=" + a01 + " order by l_index").Rows.Cast<DataRow>().Select(r => r[0] + "@" + r[1]));

    [Fact]
    public void AddRouteThenAppendStopsWithMileage()
    {
        setting s = Open((1, "线路A", new[] { 1 }));
        string proposed = null;
        // The name dialog is answered with OK; proposed keeps what it offered, and whether the
        // check box was shown and ticked.
        using var answers = new TestEnv.Modals().On<f_text>(f =>
        {
            proposed = f.TextBox1.Text + "|" + (f.CheckBox1.Visible && f.CheckBox1.Checked);
            f.Button1.PerformClick();
        });
        Click(s.Button1);
        // Route 1 already exists, so the offered name is 线路2.
        Assert.Equal("线路2|True", proposed);
        Assert.Equal("线路2", s.Label2.Text);
        Assert.Same(s.TabPage2, s.TabControl1.SelectedTab);
        Assert.True(s.Timer2.Enabled);
        // The timer is switched off so that ticks cannot change the mileage; the test calls tjkm
        // itself instead.
        s.Timer2.Enabled = false;
        // library 2 (the default) shows the sites of no library and of library 2
        Assert.Equal(new[] { "起步", "直行" }, s.Panel1.Controls.OfType<Button>().Select(b => b.Text));

        // 36 km/h for five tenths of a second
        for (int i = 0; i < 5; i++) s.tjkm();
        Assert.Equal("0.005", s.Label28.Text);

        // Stops are appended in click order, so 直行 gets l_index 0 and 起步 gets l_index 1.
        Find(s.Panel1, "直行").PerformClick();
        Find(s.Panel1, "起步").PerformClick();
        Assert.Equal("2", Convert.ToString(Form2.Default.runsql2("select a01 from line where linename='线路2'")));
        Assert.Equal("2@0,1@1", Stops(2));
        // The first stop stores the fix's position and course as text, and its bz1 holds the 0.005
        // km driven before it was added.
        DataRow first = Rows("select gps1,gps2,gps3,bz1 from line_mx where a01=2 and l_index=0").Rows[0];
        Assert.Equal(new object[] { "11322.5678", "2233.1234", "90" }, first.ItemArray.Take(3));
        Assert.Equal(0.005m, Convert.ToDecimal(first[3]));
        Assert.Equal(new[] { "直行", "起步" }, s.Panel2.Controls.OfType<Button>().Select(b => b.Text));
        Assert.Empty(answers.Messages);

        // Button5 stops the mileage timer and sets the shown distance back to 0.
        s.Button5.PerformClick();
        Assert.False(s.Timer2.Enabled);
        Assert.Equal("0", s.Label28.Text);
    }

    [Fact]
    public void DeleteRouteWithItsStops()
    {
        setting s = Open((1, "线路A", new[] { 1, 2 }), (2, "线路B", new[] { 2 }));
        using var answers = new TestEnv.Modals();
        Click(s.Button2);
        Assert.Equal(new[] { "线路A", "线路B" }, s.Panel3.Controls.OfType<Button>().Select(b => b.Text));
        // The confirmation box is answered with OK; only route 1 and its stops go, and route 2's
        // stop is left.
        Find(s.Panel3, "线路A").PerformClick();
        Assert.Equal(new[] { "确实要删除！线路A" }, answers.Messages);
        Assert.Equal(0, Rows("select * from line where a01=1").Rows.Count);
        Assert.Equal("", Stops(1));
        Assert.Equal("2@0", Stops(2));
        Assert.Equal(new[] { "线路B" }, s.Panel3.Controls.OfType<Button>().Select(b => b.Text));
    }

    [Fact]
    public void EditRoute()
    {
        setting s = Open((1, "线路A", new[] { 1, 2, 3 }));
        string pick = "直行";
        using var answers = new TestEnv.Modals()
            .On<site>(p => Find(p.Panel1, pick).PerformClick())
            .On<f_text>(f => { f.TextBox1.Text = "线路Z"; f.Button1.PerformClick(); });
        Click(s.Button4);
        Find(s.Panel5, "线路A").PerformClick();
        Assert.Equal("1|线路A", s.Label14.Text);
        Assert.Equal(new[] { "起步", "直行", "掉头" }, s.ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitename));

        // move 掉头 up one place and save the order
        s.ListBox1.SelectedIndex = 2;
        // Button8 moves the selected stop up in the list only, and Button10 writes the list order
        // back as l_index 0, 1, 2.
        s.Button8.PerformClick();
        s.Button10.PerformClick();
        Assert.Equal("1@0,3@1,2@2", Stops(1));
        Assert.Equal(new[] { "更新将覆盖原有数据！是否继续", "完成！" }, answers.Messages);

        // the stop's own values: position, start and end fixes, S2, mileage, mode and direction
        s.ListBox1.SelectedIndex = 1;
        s.TextBox1.Text = "11300.1";
        s.TextBox2.Text = "2200.2";
        s.TextBox3.Text = "180";
        s.Button15.PerformClick();
        s.Button39.PerformClick();
        s.Button40.PerformClick();
        s.Button29.PerformClick();
        s.Button29.PerformClick();
        s.Button33.PerformClick();
        s.TextBox6.Text = "1.25";
        s.Button48.PerformClick();
        s.Button42.PerformClick();
        s.Button46.PerformClick();
        Assert.Equal("点加距", s.Button42.Text);
        Assert.Equal("无方向", s.Button46.Text);
        DataRow r = Rows("select gps1,gps2,gps3,stgps,endgps,bz2,bz1,bz5,bz4 from line_mx where a01=1 and a0188=3").Rows[0];
        // Both stgps and endgps store the fix as "x/y/course" text.
        Assert.Equal("11300.1|2200.2|180|11322.5678/2233.1234/90|11322.5678/2233.1234/90|0.005|1.25|1|0",
            string.Join("|", r.ItemArray.Select(v => Convert.ToString(v))));

        // the values come back when the route is loaded again
        Find(s.Panel5, "线路A").PerformClick();
        s.ListBox1.SelectedIndex = 1;
        Assert.Equal("180|0.005|1.25|点加距|无方向", string.Join("|", s.TextBox3.Text, s.TextBox7.Text, s.TextBox6.Text, s.Button42.Text, s.Button46.Text));

        // delete 起步, add 直行 through the site picker, then replace 掉头 by 起步
        s.ListBox1.SelectedIndex = 0;
        // After 起步 is deleted, the other stops keep l_index 1 and 2, and the added 直行 gets 3, so
        // the numbering is not closed up.
        s.Button13.PerformClick();
        s.Button14.PerformClick();
        Assert.Equal("3@1,2@2,2@3", Stops(1));
        Assert.Equal(new[] { "掉头", "直行", "直行" }, s.ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitename));
        pick = "起步";
        s.ListBox1.SelectedIndex = 0;
        // button49 swaps the selected stop's site for the picked one and keeps that stop's l_index
        // of 1.
        s.button49.PerformClick();
        Assert.Equal("1@1,2@2,2@3", Stops(1));
        Assert.Equal("起步", ((Module1.c_gpssite)s.ListBox1.Items[0]).sitename);

        s.Button17.PerformClick();
        Assert.Equal("1|线路Z", s.Label14.Text);
        Assert.Equal("线路Z", Convert.ToString(Form2.Default.runsql2("select linename from line where a01=1")));
        Assert.Equal(new[] { "线路Z" }, s.Panel5.Controls.OfType<Button>().Select(b => b.Text));
    }

    [Fact]
    public void UpdateStopGpsFromTheFix()
    {
        setting s = Open((1, "线路A", new[] { 1, 2 }));
        using var answers = new TestEnv.Modals();
        Click(s.Button3);
        Find(s.Panel4, "线路A").PerformClick();
        Assert.Equal(new[] { "起步", "直行" }, s.Panel6.Controls.OfType<Button>().Select(b => b.Text));
        // Only the clicked stop takes the fix; the stop at l_index 0 keeps its zeros.
        Find(s.Panel6, "直行").PerformClick();
        Assert.Equal("直行更新成功！", s.Label13.Text);
        Assert.Equal("0|0|0;11322.5678|2233.1234|90", string.Join(";",
            Rows("select gps1,gps2,gps3 from line_mx where a01=1 order by l_index").Rows.Cast<DataRow>().Select(x => string.Join("|", x.ItemArray))));
        Assert.Empty(answers.Messages);
    }

    [Fact]
    public void AdvancedSettingsSaveGpsCorrections()
    {
        // No routes are needed here; Form3 shows the stored corrections, which start at 0.
        setting s = Open();
        string shown = null;
        using var answers = new TestEnv.Modals().On<Form3>(f =>
        {
            shown = f.TextBox1.Text + "|" + f.TextBox2.Text + "|" + f.TextBox9.Text;
            f.TextBox1.Text = "0.0012";
            f.TextBox2.Text = "-0.0005";
            f.TextBox9.Text = "1.5";
            f.Button1.PerformClick();
        });
        Click(s.Button47);
        Assert.Equal("0|0|0", shown);
        Assert.Equal(new[] { 0.0012m, -0.0005m, 1.5m }, new[] { Module1.gps1, Module1.gps2, Module1.gps3 });
        Assert.Equal("0.0012|-0.0005|1.5", string.Join("|", Rows("select gps1,gps2,gps3 from gpswc").Rows[0].ItemArray));
        Assert.Empty(answers.Messages);

        // closed without saving while the stored direction correction is empty
        Sql("update gpswc set gps3=null");
        answers.Then<Form3>(f => f.Button2.PerformClick());
        Click(s.Button47);
        Assert.Equal(new[] { 0.0012m, -0.0005m, 1.5m }, new[] { Module1.gps1, Module1.gps2, Module1.gps3 });
    }

    [Fact]
    public void NoValidFixLeavesStopGpsAsItWas()
    {
        setting s = Open((1, "线路A", new[] { 1 }));
        using var answers = new TestEnv.Modals();
        Click(s.Button3);
        Find(s.Panel4, "线路A").PerformClick();
        s.Button12.PerformClick();
        Click(s.Button4);
        Find(s.Panel5, "线路A").PerformClick();
        s.ListBox1.SelectedIndex = 0;
        // A fix with status "V" and a located fix with course 0 are both refused. Each gives three
        // 未定位 messages, one per action in the loop, which makes six in total.
        foreach (Module1.c_gps fix in new[] { Fix("V", 90m), Fix("A", 0m) })
        {
            Module1.newgps = fix;
            s.update_site(s.Panel6.Controls[0], EventArgs.Empty);
            s.Button39.PerformClick();
            s.Button40.PerformClick();
        }
        Assert.Equal(6, answers.Messages.Count(m => m.StartsWith("未定位")));
        // Neither fix changed the row: the position stays 0 and both fix texts stay empty.
        Assert.Equal("0|0|0||", string.Join("|", Rows("select gps1,gps2,gps3,stgps,endgps from line_mx").Rows[0].ItemArray));
    }

    [Fact]
    public void StopOrderAfterMoves()
    {
        setting s = Open((1, "线路A", new[] { 1, 2, 3 }), (2, "线路B", new[] { 1, 2, 1 }));
        using var answers = new TestEnv.Modals();
        Click(s.Button4);
        Find(s.Panel5, "线路A").PerformClick();
        s.ListBox1.SelectedIndex = 0;
        // Button9 moves the stop down; after two moves 起步 is last, and the third click leaves it
        // there at index 2.
        s.Button9.PerformClick();
        s.Button9.PerformClick();
        s.Button9.PerformClick();
        Assert.Equal(2, s.ListBox1.SelectedIndex);
        s.ListBox1.SelectedIndex = 0;
        // Moving up from the top leaves the selection at 0.
        s.Button8.PerformClick();
        Assert.Equal(0, s.ListBox1.SelectedIndex);
        Assert.Equal(new[] { "直行", "掉头", "起步" }, s.ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitename));
        // Moves change only the list; the table keeps the old order until Button10 saves it.
        Assert.Equal("1@0,2@1,3@2", Stops(1));
        s.Button10.PerformClick();
        Assert.Equal("2@0,3@1,1@2", Stops(1));
        // Saving also renumbers each item's sitesx to its new place.
        Assert.Equal(new short[] { 0, 1, 2 }, s.ListBox1.Items.Cast<Module1.c_gpssite>().Select(c => c.sitesx));

        // a site listed twice: each of its rows keeps its own place
        Sql("update line_mx set gps1='9' where a01=2 and l_index=2");
        Find(s.Panel5, "线路B").PerformClick();
        s.ListBox1.SelectedIndex = 2;
        s.Button8.PerformClick();
        s.Button8.PerformClick();
        s.Button10.PerformClick();
        Assert.Equal("1@0,1@1,2@2", Stops(2));
        // The marked row moved to the top with its own values, so each row is kept whole.
        Assert.Equal("9,0,0", string.Join(",", Rows("select gps1 from line_mx where a01=2 order by l_index").Rows.Cast<DataRow>().Select(r => r[0])));
    }

    [Fact]
    public void RouteNameMustBeFree()
    {
        // The route uses a01 4 with no stops, so the next free number is 5.
        Open((4, "线路A", new int[0]));
        using var answers = new TestEnv.Modals();
        var f = new f_text { Text = "请输入路线名称" };
        f.TextBox1.Text = "线路A";
        f.Button1_Click(f.Button1, EventArgs.Empty);
        Assert.Equal(new[] { "名称重复" }, answers.Messages);
        Assert.NotEqual(DialogResult.OK, f.DialogResult);
        // The duplicate name is refused, and the dialog stays open with a new name built from that
        // number.
        Assert.Equal("路线5", f.TextBox1.Text);
        // The offered name is free, so the second press closes the dialog with OK.
        f.Button1_Click(f.Button1, EventArgs.Empty);
        Assert.Equal(DialogResult.OK, f.DialogResult);
    }
}
