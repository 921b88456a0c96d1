/*
 * Clicks each button of the main screen in turn, checks that its screen opens, and then checks
 * that Button5 disposes the main screen.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace gpscar.Tests;

public class StartTests
{
    [Fact]
    public void MainScreenOpensEachScreen()
    {
        Form2 main = TestEnv.FreshMain();
        using var closer = new TestEnv.Modals();
        main.Show();
        Assert.True(TestEnv.Pump(() => main.Visible));
        var buttons = new (Button button, Type screen)[]
        {
            (main.Button1, typeof(setting)), (main.Button2, typeof(line)),
            (main.Button3, typeof(systemset)), (main.Button4, typeof(Form1)),
        };
        foreach (var (button, screen) in buttons)
        {
            button.PerformClick();
            Form opened = null;
            // systemset may show a modal box instead of an open form, so a box caught by Modals
            // also counts as opened.
            Assert.True(TestEnv.Pump(() => (opened = TestEnv.OpenForms().FirstOrDefault(f => f.GetType() == screen)) != null || screen == typeof(systemset) && closer.Seen.Count > 0),
                button.Text + " opened nothing");
            opened?.Close();
        }
        Assert.Equal("选择灯光组", main.Button2.Text);
        main.Button5.PerformClick();
        // Disposal is checked inside the message pump rather than straight after the click.
        Assert.True(TestEnv.Pump(() => main.IsDisposed));
    }
}
