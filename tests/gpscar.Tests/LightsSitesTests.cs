using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace gpscar.Tests;

/// <summary>The lights (灯光设置) and sites (站点设置) parts of the quick-settings screen, driven
/// through setting's own handlers and the dialogs they open.</summary>
public class LightsSitesTests
{
    /// <summary>Answers the boxes the screens open: a MessageBox with OK (its text in Messages),
    /// any other dialog by the next queued step; a dialog with no step fails the test.</summary>
    private static TestEnv.Modals Dialogs() =>
        new TestEnv.Modals().On<Form>(f => Assert.Fail("no step for " + f.GetType().Name));

    /// <summary>快速设置 opened from a fresh main screen.</summary>
    private static setting Settings()
    {
        Form2 main = TestEnv.FreshMain();
        main.Show();
        main.Button1.PerformClick();
        return TestEnv.OpenForms().OfType<setting>().Single();
    }

    /// <summary>The first column of the query's rows, joined with commas.</summary>
    private static string Column(string query) =>
        string.Join(",", Form2.Default.runsqltb(query).Rows.Cast<DataRow>().Select(r => Convert.ToString(r[0])));

    /// <summary>Makes sound\name.wav beside the program (the sound stand-in checks it exists).</summary>
    private static string SoundFile(string name)
    {
        string dir = Path.Combine(TestEnv.Dir, "sound");
        Directory.CreateDirectory(dir);
        File.WriteAllBytes(Path.Combine(dir, name + ".wav"), new byte[44]);
        return Path.Combine(dir, name + ".wav");
    }

    private static Button ButtonOf(Panel panel, string text) =>
        panel.Controls.OfType<Button>().Single(b => b.Text == text);

    // Lights are added (lh_add), gathered into a new group (f_text), moved, saved in
    // their new order, one taken out, and the group deleted; the play mode goes to b23.
    [Fact]
    public void LightGroupIsMadeOrderedAndDeleted()
    {
        var s = Settings();
        using var d = Dialogs();
        s.Button18_Click(null, EventArgs.Empty);
        d.Then<lh_add>(f =>
        {
            foreach (var (name, wav) in new[] { ("左转", "zz"), ("右转", "yz"), ("远光", "yg") })
            {
                f.TextBox6.Text = name;
                f.TextBox4.Text = wav;
                f.Button2_Click(null, EventArgs.Empty);
            }
            f.Button3_Click_1(null, EventArgs.Empty);
        });
        s.Button27_Click(null, EventArgs.Empty);
        Assert.Equal("左转,右转,远光", string.Join(",", s.Panel8.Controls.OfType<Button>().Select(b => b.Text)));

        d.Then<f_text>(f => f.Button1_Click(null, EventArgs.Empty));
        s.Button19_Click(null, EventArgs.Empty);
        Assert.Equal("灯光组1|1", s.Label15.Text);
        Assert.Equal("灯光组1", Column("select lh_name from n_light where bh=1"));

        foreach (Button b in s.Panel8.Controls.OfType<Button>().ToList()) s.lh_click(b, EventArgs.Empty);
        s.ListBox2.SelectedIndex = 2;
        s.Button22_Click(null, EventArgs.Empty);
        s.Button20_Click(null, EventArgs.Empty);
        const string group = "select l_name from n_light_mx2 g join n_light_mx m on g.a02=m.a02 where g.bh=1 order by g.l_index";
        Assert.Equal("左转,远光,右转", Column(group));

        s.ListBox2.SelectedIndex = 0;
        s.Button24_Click(null, EventArgs.Empty);
        Assert.Equal("远光,右转", Column(group));
        s.ListBox2.SelectedIndex = -1;
        s.Button21_Click(null, EventArgs.Empty);
        Assert.Equal(2, s.ListBox2.Items.Count);

        d.Then<f_text>(f => f.Button1_Click(null, EventArgs.Empty));
        s.Button19_Click(null, EventArgs.Empty);
        Assert.Equal("灯光组2|2", s.Label15.Text);
        Assert.Empty(s.ListBox2.Items);

        s.ComboBox1.SelectedIndex = 1;
        Assert.Equal("1", Column("select set_vlues from system_set where set_name='b23'"));
        Assert.Equal(1, Module1.lh_playmood);

        s.lh_z_click(ButtonOf(s.Panel7, "灯光组1"), EventArgs.Empty);
        s.Button25_Click(null, EventArgs.Empty);
        Assert.Equal("灯光组2", Column("select lh_name from n_light"));
        Assert.Equal("0", Column("select count(*) from n_light_mx2"));
        Assert.Equal("第一组", s.Label15.Text);
    }

    // With no group chosen a light's button plays it; 修改灯光 (site_chang in light mode)
    // saves name, pause and announce type, which the next play follows; 删除灯光 deletes it.
    [Fact]
    public void LightIsPlayedChangedAndDeleted()
    {
        var s = Settings();
        string wav = SoundFile("yz");
        using var d = Dialogs();
        d.Then<lh_add>(f =>
        {
            f.TextBox6.Text = "右转";
            f.TextBox4.Text = "yz";
            f.Button19_Click_1(null, EventArgs.Empty);
            f.Button2_Click(null, EventArgs.Empty);
            f.Button3_Click_1(null, EventArgs.Empty);
        });
        s.Button27_Click(null, EventArgs.Empty);
        Button light = ButtonOf(s.Panel8, "右转");
        s.lh_click(light, EventArgs.Empty);
        Assert.True(TestEnv.Pump(() => File.ReadAllText(TestEnv.SoundLog).Contains(wav)));
        Assert.Equal("1|yz|停顿6秒", s.Label17.Text);

        d.Then<site_chang>(f =>
        {
            Assert.Equal("右转|6", f.TextBox6.Text + "|" + f.TextBox1.Text);
            f.TextBox6.Text = "右转灯";
            f.Button8_Click(null, EventArgs.Empty);
            f.Button1_Click_1(null, EventArgs.Empty);
            f.Button2_Click(null, EventArgs.Empty);
        });
        s.Button37_Click(null, EventArgs.Empty);
        Assert.Equal("右转灯|7|1", Column("select l_name||'|'||mm||'|'||lhtype from n_light_mx"));
        s.lh_click(light, EventArgs.Empty);
        Assert.True(TestEnv.Pump(() => File.ReadAllText(TestEnv.SpeechLog) == "yz" + Environment.NewLine));

        s.Button26_Click(null, EventArgs.Empty);
        Assert.Equal("0", Column("select count(*) from n_light_mx"));
        Assert.Empty(s.Panel8.Controls);
    }

    // 新增 (lh_add in site mode) takes its sound from the list (sitelist, played there),
    // the site's button announces it, the announce type goes to b2, 修改 (site_chang) saves it.
    [Fact]
    public void SiteIsAddedAnnouncedAndChanged()
    {
        var s = Settings();
        string wav = SoundFile("qd");
        using var d = Dialogs();
        s.Button28_Click(null, EventArgs.Empty);
        Assert.Equal("2|语音库2", s.ComboBox3.Text);
        d.Then<lh_add>(f =>
        {
            f.ComboBox3.SelectedIndex = 0;
            f.Button1_Click(null, EventArgs.Empty);
            f.Button2_Click(null, EventArgs.Empty);
            f.Button3_Click_1(null, EventArgs.Empty);
        }).Then<sitelist>(f =>
        {
            f.ListBox1.SelectedItem = "qd.wav";
            f.Button3_Click(null, EventArgs.Empty);
            f.Button1_Click(null, EventArgs.Empty);
        });
        s.Button31_Click(null, EventArgs.Empty);
        Assert.Equal("qd|qd|2|0", Column("select sitename||'|'||sitewav||'|'||b1||'|'||sitewavtype from site where a0188=1"));
        Assert.Equal(wav, File.ReadAllText(TestEnv.SoundLog).Trim());

        s.site_click(ButtonOf(s.Panel9, "qd"), EventArgs.Empty);
        Assert.Equal("qd|1", s.Label19.Text);
        Assert.True(TestEnv.Pump(() => File.ReadAllLines(TestEnv.SoundLog).Length == 2));
        s.ComboBox2.SelectedIndex = 4;
        Assert.Equal("4", Column("select b2 from site"));
        Assert.Equal(System.Drawing.Color.LightCoral, ButtonOf(s.Panel9, "qd").BackColor);

        d.Then<site_chang>(f =>
        {
            Assert.Equal("qd|2|语音库2", f.TextBox6.Text + "|" + f.ComboBox3.Text);
            f.TextBox6.Text = "起点";
            f.Button1_Click_1(null, EventArgs.Empty);
            f.Button2_Click(null, EventArgs.Empty);
        });
        s.Button36_Click(null, EventArgs.Empty);
        Assert.Equal("起点|2|1", Column("select sitename||'|'||b1||'|'||sitewavtype from site"));
    }

    // 设置 opens the list of the announce type: the timed list (site_time) takes sites from
    // the picker, moves one and saves the order, after which its rows are still found; the night
    // list keeps them in a group; 自动结束 opens site_zdwc; 删除 deletes a site with its rules.
    [Fact]
    public void SiteListsAreKeptAndGoWithTheSite()
    {
        var s = Settings();
        Form2.Default.runsql("insert into site(a0188,sitename,sitewav,b1,sitewavtype) values (1,'起点','qd','2',0),(2,'左转','zz','2',1)");
        Form2.Default.runsql("insert into judge_auto(judge_id,a0188) values (1,1)");
        Form2.Default.runsql("insert into site_judge(a03,site_bh,judge_id) values (1,1,1)");
        using var d = Dialogs();
        s.Button28_Click(null, EventArgs.Empty);
        s.site_click(ButtonOf(s.Panel9, "起点"), EventArgs.Empty);
        s.ComboBox2.SelectedIndex = 1;
        Assert.True(s.Button35.Enabled);
        d.Then<site_time>(f =>
        {
            Assert.Equal("按时播报设置", f.Text);
            f.Button1_Click_1(null, EventArgs.Empty);
            f.Button1_Click_1(null, EventArgs.Empty);
            f.ListBox1.SelectedIndex = 1;
            f.Button8_Click_1(null, EventArgs.Empty);
            f.Button10_Click_1(null, EventArgs.Empty);
            f.ListBox1.SelectedIndex = 1;
            f.Button13_Click_1(null, EventArgs.Empty);
        }).Then<site>(p => ButtonOf(p.Panel1, "左转").PerformClick())
          .Then<site>(p => ButtonOf(p.Panel1, "起点").PerformClick());
        s.Button35_Click(null, EventArgs.Empty);
        Assert.Equal("1,0,0,4", Column("select a02||','||l_index||','||b1||','||mm from site_time"));
        Assert.DoesNotContain(d.Messages, m => m.Contains("失败"));

        s.ComboBox2.SelectedIndex = 3;
        d.Then<site_zdwc>(f => Assert.Equal("起点|1", f.label4.Text));
        s.Button35_Click(null, EventArgs.Empty);

        s.site_click(ButtonOf(s.Panel9, "左转"), EventArgs.Empty);
        s.ComboBox2.SelectedIndex = 2;
        d.Then<site_time>(f =>
        {
            Assert.True(f.Panel1.Visible);
            f.Button1_Click_1(null, EventArgs.Empty);
        }).Then<site>(p => ButtonOf(p.Panel1, "起点").PerformClick());
        s.Button35_Click(null, EventArgs.Empty);
        Assert.Equal("2,1,1", Column("select a0188||','||a02||','||b1 from site_time where a0188=2"));

        s.site_click(ButtonOf(s.Panel9, "起点"), EventArgs.Empty);
        s.Button30_Click(null, EventArgs.Empty);
        Assert.Equal("左转", Column("select sitename from site"));
        Assert.Equal("0,0,0", Column("select (select count(*) from judge_auto)||','||(select count(*) from site_judge)||','||(select count(*) from site_time where a0188=1)"));
    }

    // 语音库 (site_ck): a library is added disabled, renamed and enabled, made the default
    // and deleted.
    [Fact]
    public void VoiceLibraryIsAddedRenamedMadeDefaultAndDeleted()
    {
        var s = Settings();
        using var d = Dialogs();
        const string lib = "select c_name||','||isend||','||ismen from site_class where a21=5";
        d.Then<site_ck>(f =>
        {
            f.TextBox1.Text = "5";
            f.TextBox2.Text = "夜间库";
            f.ComboBox1.Text = "禁用";
            f.Button1_Click(null, EventArgs.Empty);
            Assert.Equal("夜间库,0,0", Column(lib));
            ButtonOf(f.Panel1, "夜间库").PerformClick();
            Assert.Equal("5|禁用", f.TextBox1.Text + "|" + f.ComboBox1.Text);
            f.TextBox2.Text = "夜库";
            f.ComboBox1.Text = "启用";
            f.Button2_Click(null, EventArgs.Empty);
            ButtonOf(f.Panel1, "夜库").PerformClick();
            f.Button4_Click_1(null, EventArgs.Empty);
            Assert.Equal("夜库,1,1", Column(lib));
            Assert.Equal("5", Column("select a21 from site_class where ismen"));
            f.Button3_Click(null, EventArgs.Empty);
            Assert.Equal("", Column(lib));
        });
        s.Button41_Click(null, EventArgs.Empty);
        Assert.Equal("2|语音库2,3|语音库3", string.Join(",", s.ComboBox3.Items.Cast<string>()));
    }

    // The libraries 2 and 3 and a library that still holds sites can't be deleted.
    [Fact]
    public void KeptVoiceLibrariesAreNotDeleted()
    {
        TestEnv.FreshMain();
        Form2.Default.runsql("insert into site_class(a21,c_name,isend,ismen) values (5,'夜间库',1,0)");
        Form2.Default.runsql("insert into site(a0188,sitename,sitewav,b1) values (1,'起点','qd','5')");
        using var d = Dialogs();
        var ck = new site_ck();
        foreach (var (code, name) in new[] { ("2", "语音库2"), ("3 ", "语音库3"), ("5", "夜间库") })
        {
            ck.TextBox1.Text = code;
            ck.TextBox2.Text = name;
            ck.Button3_Click(null, EventArgs.Empty);
        }
        Assert.Equal(new[] { "默认不可删！", "默认不可删！", "此类下有站点，不能删除" }, d.Messages);
        Assert.Equal("3", Column("select count(*) from site_class"));
    }

    // The timed list saves the order of a site listed twice.
    [Fact]
    public void TimedListKeepsASiteListedTwiceInOrder()
    {
        var s = Settings();
        Form2.Default.runsql("insert into site(a0188,sitename,sitewav,b1,b2,sitewavtype) values (1,'起点','qd','2','0',0),(2,'左转','zz','2','0',1)");
        Form2.Default.runsql("insert into site_time(a0188,a02,mm,b1,l_index) values (1,2,3,0,0),(1,2,5,0,1)");
        const string rows = "select a02||'|'||mm||'@'||l_index from site_time order by l_index";
        using var d = Dialogs();
        s.Button28_Click(null, EventArgs.Empty);
        s.site_click(ButtonOf(s.Panel9, "起点"), EventArgs.Empty);
        s.ComboBox2.SelectedIndex = 1;
        d.Then<site_time>(f =>
        {
            f.ListBox1.SelectedIndex = 1;
            f.Button8_Click_1(null, EventArgs.Empty);
            f.Button10_Click_1(null, EventArgs.Empty);
            Assert.Equal("2|5@0,2|3@1", Column(rows));
        });
        s.Button35_Click(null, EventArgs.Empty);
    }

    // 修改灯光 (site_chang): each keyboard button shows and hides the soft keyboard; + and −
    // count the pause from 0 when the box holds no number (emptied by a save that finds no next
    // light, or the light was deleted before the screen opened).
    [Fact]
    public void LightChangeTogglesKeyboardAndCountsPauseFromNothing()
    {
        var s = Settings();
        using var d = Dialogs();
        d.Then<lh_add>(f =>
        {
            f.TextBox6.Text = "右转";
            f.TextBox4.Text = "yz";
            f.Button2_Click(null, EventArgs.Empty);
            f.Button3_Click_1(null, EventArgs.Empty);
        });
        s.Button27_Click(null, EventArgs.Empty);
        s.lh_click(ButtonOf(s.Panel8, "右转"), EventArgs.Empty);
        d.Then<site_chang>(f =>
        {
            f.Button5_Click(null, EventArgs.Empty);
            Assert.True(f.InputPanel1.Enabled);
            f.Button4_Click(null, EventArgs.Empty);
            Assert.False(f.InputPanel1.Enabled);
            f.Button2_Click(null, EventArgs.Empty);
            Assert.Equal("保存成功|", f.Button2.Text + "|" + f.TextBox1.Text);
            f.Button8_Click(null, EventArgs.Empty);
            Assert.Equal("1", f.TextBox1.Text);
        });
        s.Button37_Click(null, EventArgs.Empty);
        s.Button26_Click(null, EventArgs.Empty);
        d.Then<site_chang>(f =>
        {
            f.Button7_Click(null, EventArgs.Empty);
            Assert.Equal("-1", f.TextBox1.Text);
        });
        s.Button37_Click(null, EventArgs.Empty);
    }

    // 修改 (site_chang in site mode) loads in full a site whose category is text typed into the
    // box, reached forward or back.
    [Fact]
    public void SiteChangeLoadsASiteWithATextCategory()
    {
        TestEnv.FreshMain();
        Form2.Default.runsql("insert into site(a0188,sitename,sitewav,b1,sitewavtype,sitebz) values (1,'起点','qd','3',1,'慢行'),(2,'左转','zz','夜',0,null),(3,'终点','zd','3',1,'停车')");
        using var d = Dialogs();
        static string Shown(site_chang c) => c.TextBox6.Text + "|" + c.TextBox5.Text + "|" + c.ComboBox3.Text + "|" + c.Button1.Text;
        var f = new site_chang();
        f.Label3.Text = "1";
        f.Show();
        Assert.Equal("起点|慢行|3|语音库3|按文字播报", Shown(f));
        f.Button14_Click_1(null, EventArgs.Empty);
        Assert.Equal("左转||2|语音库2|按文件播报", Shown(f));
        f.Button14_Click_1(null, EventArgs.Empty);
        f.Button19_Click_1(null, EventArgs.Empty);
        Assert.Equal("左转||2|语音库2|按文件播报", Shown(f));
    }
}
