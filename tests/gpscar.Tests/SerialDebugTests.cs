/*
 * Drives the serial debug screen (Form1) and its settings screen (SetFrom) through button clicks,
 * using TestEnv.Pty pairs in place of COM ports: the program opens Device and the test reads and
 * writes on the peer side. The first test covers text and hex sending, hex receiving, and freeing
 * the port on close. The second holds COM1 with the GPS reader and checks which ports the settings
 * offer and the baud rate that reaches the port.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Text;
using Xunit;

namespace gpscar.Tests;

public class SerialDebugTests
{
    [Fact]
    public void OpenSendReceiveCloseAndSettings()
    {
        using var pty = new TestEnv.Pty();
        // Makes this pty the device behind COM1, the port Button1 opens in this test.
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
        // Double spaces, a line break and a trailing space must still give the same four bytes as
        // the tidy hex string.
        form.TextBox2.Text = "53  45\r\n54 3A ";
        form.Button6.PerformClick();
        Assert.Equal(new byte[] { 0x53, 0x45, 0x54, 0x3A }, pty.Read(4));

        pty.Write(Encoding.ASCII.GetBytes("OK 123"));
        Assert.True(TestEnv.Pump(() => form.TextBox1.Text.Contains("OK 123")), "received: " + form.TextBox1.Text);
        form.CheckBox1.Checked = true;
        form.Button3.PerformClick();
        pty.Write(new byte[] { 0x41, 0x42, 0x0D });
        // Button3 has to empty TextBox1, since the hex view must then hold only the three new
        // bytes, each followed by a space.
        Assert.True(TestEnv.Pump(() => form.TextBox1.Text == "41 42 0D "), "received: " + form.TextBox1.Text);

        // closing the window with the port open releases the port: the next screen opens it
        form.Close();
        var again = new Form1();
        again.Show();
        // Modals records any message box, and none may appear, so the closed window must have
        // released the port.
        using (var boxes = new TestEnv.Modals())
        {
            again.Button1.PerformClick();
            Assert.Empty(boxes.Messages);
        }
        Assert.Equal("关闭串口", again.Button1.Text);
        again.Button1.PerformClick();
        Assert.Equal("打开串口", again.Button1.Text);

        again.Button7.PerformClick();
        Assert.True(SetFrom.Default.Visible);
        again.Button2.PerformClick();
    }

    /// <summary>With the GPS reader holding COM1: 打开串口 fails there; 设置 lists the free ports
    /// (COM2 has a pty, COM3..9 none) and its port and baud rate reach the port that opens.</summary>
    [Fact]
    public void SettingsChooseAmongFreePorts()
    {
        using var gps = new TestEnv.Pty();
        using var pty = new TestEnv.Pty();
        Form2 main = TestEnv.FreshMain(gps.Device);
        Environment.SetEnvironmentVariable("COREDLL_COM2", pty.Device);
        try
        {
            main.Show();
            main.Button4.PerformClick();
            var form = TestEnv.OpenForms().OfType<Form1>().Single();
            using (var boxes = new TestEnv.Modals())
            {
                form.Button1.PerformClick();
                Assert.Contains("串口打开失败", boxes.Messages);
            }
            Assert.Equal("打开串口", form.Button1.Text);

            form.Button7.PerformClick();
            // COM1 is held by the GPS reader and COM3 to COM9 have no device, so COM2 is the only
            // entry.
            Assert.Equal(new[] { "COM2" }, SetFrom.Default.ComboBox1.Items.Cast<string>());
            Assert.Equal("COM2|9600", SetFrom.Default.ComboBox1.Text + "|" + SetFrom.Default.ComboBox2.Text);
            SetFrom.Default.ComboBox2.Text = "19200";
            SetFrom.Default.Button1.PerformClick();
            form.Button1.PerformClick();
            Assert.Equal("关闭串口", form.Button1.Text);
            // stty reports the line speed of the program's side of the pty, showing that 19200
            // reached the opened port.
            var stty = Process.Start(new ProcessStartInfo("stty", "-F " + pty.Device) { UseShellExecute = false, RedirectStandardOutput = true });
            Assert.Contains("speed 19200 baud", stty.StandardOutput.ReadToEnd());
            form.Button2.PerformClick();
            main.Close();
        }
        finally
        {
            Environment.SetEnvironmentVariable("COREDLL_COM2", null);
        }
    }
}
