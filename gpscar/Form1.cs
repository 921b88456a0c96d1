/*
 * A small serial-port test window. One button opens or closes a serial port control, using
 * settings from the SetFrom window once that window has filled them in. Incoming data is appended
 * to the upper text box, either as text or as hex bytes separated by spaces. The lower box is sent
 * as a string or parsed into hex bytes first. The port's DataReceived and ErrorReceived events
 * feed the receive box and a message box, and the exit button closes the port before closing both
 * windows.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace gpscar
{
    [DesignerGenerated]
    public class Form1 : Form
    {
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates every control, places it and wires the Click handlers and the port's two events
        /// to the methods below, with layout suspended until the end. The lower box starts with a
        /// sample line of hex bytes in the form Button6_Click parses.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(Form1));
            this.Button1 = new Button();
            this.Button2 = new Button();
            this.TextBox1 = new TextBox();
            this.Button3 = new Button();
            this.Button4 = new Button();
            this.Label6 = new Label();
            this.CheckBox1 = new CheckBox();
            this.Label7 = new Label();
            this.CheckBox2 = new CheckBox();
            this.Button5 = new Button();
            this.Button6 = new Button();
            this.TextBox2 = new TextBox();
            this.Button7 = new Button();
            this.Button8 = new Button();
            this.Button9 = new Button();
            this.SerialPort1 = new SerialPort();
            base.SuspendLayout();
            this.Button1.Location = new Point(99, 206);
            this.Button1.Name = "Button1";
            this.Button1.Size = new Size(74, 21);
            this.Button1.TabIndex = 1;
            this.Button1.Text = "打开串口";
            this.Button1.Click += this.Button1_Click;
            this.Button2.Location = new Point(196, 206);
            this.Button2.Name = "Button2";
            this.Button2.Size = new Size(49, 21);
            this.Button2.TabIndex = 2;
            this.Button2.Text = "退出";
            this.Button2.Click += this.Button2_Click;
            this.TextBox1.Location = new Point(12, 33);
            this.TextBox1.Multiline = true;
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.ScrollBars = ScrollBars.Both;
            this.TextBox1.Size = new Size(233, 69);
            this.TextBox1.TabIndex = 18;
            this.Button3.Location = new Point(194, 108);
            this.Button3.Name = "Button3";
            this.Button3.Size = new Size(50, 22);
            this.Button3.TabIndex = 19;
            this.Button3.Text = "接收";
            this.Button3.Click += this.Button3_Click;
            this.Button4.Location = new Point(144, 108);
            this.Button4.Name = "Button4";
            this.Button4.Size = new Size(48, 22);
            this.Button4.TabIndex = 20;
            this.Button4.Text = "清除";
            this.Button4.Click += this.Button4_Click;
            this.Label6.Location = new Point(12, 9);
            this.Label6.Name = "Label6";
            this.Label6.Size = new Size(55, 14);
            this.Label6.Text = "接收区";
            this.CheckBox1.Location = new Point(65, 8);
            this.CheckBox1.Name = "CheckBox1";
            this.CheckBox1.Size = new Size(73, 20);
            this.CheckBox1.TabIndex = 27;
            this.CheckBox1.Text = "16进制";
            this.Label7.Location = new Point(12, 111);
            this.Label7.Name = "Label7";
            this.Label7.Size = new Size(51, 14);
            this.Label7.Text = "发送区";
            this.CheckBox2.Location = new Point(65, 108);
            this.CheckBox2.Name = "CheckBox2";
            this.CheckBox2.Size = new Size(73, 22);
            this.CheckBox2.TabIndex = 29;
            this.CheckBox2.Text = "16进制";
            this.Button5.Location = new Point(99, 178);
            this.Button5.Name = "Button5";
            this.Button5.Size = new Size(89, 22);
            this.Button5.TabIndex = 31;
            this.Button5.Text = "清除发送区";
            this.Button5.Click += this.Button5_Click;
            this.Button6.Location = new Point(194, 178);
            this.Button6.Name = "Button6";
            this.Button6.Size = new Size(50, 22);
            this.Button6.TabIndex = 30;
            this.Button6.Text = "发送";
            this.Button6.Click += this.Button6_Click;
            this.TextBox2.Location = new Point(12, 136);
            this.TextBox2.Multiline = true;
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.ScrollBars = ScrollBars.Both;
            this.TextBox2.Size = new Size(228, 36);
            this.TextBox2.TabIndex = 32;
            this.TextBox2.Text = "53 45 54 3A 03 E8 03 E8 03 E8 00 01 00 04";
            this.Button7.Location = new Point(18, 206);
            this.Button7.Name = "Button7";
            this.Button7.Size = new Size(50, 21);
            this.Button7.TabIndex = 33;
            this.Button7.Text = "设置";
            this.Button7.Click += this.Button7_Click;
            this.Button8.Location = new Point(18, 178);
            this.Button8.Name = "Button8";
            this.Button8.Size = new Size(75, 22);
            this.Button8.TabIndex = 34;
            this.Button8.Text = "发送文件";
            this.Button9.Location = new Point(144, 6);
            this.Button9.Name = "Button9";
            this.Button9.Size = new Size(99, 21);
            this.Button9.TabIndex = 35;
            this.Button9.Text = "保存接收区";
            this.Button9.Click += this.Button9_Click;
            this.SerialPort1.Location = new Point(160, 206);
            this.SerialPort1.Name = "SerialPort1";
            this.SerialPort1.Size = new Size(36, 27);
            this.SerialPort1.TabIndex = 38;
            this.SerialPort1.Text = "serialPort1";
            this.SerialPort1.DataReceived += this.SerialPort1_DataReceived;
            this.SerialPort1.ErrorReceived += this.SerialPort1_ErrorReceived;
            base.AutoScaleDimensions = new SizeF(96f, 96f);
            base.AutoScaleMode = AutoScaleMode.Dpi;
            this.AutoScroll = true;
            base.ClientSize = new Size(259, 240);
            base.Controls.Add(this.SerialPort1);
            base.Controls.Add(this.Button9);
            base.Controls.Add(this.Button8);
            base.Controls.Add(this.Button7);
            base.Controls.Add(this.TextBox2);
            base.Controls.Add(this.Button5);
            base.Controls.Add(this.Button6);
            base.Controls.Add(this.Label7);
            base.Controls.Add(this.TextBox1);
            base.Controls.Add(this.CheckBox1);
            base.Controls.Add(this.Label6);
            base.Controls.Add(this.Button4);
            base.Controls.Add(this.Button3);
            base.Controls.Add(this.Button2);
            base.Controls.Add(this.Button1);
            base.Controls.Add(this.CheckBox2);
            base.Icon = (Icon)componentResourceManager.GetObject("$this.Icon");
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "Form1";
            this.Text = "串口控件调试";
            base.Load += this.Form1_Load;
            base.ResumeLayout(false);
        }

        internal Button Button1;

        internal Button Button2;

        internal TextBox TextBox1;

        internal Button Button3;

        internal Button Button4;

        internal Label Label6;

        internal CheckBox CheckBox1;

        internal Label Label7;

        internal CheckBox CheckBox2;

        internal Button Button5;

        internal Button Button6;

        internal TextBox TextBox2;

        internal Button Button7;

        internal Button Button8;

        internal Button Button9;

        /// <summary>
        /// The port is a control on the form with its own location and size, so it gets created,
        /// events wired and disposed along with the other controls.
        /// </summary>
        private SerialPort SerialPort1;

        private IContainer components = null;

        /// <summary>
        /// This field is shared by the constructor and the Default property, so whichever sets it
        /// first decides which window Default returns.
        /// </summary>
        private static Form1 defaultInstance;

        /// <summary>
        /// The first Form1 constructed becomes the shared Default instance, unless the setter
        /// replaces it later.
        /// </summary>
        public Form1()
        {
            this.InitializeComponent();
            if (Form1.defaultInstance == null)
            {
                Form1.defaultInstance = this;
            }
        }

        public static Form1 Default
        {
            get
            {
                // The Default instance is created lazily on first access when none exists yet.
                if (Form1.defaultInstance == null)
                {
                    Form1.defaultInstance = new Form1();
                }
                return Form1.defaultInstance;
            }

            set {Form1.defaultInstance = value;}
        }

        public void Button1_Click(object sender, EventArgs e)
        {
            // The button caption doubles as the open/closed state. It is changed only when Open or
            // Close returns true, so it keeps matching the port.
            if (this.Button1.Text == "打开串口")
            {
                this.SerialPort1.PortEncoding = "gb2312";
                // Once 设置 has shown SetFrom (its Load fills the boxes), its choices are used;
                // until then the control's defaults stand.
                SetFrom setFrom = SetFrom.Default;
                if (setFrom.ComboBox1.Text != "")
                {
                    this.SerialPort1.PortName = setFrom.ComboBox1.Text;
                    // These combo texts go straight to int.Parse, so a box that holds text that is
                    // not a whole number throws here before the port is opened.
                    this.SerialPort1.BaudRate = int.Parse(setFrom.ComboBox2.Text);
                    this.SerialPort1.DataBit = int.Parse(setFrom.ComboBox3.Text);
                    // The index of the chosen item is cast directly to the enum, so the item order
                    // in ComboBox4 and ComboBox5 must follow the order of the enum values.
                    this.SerialPort1.StopBits = (SerialPort.DataStopBit)setFrom.ComboBox4.Items.IndexOf(setFrom.ComboBox4.Text);
                    this.SerialPort1.Parity = (SerialPort.DataParity)setFrom.ComboBox5.Items.IndexOf(setFrom.ComboBox5.Text);
                }
                if (this.SerialPort1.Open())
                {
                    this.Button1.Text = "关闭串口";
                }
                // Events are enabled here whether or not Open returned true.
                this.SerialPort1.EnableEvents();
                return;
            }
            // Events are disabled before the port is closed, so the receive handler is not entered
            // while the port is closing.
            this.SerialPort1.DisableEvents();
            if (this.SerialPort1.Close())
            {
                this.Button1.Text = "打开串口";
            }
        }

        public void Button2_Click(object sender, EventArgs e)
        {
            // The port is closed before this form and the settings window are closed.
            this.SerialPort1.DisableEvents();
            if (this.SerialPort1.Close())
            {
                this.Button1.Text = "打开串口";
            }
            // The settings window is closed through Default, the same instance that 设置 shows.
            SetFrom.Default.Close();
            base.Close();
        }

        public void Button3_Click(object sender, EventArgs e)
        {
            // Like 清除, this button only empties the receive box.
            this.TextBox1.Text = "";
        }

        public void SerialPort1_DataReceived(SerialPort source, SerialPort.EventMasks Mask)
        {
            // In text mode each arrival is appended to whatever the receive box already holds.
            if (!this.CheckBox1.Checked)
            {
                this.TextBox1.Text += this.SerialPort1.InputStreamString;
                return;
            }
            // A null byte buffer means nothing arrived to show, so hex mode adds nothing.
            if (this.SerialPort1.InputStreamByte != null)
            {
                for (int i = 0; i <= this.SerialPort1.InputStreamByte.Length - 1; i++)
                {
                    // Each byte shows as two hex digits and a space, the form that hex send reads.
                    this.TextBox1.Text += this.SerialPort1.InputStreamByte[i].ToString("X2") + " ";
                    // Letting pending messages run after each byte keeps the window repainting
                    // during a long burst, but it also lets other handlers run before the loop
                    // ends.
                    Application.DoEvents();
                }
            }
        }

        public void Button4_Click(object sender, EventArgs e)
        {
            this.TextBox1.Text = "";
        }

        public void Button5_Click(object sender, EventArgs e)
        {
            this.TextBox2.Text = "";
        }

        public void Button7_Click(object sender, EventArgs e)
        {
            SetFrom.Default.Show();
            SetFrom.Default.Visible = true;
            // The settings window opens at this form's top-left corner.
            SetFrom.Default.Left = base.Left;
            SetFrom.Default.Top = base.Top;
        }

        public void Button6_Click(object sender, EventArgs e)
        {
            // With hex mode off, the lower box's text is passed unchanged to the string overload
            // of WriteData.
            if (!this.CheckBox2.Checked)
            {
                this.SerialPort1.WriteData(this.TextBox2.Text);
                return;
            }
            // Spaces, tabs and line breaks separate the bytes; a run of them, or one at either end,
            // leaves no empty token.
            string[] tokens = this.TextBox2.Text.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            if (tokens != null)
            {
                byte[] bytes = new byte[tokens.Length];
                int lastIndex = tokens.Length - 1;
                for (int i = 0; i <= lastIndex; i++)
                {
                    // Every token must be one hex byte from 00 to FF, so "53 45" sends 0x53, 0x45.
                    // A token above FF makes byte.Parse throw.
                    bytes[i] = byte.Parse(tokens[i], NumberStyles.HexNumber);
                }
                // An empty or all-whitespace box yields zero tokens, so a zero-length array is
                // passed to WriteData.
                this.SerialPort1.WriteData(bytes);
            }
        }

        public void Form1_Load(object sender, EventArgs e)
        {
        }

        public void SerialPort1_ErrorReceived(SerialPort source, string ErrBuff)
        {
            // The error text supplied by the port control is shown as is in a modal box, which
            // blocks this window until it is dismissed.
            MessageBox.Show(ErrBuff);
        }

        public void Button9_Click(object sender, EventArgs e)
        {
        }

        public void SerialPort1_Click(object sender, EventArgs e)
        {
        }

        private void SerialPort1_Click_1(object sender, EventArgs e)
        {
        }
    }
}
