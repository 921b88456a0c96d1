/*
 * Drives the judging screens end to end against a fresh database, with sound and speech going to
 * log files instead of audio. Each test seeds rows with runsql and opens a form. It then queues
 * handlers on TestEnv.Modals for the dialogs that form will open, in the order they appear. After
 * clicking through, it checks table rows with One, played file names with Played, and message
 * texts from Seen. The Seen entries read "caption|message", so form captions end in '|' and
 * message boxes start with it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace gpscar.Tests;

/// <summary>Judging items (judge) and auxiliary judging (jude_auto).</summary>
public class JudgingTests
{
    /// <summary>
    /// Creates empty .wav files under psounds. Only their presence matters, since playback is just
    /// logged.
    /// </summary>
    private static void Wavs(params string[] names)
    {
        Directory.CreateDirectory(Path.Combine(TestEnv.Dir, "psounds"));
        foreach (string n in names) File.WriteAllText(Path.Combine(TestEnv.Dir, "psounds", n + ".wav"), "");
    }

    /// <summary>
    /// Keeps only the file names from the sound log, in the order they were played.
    /// </summary>
    private static string[] Played() => File.ReadAllLines(TestEnv.SoundLog).Select(Path.GetFileName).ToArray();

    /// <summary>
    /// Clicks the first button in the panel whose caption matches exactly; First throws if none
    /// matches.
    /// </summary>
    private static void Click(Panel panel, string text) => panel.Controls.OfType<Button>().First(b => b.Text == text).PerformClick();

    private static string One(string sql) => Convert.ToString(Form2.Default.runsql2(sql));

    /// <summary>Opens 快速设置 from the main screen and clicks one of its buttons; returns the
    /// captions of the boxes that opened (each closed with OK).</summary>
    private static List<string> FromSetting(Form2 main, Action<setting> click)
    {
        main.Show();
        Assert.True(TestEnv.Pump(() => main.Visible));
        main.Button1.PerformClick();
        using var a = new TestEnv.Modals().On<Form>(f => f.DialogResult = DialogResult.OK);
        click(TestEnv.OpenForms().OfType<setting>().Single());
        return a.Seen;
    }

    [Fact]
    public void JudgeGroupsItemsPlayAndSites()
    {
        Form2 main = TestEnv.FreshMain();
        Wavs("yx", "c100", "c105");
        main.runsql("insert into site(a0188,sitename) values(5,'路口')");
        // Button34 on setting opens the judge form; its caption is recorded as "评判|".
        Assert.Equal(new[] { "评判|" }, FromSetting(main, s => s.Button34_Click(null, null)));
        var j = new judge();
        j.Show();
        // the message boxes (还没有分组！, 没有评判项目, 成功, ...) are answered OK
        using var a = new TestEnv.Modals()
            .Then<f_text>(f => { f.TextBox1.Text = "灯光"; f.Button1.PerformClick(); })
            .Then<judge_add>(d =>
            {
                d.Button1.PerformClick();
                d.TextBox2.Text = "车轮压线";
                d.TextBox5.Text = "100";
                d.Button2.PerformClick();
                d.Button3.PerformClick();
            })
            .Then<sitelist>(s => { s.ListBox1.SelectedIndex = s.ListBox1.FindStringExact("yx.wav"); s.Button1.PerformClick(); })
            .Then<judge_chang>(c => { c.Button1.PerformClick(); c.Button3.PerformClick(); });
        j.TabControl1.SelectedIndex = 1;
        // With no groups yet, Button2 first shows 还没有分组！ and then opens f_text for the name; the
        // new group gets xh 1.
        j.Button2_Click(null, null);
        Assert.Equal("1", One("select xh from judge_group where name='灯光'"));
        Click(j.Panel2, "灯光");
        // Clicking a group button selects it as "xh|name" in Label4, and the next item added is
        // filed under that group.
        Assert.Equal("1|灯光", j.Label4.Text);
        j.Button4_Click(null, null);
        // The judge_add steps plus the yx.wav pick from sitelist give item bh 1: wav yx, text
        // 车轮压线, score 100, j_default 0, group 1.
        Assert.Equal("1|yx|车轮压线|100|0|1", One("select bh||'|'||wav||'|'||text2||'|'||coufen2||'|'||j_default||'|'||j_group from judge_wav where name='yx'"));

        Click(j.Panel3, "yx");
        // Clicking an item plays its own wav and then the score file, named c plus coufen2, so
        // score 100 plays c100.wav.
        Assert.Equal(new[] { "yx.wav", "c100.wav" }, Played());
        j.Button11_Click(null, null);
        // Button11 raises the selected item's score by 5 in judge_wav, from 100 to 105.
        Assert.Equal("105", One("select coufen2 from judge_wav where bh=1"));
        j.Button10_Click(null, null);
        // Group playback runs in the background, so the test waits until four files are logged;
        // the second pass plays c105.wav, the new score.
        Assert.True(TestEnv.Pump(() => Played().Length == 4));
        Assert.Equal(new[] { "yx.wav", "c105.wav" }, Played().Skip(2));
        Assert.Equal("车轮压线|105", j.TextBox4.Text + "|" + j.TextBox3.Text);
        j.Button10_Click(null, null);
        // A second Button10 click stops playback and restores the caption.
        Assert.Equal("播放一组", j.Button10.Text);

        j.TabControl1.SelectedIndex = 2;
        Click(j.Panel4, "路口");
        Click(j.Panel5, "灯光");
        j.ListView1.Items[0].Checked = true;
        // On the site tab, the checked item is added to the picked site, and the site_judge row is
        // stored with isend 1.
        j.Button8_Click(null, null);
        Assert.Equal("yx", j.ListView2.Items.Cast<ListViewItem>().Single().Text);
        Assert.Equal("1", One("select isend from site_judge where site_bh=5 and judge_id=1"));
        j.ListView2.Items[0].Checked = true;
        // Button9 removes the checked rows from the site, leaving site_judge empty.
        j.Button9_Click(null, null);
        Assert.Empty(j.ListView2.Items);
        Assert.Equal("0", One("select count(*) from site_judge"));

        j.Button5_Click(null, null);
        j.Button3_Click(null, null);
        // The item is deleted before the group, so the group has no items left when it is removed.
        Assert.Equal("0|0", One("select (select count(*) from judge_wav)||'|'||count(*) from judge_group"));
        // Only message boxes count here, so entries ending in '|' (form captions) are skipped;
        // each remaining text is the part after the '|'.
        Assert.Equal(new[] { "还没有分组！", "没有评判项目", "成功", "确实要删除评判吗？，确保未在站点中添加过", "没有评判项目", "确实要删除分组吗？", "还没有分组！" },
            a.Seen.Where(s => !s.EndsWith("|")).Select(s => s.Split('|')[1]));
        j.Close();
    }

    [Fact]
    public void CommonItemsSpeak_GroupWithItemsStays_PlayingWaitsForTheExam()
    {
        Form2 main = TestEnv.FreshMain();
        Wavs("yx", "c100");
        main.runsql("insert into judge_group values(1,'组',1)");
        main.runsql("insert into judge_wav(bh,name,wav,text2,coufen2,j_default,j_order,j_group,sien) values(1,'yx','yx','车轮压线','100',0,1,1,1)");
        main.runsql("insert into judge_wav(bh,name,wav,text2,coufen2,j_default,j_order,j_group,sien) values(2,'安全带','未系安全带','不系安全带','100',1,2,1,1)");
        var j = new judge();
        j.Show();
        // Panel1 lists only items with j_default 1, so yx (j_default 0) does not appear.
        Assert.Equal(new[] { "安全带" }, j.Panel1.Controls.OfType<Button>().Select(b => b.Text));
        Click(j.Panel1, "安全带");
        Assert.Equal(new[] { "未系安全带" }, File.ReadAllLines(TestEnv.SpeechLog));
        // No 未系安全带.wav was created. The item's wav name goes to the speech log instead, while the
        // score file c100.wav is still played.
        Assert.Equal(new[] { "c100.wav" }, Played());
        Assert.Equal("不系安全带|100", j.TextBox1.Text + "|" + j.TextBox2.Text);

        using var a = new TestEnv.Modals();
        j.TabControl1.SelectedIndex = 1;
        Click(j.Panel2, "组");
        // With main.Timer1 running, both play buttons refuse with 先停止考试, so nothing beyond the
        // first sound is played.
        main.Timer1.Enabled = true;
        j.Button10_Click(null, null);
        j.Button7_Click(null, null);
        main.Timer1.Enabled = false;
        Assert.Single(Played());
        Assert.Equal("播放一组|全部播放", j.Button10.Text + "|" + j.Button7.Text);
        // A group that still holds items is kept; only a message is shown.
        j.Button3_Click(null, null);
        Assert.Equal("1", One("select count(*) from judge_group"));
        Assert.Equal(new[] { "|先停止考试", "|先停止考试", "|此分组里有评判，暂时不能删除" }, a.Seen);
        j.Button7_Click(null, null);
        // Once the timer is off, Button7 plays every item: yx.wav and then c100.wav are added
        // after the earlier sound.
        Assert.True(TestEnv.Pump(() => Played().Length == 3));
        Assert.Equal(new[] { "yx.wav", "c100.wav" }, Played().Skip(1));
        j.Button7_Click(null, null);
        j.Close();
    }

    [Fact]
    public void AuxiliaryJudgingRulesVoiceParametersAndSwitch()
    {
        Form2 main = TestEnv.FreshMain();
        main.runsql("insert into site(a0188,sitename,b1) values(5,'路口','2')");
        main.runsql("insert into site(a0188,sitename,b1) values(6,'坡道','3')");
        main.runsql("insert into judge_wav(bh,name,wav) values(7,'压线','yx')");
        Assert.Equal(new[] { "辅助评判|" }, FromSetting(main, s => s.Button38_Click(null, null)));
        Action<jude_wavlist> voice = w => { w.ListBox1.SelectedIndex = 0; w.Button1.PerformClick(); };
        var u = new jude_auto();
        // the message boxes (评判重复！, 修改, 停用, 删除) are answered OK
        using var a = new TestEnv.Modals()
            .Then(voice)
            .Then<judge_cs>(c =>
            {
                // the shipped presets; the second, its first value raised by 增加
                Assert.Equal(new[] { "超速", "定点停车", "连续变道" }, c.ListBox1.Items.Cast<autozt_val>().Select(v => v.val_ne));
                c.ListBox1.SelectedIndex = 1;
                c.TextBox1.Focus();
                c.Button2.PerformClick();
                c.Button1.PerformClick();
            })
            .Then(voice)
            .Then(voice)
            .Then<judge_cs>(c => { c.TextBox1.Text = "40"; c.Button1.PerformClick(); });
        u.Show();
        // The combo opens on the site class marked ismen=1; here that is class 2, whose site is
        // 路口.
        Assert.Equal("2|语音库2", u.ComboBox3.Text);
        // Panel1 lists a 全局评判 entry, stored with a0188 -1, followed by the sites of the current
        // class.
        Assert.Equal(new[] { "全局评判", "路口" }, u.Panel1.Controls.OfType<Button>().Select(b => b.Text));

        Click(u.Panel1, "全局评判");
        u.Button6_Click(null, null);
        Assert.Equal("7|压线", u.Label6.Text);
        u.Button1_Click(null, null);
        // After 增加 raises the first value of the 定点停车 preset, its parameters read "2\51,2": the
        // preset number, a backslash, then the values.
        Assert.Equal("2\\51,2|定点停车", u.TextBox2.Text + "|" + u.TextBox4.Text);
        u.Button9_Click(null, null);
        // The saved row carries judge_id 1, the chosen preset name, the parameter text, wav bh 7
        // and j_isend 1.
        Assert.Equal("1|定点停车|2\\51,2|7|1", One("select judge_id||'|'||j_gs||'|'||j_sql2||'|'||j_wav||'|'||j_isend from judge_auto where a0188=-1"));

        Click(u.Panel1, "路口");
        u.Button6_Click(null, null);
        u.TextBox4.Text = "压线";
        u.Button9_Click(null, null);
        Click(u.Panel1, "路口");
        u.Button6_Click(null, null);
        u.TextBox4.Text = "压线";
        u.Button9_Click(null, null);
        // The second save of the same item for 路口 is refused with 评判重复！, leaving a single row.
        Assert.Equal("1", One("select count(*) from judge_auto where a0188=5"));

        Click(u.Panel3, "压线");
        // Clicking a saved item loads its judge_id into Label12, its voice into Label6, and shows
        // 停用评判 because the item is enabled.
        Assert.Equal("2|7|压线|停用评判", u.Label12.Text + "|" + u.Label6.Text + "|" + u.Button12.Text);
        u.TextBox2.Text = "1\\30,5";
        u.Button1_Click(null, null);
        // A "1\" prefix reopens the dialog on preset 1. Typing 40 there replaces only the first
        // value, so 30 becomes 40 and 5 is kept.
        Assert.Equal("1\\40,5", u.TextBox2.Text);
        u.Button10_Click(null, null);
        Assert.Equal("1\\40,5", One("select j_sql2 from judge_auto where judge_id=2"));
        // after a save the site is picked again first
        Click(u.Panel3, "超速");
        // The save cleared the site selection, so Button12 shows 未选中！ until a site is clicked
        // again.
        u.Button12_Click(null, null);
        Assert.Equal("|未选中！", a.Seen.Last());
        Click(u.Panel1, "路口");
        Click(u.Panel3, "超速");
        u.Button12_Click(null, null);
        // Button12 switches j_isend to 0 and flips the caption to 启用评判.
        Assert.Equal("0|启用评判", One("select j_isend+0 from judge_auto where judge_id=2") + "|" + u.Button12.Text);
        u.Button11_Click(null, null);
        Assert.Equal("0", One("select count(*) from judge_auto where a0188=5"));
        Assert.Contains("|评判重复！", a.Seen);
        // the step buttons take an empty field as 0, and the end distance stops at 0
        u.TextBox3_GotFocus(null, null);
        u.TextBox3.Text = "3";
        u.Button3_Click(null, null);
        Assert.Equal("0", u.TextBox3.Text);
        u.TextBox3.Text = "";
        u.Button3_Click(null, null);
        Assert.Equal("", u.TextBox3.Text);
        u.TextBox1_GotFocus(null, null);
        u.TextBox1.Text = "";
        u.Button3_Click(null, null);
        u.Button4_Click(null, null);
        // With TextBox1 empty, stepping down and then up ends at 1.
        Assert.Equal("1", u.TextBox1.Text);

        u.Button5_Click(null, null);
        // Button5 writes the switch to system_set b4 and to Module1.judeauto together, and flips
        // its caption.
        Assert.Equal("1|1|禁用辅助评判功能", One("select set_vlues from system_set where set_name='b4'") + "|" + Module1.judeauto + "|" + u.Button5.Text);
        u.Button5_Click(null, null);
        Assert.Equal("0|0", One("select set_vlues from system_set where set_name='b4'") + "|" + Module1.judeauto);

        u.ComboBox3.SelectedIndex = 1;
        Assert.Equal(new[] { "全局评判", "坡道" }, u.Panel1.Controls.OfType<Button>().Select(b => b.Text));
        // Changing the class also moves ismen=1 to that class, as setting's class combos do.
        Assert.Equal("3", One("select a21 from site_class where ismen=1"));
        // a single class stays the default
        u.ComboBox3.SelectedIndex = 0;
        u.Close();
        main.runsql("delete from site_class where a21=3");
        u = new jude_auto();
        u.Show();
        // With class 3 deleted, the reopened form still finds class 2 as the ismen=1 default.
        Assert.Equal("2", One("select a21 from site_class where ismen=1"));
        u.Close();
    }

    [Fact]
    public void ParametersKeepTheirPreset()
    {
        Form2 main = TestEnv.FreshMain();
        main.runsql("insert into site(a0188,sitename,b1) values(5,'路口','2')");
        // The stored parameters "2\50,7" differ from the 定点停车 preset's own values, so reopening
        // the dialog must keep them.
        main.runsql("insert into judge_auto(judge_id,a0188,j_gs,j_wztype,j_wz,j_sql2,j_wav,j_type,j_km,j_isend) values(1,5,'压线','按点','10','2\\50,7','7','项目','100',1)");
        main.runsql("delete from judge_auto_cs where cs_bh='1'");
        // Preset 1 is removed and preset 4 added, so index 0 of the dialog list is now preset 2.
        main.runsql("insert into judge_auto_cs values('4','掉头','10,20,30','按点','a,b,c')");
        var u = new jude_auto();
        using var a = new TestEnv.Modals()
            .Then<judge_cs>(c => c.Button1.PerformClick())
            .Then<judge_cs>(c => { c.ListBox1.SelectedIndex = 2; c.ListBox1.SelectedIndex = 0; c.Button1.PerformClick(); })
            .Then<judge_cs>(c => c.Button4.PerformClick());
        u.Show();
        Click(u.Panel1, "路口");
        Click(u.Panel3, "压线");
        // reopened on the preset of its number
        u.Button1_Click(null, null);
        Assert.Equal("2\\50,7|定点停车", u.TextBox2.Text + "|" + u.TextBox4.Text);
        // another preset chosen on the way leaves none of its values
        u.Button1_Click(null, null);
        // Picking index 2 and then index 0 brings back preset 2's own values "50,2", dropping both
        // the stored 7 and the values of the preset passed on the way.
        Assert.Equal("2\\50,2", u.TextBox2.Text);
        // a value typed without its number opens on no preset
        u.TextBox2.Text = "60";
        u.Button1_Click(null, null);
        // Text without a "number\" prefix matches no preset, and closing the dialog with Button4
        // leaves the text as typed.
        Assert.Equal("60", u.TextBox2.Text);
        u.Close();
    }
}
