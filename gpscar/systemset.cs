/*
 * A maintenance form for the application folder. On load it checks three serial values in the
 * registry against values from gpsdll.Class_id; on a mismatch it starts getguid.exe and closes.
 * Its buttons rewrite those registry values, delete the leftover SQLite journal, and back up or
 * restore appdata.db and the sound folder to the \SDMMC card. Every path is built from apppath,
 * which the constructor sets. File copies go through zcpfile, which replaces any existing target.
 */
namespace gpscar
{
	using System;
	using Microsoft.VisualBasic.CompilerServices;
	using System.Diagnostics;
	using System.IO;
	using System.Windows.Forms;
	using System.Reflection;
    using Microsoft.Win32;

	/// <summary>
	/// Designer-style form. Its buttons and the Load handler are wired up in InitializeComponent.
	/// </summary>
	[Microsoft.VisualBasic.CompilerServices.DesignerGeneratedAttribute()]
	public class systemset: Form
	{
        /// <summary>
        /// Directory holding the running assembly. appdata.db, appdata.db-journal, the sound folder
        /// and getguid.exe are all found here.
        /// </summary>
        private string apppath;
		// Form 重写处置以清理组件列表。
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if ((components != null)) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		internal System.Windows.Forms.Label Label25;
		/// <summary>
		/// Read-only box. systemset_Load appends the three registry strings to it after a
		/// successful check.
		/// </summary>
		internal System.Windows.Forms.TextBox TextBox9;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.Button Button10;
		internal System.Windows.Forms.Button Button1;
		internal System.Windows.Forms.Button Button2;
		internal System.Windows.Forms.Button Button3;
		internal System.Windows.Forms.Button Button4;
		internal System.Windows.Forms.Button Button5;
		internal System.Windows.Forms.Button Button6;
		internal System.Windows.Forms.Button Button7;
		
		//注意:	以下过程是 Windows 窗体设计器所必需的
		//可以使用 Windows 窗体设计器修改此过程。
		//不要使用代码编辑器修改它。
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.Label25 = new System.Windows.Forms.Label();
			this.TextBox9 = new System.Windows.Forms.TextBox();
			this.Label9 = new System.Windows.Forms.Label();
			this.Button10 = new System.Windows.Forms.Button();
			this.Button1 = new System.Windows.Forms.Button();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button3 = new System.Windows.Forms.Button();
			this.Button4 = new System.Windows.Forms.Button();
			this.Button5 = new System.Windows.Forms.Button();
			this.Button6 = new System.Windows.Forms.Button();
			this.Button7 = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// Label25
			// 
			this.Label25.ForeColor = System.Drawing.SystemColors.ActiveCaption;
			this.Label25.Location = new System.Drawing.Point(227, 35);
			this.Label25.Name = "Label25";
			this.Label25.Size = new System.Drawing.Size(180, 18);
			this.Label25.Font = new System.Drawing.Font("Tahoma", 12.0f, System.Drawing.FontStyle.Regular);
			// 
			// TextBox9
			// 
			this.TextBox9.BackColor = System.Drawing.SystemColors.Control;
			this.TextBox9.Location = new System.Drawing.Point(126, 74);
			this.TextBox9.Multiline = true;
			this.TextBox9.Name = "TextBox9";
			this.TextBox9.ReadOnly = true;
			this.TextBox9.Size = new System.Drawing.Size(480, 72);
			this.TextBox9.TabIndex = 28;
			// 
			// Label9
			// 
			this.Label9.Location = new System.Drawing.Point(51, 104);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(59, 19);
			this.Label9.Text = "SN:";
			// 
			// Button10
			// 
			this.Button10.Location = new System.Drawing.Point(531, 315);
			this.Button10.Name = "Button10";
			this.Button10.Size = new System.Drawing.Size(110, 54);
			this.Button10.TabIndex = 30;
			this.Button10.Text = "退    出";
			this.Button10.Click += new System.EventHandler(this.Button10_Click_1);
			// 
			// Button1
			// 
			this.Button1.Location = new System.Drawing.Point(3, 201);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(136, 49);
			this.Button1.TabIndex = 33;
			this.Button1.Text = "恢复注册3个1";
			this.Button1.Click += new System.EventHandler(this.Button1_Click);

			// Button2
			// 
			this.Button2.Location = new System.Drawing.Point(8, 15);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(126, 38);
			this.Button2.TabIndex = 36;
			this.Button2.Text = "写 IME";
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			// 
			// Button3
			// 
			this.Button3.Location = new System.Drawing.Point(8, 264);
			this.Button3.Name = "Button3";
			this.Button3.Size = new System.Drawing.Size(136, 49);
			this.Button3.TabIndex = 39;
			this.Button3.Text = "修复SQLite错误";
			this.Button3.Click += new System.EventHandler(this.Button3_Click);
			// 
			// Button4
			// 
			this.Button4.Location = new System.Drawing.Point(180, 152);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(145, 46);
			this.Button4.TabIndex = 42;
			this.Button4.Text = "备份数据库到SD卡";
			this.Button4.Click += new System.EventHandler(this.Button4_Click);
			// 
			// Button5
			// 
			this.Button5.Location = new System.Drawing.Point(180, 204);
			this.Button5.Name = "Button5";
			this.Button5.Size = new System.Drawing.Size(145, 46);
			this.Button5.TabIndex = 43;
			this.Button5.Text = "备份语音到SD卡";
			this.Button5.Click += new System.EventHandler(this.Button5_Click);
			// 
			// Button6
			// 
			this.Button6.ForeColor = System.Drawing.SystemColors.ActiveCaption;
			this.Button6.Location = new System.Drawing.Point(180, 329);
			this.Button6.Name = "Button6";
			this.Button6.Size = new System.Drawing.Size(145, 46);
			this.Button6.TabIndex = 44;
			this.Button6.Text = "从SD卡还原语音";
			this.Button6.Click += new System.EventHandler(this.Button6_Click);
			// Button7
			// 
			this.Button7.ForeColor = System.Drawing.SystemColors.ActiveCaption;
			this.Button7.Location = new System.Drawing.Point(180, 277);
			this.Button7.Name = "Button7";
			this.Button7.Size = new System.Drawing.Size(145, 46);
			this.Button7.TabIndex = 45;
			this.Button7.Text = "从SD卡还原数据库";
			this.Button7.Click += new System.EventHandler(this.Button7_Click);

			// systemset
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(644, 378);
			this.Controls.Add(this.Button7);
			this.Controls.Add(this.Button6);
			this.Controls.Add(this.Button5);
			this.Controls.Add(this.Button4);
			this.Controls.Add(this.Button3);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Button10);
			this.Controls.Add(this.TextBox9);
			this.Controls.Add(this.Label9);
			this.Controls.Add(this.Label25);
			this.Name = "systemset";
			this.Text = "系统设置";
			this.Load += new System.EventHandler(this.systemset_Load);
			this.ResumeLayout(false);
		}
		
		//注意:	以下过程是 Windows 窗体设计器所必需的
		//可以使用 Windows 窗体设计器修改它。
		//不要使用代码编辑器修改它。
		private System.ComponentModel.Container components = null;
        private ZalraVan reg = new ZalraVan();
		public systemset()
			: base()
		{
			// Assigned before InitializeComponent, so apppath is already set when the Load handler
			// runs.
			this.apppath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			//此调用是 Windows 窗体设计器所必需的。
			InitializeComponent();
		}
		public void Button10_Click_1(System.Object sender, System.EventArgs e)
		{
			Close();
		}
		private void Button10_Click(object sender, System.EventArgs e)
		{
		}
		public void systemset_Load(System.Object sender, System.EventArgs e)
		{
			gpsdll.Class_id guid2 = new gpsdll.Class_id();
            ZalraVan guid = new ZalraVan();
            try
            {
                // The three values s, s1 and s2 sit under one HKEY_CLASSES_ROOT subkey.
                // Button1_Click is what writes them.
                string v1 = guid.ReadValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s");
                string v2 = guid.ReadValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s1");
                string v3 = guid.ReadValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s2");
                // Substring(4, Length - 8) drops four characters at each end, the wrapper
                // Button1_Click adds. For example, "2012ABCD1220" (length 12) gives Substring(4,
                // 4) = "ABCD". A value shorter than 8 characters throws here and control goes to
                // the outer catch.
                if (((guid2.get_sn("") == v1.Substring(4, v1.Length - 8) && guid2.get_sn1("") == v2.Substring(4, v2.Length - 8)) == true) && guid2.get_sn2("") == v3.Substring(4, v3.Length - 8))
                {
                }
                else
                {
                    try
                    {
                        // If the start fails, the error is swallowed, so the form still closes.
                        Process.Start(apppath + "\\getguid.exe", "");
                    }
                    catch (System.Exception)
                    {
                    }
                    this.Close();
                    return;
                }
                // Reached only when all three comparisons match.
                this.TextBox9.Text = this.TextBox9.Text + "-" + v1 + v2 + v3;
            }
            catch (System.Exception)
            {
                // This start is not wrapped, so an exception here leaves the Load handler. On this
                // path the form is not closed.
                Process.Start(apppath + "\\getguid.exe", "");
            }
		}
		//恢复卡号功能
		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			// Adds up the WriteValue results for all three keys. Any positive total counts as
			// failure, even if some writes succeeded.
			int error = 0;
			gpsdll.Class_id id = new gpsdll.Class_id();
            ZalraVan reg = new ZalraVan();
            // Wraps the serial in "2012" and "1220", four characters each, which is the layout
            // that systemset_Load strips before comparing.
            error = error + reg.WriteValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s", "2012" + id.get_sn("") + "1220", RegistryValueKind.String);
            error = error + reg.WriteValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s1", "2012" + id.get_sn1("") + "1220", RegistryValueKind.String);
            error = error + reg.WriteValue(ZalraVan.HKEY.HKEY_CLASSES_ROOT, "MSSOAP.SoapServer\\Clsid", "s2", "2012" + id.get_sn2("") + "1220", RegistryValueKind.String);
			if ((error > 0) == true)
			{
				Button1.Text = "恢复失败";
			}
			else
			{
				Button1.Text = "恢复成功";
			}
        }

        /// <summary>
        /// Copies a directory tree recursively. It returns 0 only when the source is missing and 1
        /// otherwise. A failed CreateDirectory is shown but not returned, so the next File.Copy
        /// throws.
        /// </summary>
        public short CopyDir(String fromDir, String toDir)
        {
            if (!Directory.Exists(fromDir))
            {
                MessageBox.Show("源目录不存在");
                return 0;
            }

            if (!Directory.Exists(toDir))
            {
                try
                {
                    Directory.CreateDirectory(toDir);
                }
                catch (System.Exception e)
                {
                    MessageBox.Show(e.Message);
                }
            }
            String[] files = Directory.GetFiles(fromDir);//获取该文件夹下所有文件                      

            foreach (String formFileName in files)
            {
                String fileName = Path.GetFileName(formFileName);   //取出文件名                
                String toFileName = Path.Combine(toDir, fileName);  //构造目标路径
                // File.Copy without overwrite throws if the target file already exists. Such an
                // exception stops the whole copy.
                File.Copy(formFileName, toFileName);
            }
            //递归调用
            String[] fromDirs = Directory.GetDirectories(fromDir);//获取该文件夹下所有文件夹            

            foreach (String formSubDir in fromDirs)
            {
                String fileName = Path.GetFileName(formSubDir);//取出文件夹名               
                String toSubDir = Path.Combine(toDir, fileName);//构造目标路径                 
                CopyDir(formSubDir, toSubDir);//递归调用
            }
            return 1;
        }
        //IME
        public void Button2_Click(System.Object sender, System.EventArgs e)
        {
        }
		//数据库修复
		public void Button3_Click(System.Object sender, System.EventArgs e)
		{
			// The appdata.db-journal file is taken as the sign of an error. The repair is just
			// deleting that leftover journal.
			if (!System.IO.File.Exists(this.apppath + "\\appdata.db-journal"))
			{
				Module1.zmsg("错误不存在，无法修复", "", 0);
				return;
			}
			else
			{
				try
				{
					System.IO.File.Delete(this.apppath + "\\appdata.db-journal");
					Module1.zmsg("修复完成，请关机再开机。", "", 0);
				}
				catch (System.Exception ex)
				{
					Module1.zmsg("修复失败。" + ex.Message, "", 0);
				}
			}
		}
        //备份数据库到SD卡
        public void Button4_Click(System.Object sender, System.EventArgs e)
        {
            if (checkdir())
            {
                // CreateDirectory is outside the try, so a failure here is not reported through
                // zmsg.
                if (!Directory.Exists("\\SDMMC\\kbss3bak"))
                {
                    System.IO.Directory.CreateDirectory("\\SDMMC\\kbss3bak");
                }
                try
                {
                    // zcpfile replaces an earlier backup instead of failing on it.
                    zcpfile(this.apppath + "\\appdata.db", "\\SDMMC\\kbss3bak\\appdata.db");
                    Module1.zmsg("复制APPDATA完成！", "", 0);
                }
                catch (System.Exception ex)
                {
                    Module1.zmsg(ex.Message, "", 0);
                }
            }
            else
            {
                Module1.zmsg("SD卡未找到！", "", 0);
            }
        }
        //检测SD卡
        public bool checkdir()
        {
            // Only checks that \SDMMC exists. It does not check free space or whether the card can
            // be written.
            if (System.IO.Directory.Exists("\\SDMMC"))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        //备份语音到SD卡
        public void Button5_Click(System.Object sender, System.EventArgs e)
        {
            if (checkdir())
            {
                if (!Directory.Exists("\\SDMMC\\kbss3bak\\sound"))
                {
                    System.IO.Directory.CreateDirectory("\\SDMMC\\kbss3bak\\sound");
                }
                // Runs before the try, so a missing sound folder throws out of the handler. Only
                // top-level files are copied.
                String[] files = Directory.GetFiles(this.apppath + "\\sound");
                Button5.Text = "正在复制，需要几分钟";
                try
                {
                    for (int i = 0; i <= files.Length - 1; i++)
                    {
                        zcpfile(files[i], "\\SDMMC\\kbss3bak\\sound\\" + Path.GetFileName(files[i]));
                    }
                    Module1.zmsg("复制SOUND完成！", "", 0);
                }
                catch (System.Exception ex)
                {
                    Module1.zmsg(ex.Message, "", 0);
                }
                Button5.Text = "备份语音到SD卡";
            }
            else
            {
                Module1.zmsg("SD卡未找到！", "", 0);
            }
        }
        public void zcpfile(string s, string e)
        {
            // The existing target is deleted first because File.Copy without overwrite would throw
            // on it.
            if (System.IO.File.Exists(e))
            {
                System.IO.File.Delete(e);
            }
            System.IO.File.Copy(s, e);
        }
        //从SD卡还原语音
        public void Button6_Click(System.Object sender, System.EventArgs e)
        {
            if (checkdir())
            {
                // An empty or missing backup stops here, before any local sound file is deleted.
                if (!Directory.Exists("\\SDMMC\\kbss3bak\\sound") || Directory.GetFiles("\\SDMMC\\kbss3bak\\sound").Length == 0)
                {
                    Module1.zmsg("没有发现备份语音！", "", 0);
                    return;
                }
                try
                {
                    Button6.Text = "正在删除原文件";
                    // Local files are removed before copying. If a later copy fails, the sound
                    // folder is left holding only the files restored so far.
                    deletedir(this.apppath + "\\sound");
                }
                catch (System.Exception ex)
                {
                    Module1.zmsg(ex.Message, "", 0);
                    return;
                }
                String[] files = Directory.GetFiles("\\SDMMC\\kbss3bak\\sound");
                Button6.Text = "正在还原，需要几分钟";
                try
                {
                    for (int i = 0; i <= files.Length - 1; i++)
                    {
                        // The target folder is assumed to exist. deletedir empties it but keeps
                        // the folder.
                        zcpfile(files[i], this.apppath + "\\sound\\" + Path.GetFileName(files[i]));
                    }
                    Module1.zmsg("复制SOUND完成！", "", 0);
                }
                catch (System.Exception ex)
                {
                    Module1.zmsg(ex.Message, "", 0);
                }
                Button6.Text = "从SD卡还原语音";
            }
            else
            {
                Module1.zmsg("SD卡未找到！", "", 0);
            }
        }

        public void cpsdtodebug()
        {
            // Only appdata.db is restored. A stale appdata.db-journal next to it is left in place.
            if (!System.IO.File.Exists("\\SDMMC\\kbss3bak\\appdata.db"))
            {
                Module1.zmsg("未找到备份数据库！", "", 0);
                return;
            }
            else
            {
                try
                {
                    // Runs before the overwrite. If it throws, the copy is skipped and the message
                    // is shown.
                    Form2.Default.closedb();
                    zcpfile("\\SDMMC\\kbss3bak\\appdata.db", this.apppath + "\\appdata.db");
                    Module1.zmsg("还原APPDATA完成！", "", 0);
                }
                catch (System.Exception ex)
                {
                    Module1.zmsg(ex.Message, "", 0);
                }
            }
        }

        /// <summary>
        /// Deletes only the top-level files in dirstr. Subfolders and the folder itself remain.
        /// GetFiles throws if dirstr does not exist.
        /// </summary>
        public void deletedir(string dirstr)
        {
            //删除文件夹下的文件不删除文件夹

            string[] files = Directory.GetFiles(dirstr);

            for (int i = 0; i <= files.Length - 1; i++)
            {
                System.IO.File.Delete(files[i]); // 删除文件夹内所有文件
            }
        }

        //从SD卡还原数据库
        public void Button7_Click(System.Object sender, System.EventArgs e)
        {
            // Restore logic lives in cpsdtodebug. Unlike the backup buttons, this path does not
            // call checkdir first; a missing card shows up as the missing-backup message.
            cpsdtodebug();
        }
	}
}
