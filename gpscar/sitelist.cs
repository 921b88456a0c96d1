/*
 * Lets the user pick a sound file from a folder under the executable's directory, play it, and
 * then confirm or cancel. On load, the form lists the bare file names. A selection copies the
 * chosen name into Label1. The play button joins that name to the same folder and passes the path
 * to Sound.playwav. Confirm and cancel set DialogResult and close the form, so callers should show
 * it modally and read Label1 afterwards.
 */
namespace gpscar
{
	using System;
	using Microsoft.VisualBasic.CompilerServices;
	using System.Drawing;
	using System.Diagnostics;
	using System.Windows.Forms;
	using System.Reflection;
    using System.IO;

    [Microsoft.VisualBasic.CompilerServices.DesignerGeneratedAttribute()]
    public class sitelist : Form
    {
        // Form 重写处置以清理组件列表。
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if ((components != null))
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        internal System.Windows.Forms.ListBox ListBox1;
        //注意:	以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改此过程。
        //不要使用代码编辑器修改它。
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ListBox1 = new System.Windows.Forms.ListBox();
            this.Load += new System.EventHandler(this.sitelist_Load);
            this.ListBox1.SelectedIndexChanged += new System.EventHandler(this.ListBox1_SelectedIndexChanged);
            this.Button1 = new System.Windows.Forms.Button();
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            this.Button2 = new System.Windows.Forms.Button();
            this.Button2.Click += new System.EventHandler(this.Button2_Click);
            this.Button3 = new System.Windows.Forms.Button();
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            this.Label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // ListBox1
            // 
            this.ListBox1.Font = new System.Drawing.Font("Tahoma", 14.0f, System.Drawing.FontStyle.Regular);
            this.ListBox1.Location = new System.Drawing.Point(3, 3);
            this.ListBox1.Name = "ListBox1";
            this.ListBox1.Size = new System.Drawing.Size(230, 324);
            this.ListBox1.TabIndex = 0;
            // 
            // Button1
            // 
            this.Button1.Font = new System.Drawing.Font("Tahoma", 14.0f, System.Drawing.FontStyle.Regular);
            this.Button1.Location = new System.Drawing.Point(249, 48);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(96, 56);
            this.Button1.TabIndex = 1;
            this.Button1.Text = "确认";
            // 
            // Button2
            // 
            this.Button2.Font = new System.Drawing.Font("Tahoma", 14.0f, System.Drawing.FontStyle.Regular);
            this.Button2.Location = new System.Drawing.Point(248, 110);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(96, 56);
            this.Button2.TabIndex = 2;
            this.Button2.Text = "取消";
            // 
            // Button3
            // 
            this.Button3.Font = new System.Drawing.Font("Tahoma", 14.0f, System.Drawing.FontStyle.Regular);
            this.Button3.Location = new System.Drawing.Point(249, 183);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(96, 56);
            this.Button3.TabIndex = 3;
            this.Button3.Text = "播放";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(249, 259);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(95, 29);
            // 
            // sitelist
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(355, 346);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.ListBox1);
            this.Location = new System.Drawing.Point(150, 50);
            this.Name = "sitelist";
            this.Text = "声音文件列表";
            this.ResumeLayout(false);
        }
        internal System.Windows.Forms.Button Button1;
        internal System.Windows.Forms.Button Button2;
        internal System.Windows.Forms.Button Button3;
        internal System.Windows.Forms.Label Label1;

        //注意:	以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改它。
        //不要使用代码编辑器修改它。
        private System.ComponentModel.Container components = null;
        /// <summary>
        /// One Sound instance is created with the form and reused for every play request from
        /// Button3_Click.
        /// </summary>
        private Sound newsound = new Sound();
        private string apppath;
        public sitelist()
            : base()
        {
            // apppath is the directory of the running assembly, and both sound folders are built
            // from it with backslash separators.
            this.apppath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            //此调用是 Windows 窗体设计器所必需的。
            InitializeComponent();
        }
        public void sitelist_Load(System.Object sender, System.EventArgs e)
        {
            string[] ff = null;
            // The title is set by the caller before showing the form. "声音文件列表-评判" switches both
            // listing and playback to the psounds folder, and any other title uses sound.
            if (this.Text == "声音文件列表-评判")
            {
                // GetFiles throws if the folder is missing, and the exception is not caught here.
                ff = System.IO.Directory.GetFiles(this.apppath + "\\psounds\\");
            }
            else
            {
                ff = System.IO.Directory.GetFiles(this.apppath + "\\sound\\");
            }
            // A short index limits the listing to 32767 files before the counter overflows.
            for (short i = 0; i <= ff.Length - 1; i++)
            {
                // Only the last path segment (after a backslash or a '/') is listed, so Button3_Click
                // rebuilds the full path from the same folder.
                ListBox1.Items.Add((ff[i]).Split('\\', '/')[ff[i].Split('\\', '/').Length - 1]);
            }
        }
        public void ListBox1_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            // SelectedItem is null when the selection is cleared, which throws here.
            Label1.Text = ListBox1.SelectedItem.ToString();  //文件名
        }
        public void Button3_Click(System.Object sender, System.EventArgs e)
        {
            if (this.Text == "声音文件列表-评判")
            {
                // Label1 is empty before any selection, so pressing play then passes just the
                // folder path.
                newsound.playwav(this.apppath + "\\psounds\\" + Label1.Text.Trim(), 1);
            }
            else
            {
                newsound.playwav(this.apppath + "\\sound\\" + Label1.Text.Trim(), 1);
            }
        }
        public void Button1_Click(System.Object sender, System.EventArgs e)
        {
            // Label1 starts empty and is only set by a selection, so an empty text means nothing
            // was picked. The caller reads the chosen name from Label1 after DialogResult.OK.
            if ((Label1.Text == ""))
            {
                // On this path DialogResult stays unset and the form stays open, so the user can
                // still choose a file.
                Module1.zmsg("未选中！", "", 0);
            }
            else
            {
                this.DialogResult = DialogResult.OK;
                Close();
            }
        }
        public void Button2_Click(System.Object sender, System.EventArgs e)
        {
            // Label1 keeps whatever was last selected, so callers must check DialogResult rather
            // than rely on an empty name after a cancel.
            this.DialogResult = DialogResult.Cancel;
            Close();
        }
    }
}
