using System.Text;
using Xunit;

namespace gpscar.Tests;

public class SerialDebugTests
{
    [Fact]
    public void OpenSendReceiveCloseAndSettings()
    {
        using var pty = new TestEnv.Pty();
        TestEnv.FreshMain(pty.Device);
        var form = new Form1();
        form.Show();
        form.Button1.PerformClick();
        Assert.Equal("关闭串口", form.Button1.Text);

        form.TextBox2.Text = "hello";
        form.Button6.PerformClick();
        Assert.Equal("hello", Encoding.ASCII.GetString(pty.Read(5)));

        form.CheckBox2.Checked = true;
        form.TextBox2.Text = "53 45 54 3A";
        form.Button6.PerformClick();
        Assert.Equal(new byte[] { 0x53, 0x45, 0x54, 0x3A }, pty.Read(4));

        pty.Write(Encoding.ASCII.GetBytes("OK 123"));
        Assert.True(TestEnv.Pump(() => form.TextBox1.Text.Contains("OK 123")), "received: " + form.TextBox1.Text);

        form.Button1.PerformClick();
        Assert.Equal("打开串口", form.Button1.Text);

        form.Button7.PerformClick();
        Assert.True(SetFrom.Default.Visible);
        form.Button2.PerformClick();
    }
}
