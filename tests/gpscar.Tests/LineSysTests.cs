using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace gpscar.Tests;

/// <summary>The light exam (line, the main screen's 选择灯光组) and the system settings (systemset).</summary>
public class LineSysTests
{
    private static string[] Played() => File.ReadAllLines(TestEnv.SoundLog).Select(Path.GetFileName).ToArray();

    private static string[] Spoken() => File.ReadAllLines(TestEnv.SpeechLog);

    private static readonly string SoundDir = Path.Combine(TestEnv.Dir, "sound");

    private static string Sound(string name) => Path.Combine(SoundDir, name);

    [Fact]
    public void LightExamPlaysGroupInOrderThenRandomGroupsUntilClosed()
    {
        Form2 main = TestEnv.FreshMain();
        using var closer = new TestEnv.Modals();
        Directory.CreateDirectory(SoundDir);
        File.WriteAllText(Sound("l1.wav"), "RIFF");
        File.WriteAllText(Sound("l3.wav"), "RIFF");
        // a group whose order (l_index) differs from the lights' numbers: l3, then l1 with a
        // pause of 1 s, then a light spoken as text
        main.runsql("insert into n_light(bh,lh_name,lh_mood,lh_type) values (1,'考试组','0',0)");
        main.runsql("insert into n_light_mx(a02,bh,wav,mm,mx_type,l_name,l_index,lhtype,lhbz) values "
            + "(1,'1','l1','1','正常','近光',1,0,''),(2,'1','开前照灯','0','正常','文字',2,1,''),(3,'1','l3','0','正常','远光',3,0,'')");
        main.runsql("insert into n_light_mx2(bh,a02,l_index) values (1,3,0),(1,1,1),(1,2,2)");

        var form = new line { Text = main.Button2.Text };
        try
        {
            form.Show();
            Button group = form.Panel1.Controls.OfType<Button>().Single();
            Assert.Equal("考试组", group.Text);
            var sw = Stopwatch.StartNew();
            group.PerformClick();
            Assert.False(form.Panel1.Enabled);
            Assert.True(TestEnv.Pump(() => form.Panel1.Enabled, 10000), "the group did not finish");
            Assert.True(sw.ElapsedMilliseconds >= 1000, "no pause after l1");
            Assert.Equal(new[] { "l3.wav", "l1.wav" }, Played());
            Assert.Equal(new[] { "开前照灯" }, Spoken());

            // 循环随机播放 is offered again once the group has played, and plays groups one after another
            Assert.True(form.Button2.Enabled);
            form.Button2.PerformClick();
            Assert.Equal("停止", form.Button2.Text);
            Assert.True(TestEnv.Pump(() => Played().Length == 4, 10000), "random play played nothing");
            // closing during l1's pause stops it: the spoken light after the pause never comes
            form.Button1.PerformClick();
            Assert.True(form.IsDisposed);
            Thread.Sleep(1500);
            Assert.Single(Spoken());
            Assert.Equal(4, Played().Length);
            Assert.Empty(closer.Seen);
        }
        finally
        {
            // a player left running would keep the test process alive
            if (!form.IsDisposed) form.Close();
        }
    }

    [Fact]
    public void NewLightExamPlaysGroupUntilClosed()
    {
        Form2 main = TestEnv.FreshMain();
        using var closer = new TestEnv.Modals();
        Directory.CreateDirectory(SoundDir);
        File.WriteAllText(Sound("l1.wav"), "RIFF");
        // line 7: group 0 plays l1, pauses 1 s, then speaks a text
        main.runsql("insert into site(a0188,sitename,sitewav,b2,sitewavtype,sitebz) values (21,'近光','l1','0',0,''),(22,'文字','开前照灯','0',1,'')");
        main.runsql("insert into site_time(a0188,a02,mm,mx_type,b1,l_index) values (7,21,1,'正常',0,1),(7,22,0,'正常',0,2)");
        var empty = new line { Text = "新选择灯光组" };
        var form = new line { Text = "新选择灯光组" };
        try
        {
            // a line without groups: 循环随机播放 has nothing to play
            empty.Label3.Text = "8";
            empty.Show();
            empty.Button2.PerformClick();
            Assert.True(TestEnv.Pump(() => closer.Messages.Count == 2), "random play of no groups said nothing");
            Assert.Equal(new[] { "没有灯光类别！", "没有灯光类别！" }, closer.Messages);

            form.Label3.Text = "7";
            form.Show();
            form.Panel1.Controls.OfType<Button>().Single(b => b.Text == "第1 组").PerformClick();
            Assert.True(TestEnv.Pump(() => Played().Length == 1), "the group played nothing");
            // closing during l1's pause stops it: the spoken light after the pause never comes
            form.Button1.PerformClick();
            Thread.Sleep(1500);
            Assert.Equal(new[] { "l1.wav" }, Played());
            Assert.Empty(Spoken());
        }
        finally
        {
            empty.Close();
            if (!form.IsDisposed) form.Close();
        }
    }

    [Fact]
    public void SystemSetRegistrationCheckStaysInForce()
    {
        TestEnv.FreshMain();
        using var closer = new TestEnv.Modals();
        Registry.ClassesRoot.DeleteSubKeyTree("MSSOAP.SoapServer", false);
        try
        {
            // nothing registered: the helper is started and no serial is shown
            var first = new systemset();
            first.Show();
            Assert.Equal("", first.TextBox9.Text);
            // 恢复注册 stores what the refusing serial pieces give...
            first.Button1_Click(null, EventArgs.Empty);
            Assert.Equal("恢复成功", first.Button1.Text);
            first.Close();
            // ...which the check refuses: the screen closes as it loads
            var second = new systemset();
            second.Show();
            Assert.True(TestEnv.Pump(() => second.IsDisposed));
            Assert.Equal("", second.TextBox9.Text);
        }
        finally
        {
            Registry.ClassesRoot.DeleteSubKeyTree("MSSOAP.SoapServer", false);
        }
    }

    [Fact]
    public void SystemSetBacksUpAndRestoresDatabaseAndSoundsAndDeletesJournal()
    {
        Form2 main = TestEnv.FreshMain();
        using var closer = new TestEnv.Modals();
        // the storage card \SDMMC is the folder /SDMMC
        bool made = !Directory.Exists("/SDMMC");
        string bak = "/SDMMC/kbss3bak", journal = Path.Combine(TestEnv.Dir, "appdata.db-journal");
        Directory.CreateDirectory("/SDMMC");
        if (Directory.Exists(bak)) Directory.Delete(bak, true);
        Directory.CreateDirectory(SoundDir);
        File.WriteAllText(Sound("a.wav"), "RIFF a");
        var form = new systemset();
        try
        {
            // without a backup nothing is restored
            form.Button7_Click(null, EventArgs.Empty);
            form.Button6_Click(null, EventArgs.Empty);
            Assert.Equal("RIFF a", File.ReadAllText(Sound("a.wav")));
            // nor from an empty one, as an interrupted backup leaves
            Directory.CreateDirectory(bak + "/sound");
            form.Button6_Click(null, EventArgs.Empty);
            Assert.Equal("RIFF a", File.ReadAllText(Sound("a.wav")));

            main.runsql("insert into n_light(bh,lh_name) values (1,'备份前')");
            form.Button4_Click(null, EventArgs.Empty);
            form.Button5_Click(null, EventArgs.Empty);
            Assert.True(File.Exists(bak + "/appdata.db"));
            Assert.Equal("RIFF a", File.ReadAllText(bak + "/sound/a.wav"));

            main.runsql("insert into n_light(bh,lh_name) values (2,'备份后')");
            File.WriteAllText(Sound("a.wav"), "changed");
            File.WriteAllText(Sound("b.wav"), "new");
            // the running program goes on with the restored database, and can still write to it
            form.Button7_Click(null, EventArgs.Empty);
            Assert.Equal("备份前", string.Join(",", main.runsqltb("select lh_name from n_light").Rows.Cast<System.Data.DataRow>().Select(r => r[0])));
            Assert.Equal(1, main.runsql("insert into n_light(bh,lh_name) values (3,'还原后')"));
            form.Button6_Click(null, EventArgs.Empty);
            Assert.False(File.Exists(Sound("b.wav")));
            Assert.Equal("RIFF a", File.ReadAllText(Sound("a.wav")));

            // a stuck journal is deleted; with none, the screen says so
            File.WriteAllText(journal, "");
            form.Button3_Click(null, EventArgs.Empty);
            Assert.False(File.Exists(journal));
            form.Button3_Click(null, EventArgs.Empty);
            Assert.Equal(new[] { "未找到备份数据库！", "没有发现备份语音！", "没有发现备份语音！", "复制APPDATA完成！", "复制SOUND完成！", "还原APPDATA完成！",
                "复制SOUND完成！", "修复完成，请关机再开机。", "错误不存在，无法修复" }, closer.Seen.Select(s => s.Split('|')[1]));
        }
        finally
        {
            form.Dispose();
            if (Directory.Exists(bak)) Directory.Delete(bak, true);
            if (made) Directory.Delete("/SDMMC");
            File.Delete(Sound("a.wav"));
            File.Delete(Sound("b.wav"));
        }
    }
}
