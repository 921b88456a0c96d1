/*
 * A Windows CE dialog that takes a name and, when confirmed, acts according to its own title. For
 * route and judging-group names it looks the name up and returns OK only when the name is free.
 * For light-group names it inserts a new n_light row numbered after the current highest, then
 * passes "name|number" back in a hidden label. Cancel returns Cancel, and two small buttons switch
 * the on-screen input panel. All database work goes through Form2.Default, with runsql2 for values
 * that are read back and runsql for the insert.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.WindowsCE.Forms;
using System.Resources;
using System.IO.Ports;

using gpscar.My.Resources;
using System.IO;
using System.Reflection;
using gpscar;
namespace gpscar
{
    [DesignerGenerated()]
    public partial class f_text : System.Windows.Forms.Form
    {
        private string carname;
        private string apppath;
		private System.ComponentModel.IContainer components = null;

		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// disposing is true only on an explicit Dispose call, so the designer's component
			// container is released only then; the base class is disposed on both paths.
			if (disposing) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
        }
        public f_text()
        {
           
            carname= gpscar.My.Resources.Resources.carname; //读取程序名称
            apppath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location); //程序目录
            // InitializeComponent ends by setting the title to "请输入内容", which matches none of the
            // titles the confirm button checks, so the caller has to set Text after construction.
            InitializeComponent();
        
        }
        /// <summary>
        /// Confirm handler with three modes chosen by title: route name, light-group name and
        /// judging-group name. Only the light-group mode writes to the database; the other two only
        /// check for a duplicate.
        /// </summary>
        public void Button1_Click(System.Object sender, System.EventArgs e)
        {

            // The dialog's mode comes from its title, so the caller must set Text to one of these
            // exact strings; any other title makes the confirm button do nothing.
            if(this.Text == "请输入新的路线名称" || this.Text == "请输入路线名称" )
           {
                // Holds the a01 of an existing route with the entered name, or empty text when
                // there is none.
                string numgt;

                 // Quotes are doubled so the trimmed name can sit inside the SQL string literal.
                 numgt =System.Convert.ToString( Form2.Default.runsql2("select a01 from line where linename='" + this.TextBox1.Text.Trim().Replace("'", "''") + "'"));
                // Convert.ToString turns null or DBNull into an empty string, so an empty result
                // means no route has this name yet.
                if(string.IsNullOrEmpty(numgt))
                {
                    
                 
                // OK is returned only when no route uses the name; the accepted name stays in
                // TextBox1.
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
                }
                else
                {
                    Module1.zmsg("名称重复","", 0);
                    
                  // The name is taken, so the dialog stays open with a suggested name built from
                  // that route's a01 plus one, e.g. a01 7 gives "路线8". Int32.Parse throws if a01
                  // is not a whole number.
                  this.TextBox1.Text = "路线"  + (Int32.Parse  (numgt )+ 1 ).ToString() ;
                }

           }else
           {
                  if(this.Text == "请输入灯光组名称")
                  {
                      // The light-group and judging-group modes reject an empty name before
                      // querying.
                      if(this.TextBox1.Text == "")
                      {
                          Module1.zmsg("名称不能为空！","",0);
                      }  else if(this.TextBox1.Text !="")
                       {
                           int bh;
                           bh = 0;
                           // max(bh) is DBNull when n_light has no rows, so numbering starts at 1;
                           // otherwise it continues from the highest, e.g. 4 gives 5.
                           if(  Microsoft.VisualBasic.Information.IsDBNull( Form2.Default.runsql2("select max(bh) from n_light")))
                           {
                            
                               bh = 1;
                            
                           }else
                           {
                               // The maximum is read a second time here, because the first query's
                               // value was only tested for DBNull.
                               bh =System.Convert.ToInt32(Form2.Default.runsql2("select max(bh) from n_light"));
                               bh= bh +1 ;
                               
                           }
                           string numgt;
                           string  str;
                           // bh goes in as quoted text, and every new group starts with mood '正常'
                           // and type 1. For example, bh 5 and the name 组A give
                           // values('5','组A','正常',1).
                           str ="insert into n_light(bh,lh_name,lh_mood,lh_type)values('" + Microsoft.VisualBasic.Strings.Trim(System.Convert.ToString(bh)) + "','" + this.TextBox1.Text.Trim().Replace("'", "''") + "',";
                           str = str +"'正常',1)";
                           numgt = System.Convert.ToString(Form2.Default.runsql(str));
                           // Only the result "1" counts as success; any other text is shown to the
                           // user as the error.
                           if(numgt =="1")
                           {
                               
                           Module1.zmsg("成功！","",0);
                           // The hidden label carries "name|number", e.g. "组A|5", so the new
                           // group's bh can be read after the dialog returns.
                           this.Label1.Text = this.TextBox1.Text + "|" + bh.ToString();
                           // For a modal form, setting DialogResult ends ShowDialog, so this mode
                           // closes without calling Close.
                           this.DialogResult = System.Windows.Forms.DialogResult.OK; 
                           }else
                           {
                               Module1.zmsg(numgt,"",0);
                          // A failed insert returns Cancel, so the caller does not treat the
                          // hidden label as holding a new group.
                          this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                           }
                       }
                  }else
                  {
                      if(this.Text == "请输入评判组名称")
                      {
                             if(this.TextBox1.Text == "")
                      {
                          Module1.zmsg("名称不能为空！","",0);
                      }  else if(this.TextBox1.Text !="")
                       {
                          string numgt;

                 // Same duplicate check as for routes, but against judge_group.xh, and empty text
                 // means the name is free.
                 numgt =System.Convert.ToString( Form2.Default.runsql2("select xh from judge_group where name='" + this.TextBox1.Text.Trim().Replace("'", "''") + "'"));
                if(string.IsNullOrEmpty(numgt))
                {
                    
                 
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
                }
                else
                {
                    Module1.zmsg("名称重复","", 0);

                    // A duplicate judging-group name keeps the dialog open for another try.
                    this.TextBox1.Focus();
                }
                       }


                      }

                  }
           }


        }

        public void Button2_Click(System.Object sender, System.EventArgs e)
        {
           // Cancel is returned whatever the dialog's mode, and nothing is written.
           this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
           this.Close();
        }
         public void Button3_Click(System.Object sender, System.EventArgs e)
        {

            // Buttons 3 and 4 both just flip the input panel, whatever their captions say.
            if( InputPanel1.Enabled)
            {
                InputPanel1.Enabled = false;
            }else
            {
                InputPanel1.Enabled = true;
            }
        }

        public void Button4_Click(System.Object sender, System.EventArgs e)
        {
            // On Windows CE, enabling InputPanel raises the soft input panel and disabling it
            // lowers it.
            if( InputPanel1.Enabled)
            {
                InputPanel1.Enabled = false;
            }else
            {
                InputPanel1.Enabled = true;
            }
        }

        private void Zime1_Click(object sender, EventArgs e)
        {

        }
        //注意: 以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改它
        //不要使用代码编辑器修改它。
        internal System.Windows.Forms.TextBox TextBox1;
		internal System.Windows.Forms.Button Button2;
		internal System.Windows.Forms.Button Button1;
		internal System.Windows.Forms.Button Button3;
		internal System.Windows.Forms.Button Button4;
		internal Microsoft.WindowsCE.Forms.InputPanel InputPanel1;
		/// <summary>
		/// Hidden; it exists only to carry the light-group result back to the caller.
		/// </summary>
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.CheckBox CheckBox1;

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.TextBox1 = new System.Windows.Forms.TextBox();
            this.Button2 = new System.Windows.Forms.Button();
            this.Button2.Click += new System.EventHandler(this.Button2_Click);
            this.Button1 = new System.Windows.Forms.Button();
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            this.Button3 = new System.Windows.Forms.Button();
            this.Button3.Click += new System.EventHandler(this.Button3_Click);
            this.Button4 = new System.Windows.Forms.Button();
            this.Button4.Click += new System.EventHandler(this.Button4_Click);
            this.InputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel();
            this.Label1 = new System.Windows.Forms.Label();
            this.CheckBox1 = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            //
            //TextBox1
            //
            this.TextBox1.Font = new System.Drawing.Font("Tahoma", 18f, System.Drawing.FontStyle.Bold);
            this.TextBox1.Location = new System.Drawing.Point(53, 29);
            this.TextBox1.Multiline = true;
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Size = new System.Drawing.Size(267, 75);
            this.TextBox1.TabIndex = 0;
            //
            //Button2
            //
            this.Button2.Font = new System.Drawing.Font("Tahoma", 16f, System.Drawing.FontStyle.Bold);
            this.Button2.Location = new System.Drawing.Point(219, 121);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(101, 43);
            this.Button2.TabIndex = 4;
            this.Button2.Text = "取消";
            //
            //Button1
            //
            this.Button1.Font = new System.Drawing.Font("Tahoma", 16f, System.Drawing.FontStyle.Bold);
            this.Button1.Location = new System.Drawing.Point(53, 121);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(110, 43);
            this.Button1.TabIndex = 3;
            this.Button1.Text = "确认";
            //
            //Button3
            //
            this.Button3.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button3.Location = new System.Drawing.Point(4, 0);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(52, 22);
            this.Button3.TabIndex = 5;
            this.Button3.Text = "英文";
            //
            //Button4
            //
            this.Button4.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Bold);
            this.Button4.Location = new System.Drawing.Point(62, 0);
            this.Button4.Name = "Button4";
            this.Button4.Size = new System.Drawing.Size(52, 22);
            this.Button4.TabIndex = 6;
            this.Button4.Text = "中文";
            //
            //Label1
            //
            this.Label1.Location = new System.Drawing.Point(326, 126);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(43, 37);
            this.Label1.Visible = false;
            //
            //CheckBox1
            //
            this.CheckBox1.Checked = true;
            this.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckBox1.Font = new System.Drawing.Font("Tahoma", 12f, System.Drawing.FontStyle.Regular);
            this.CheckBox1.ForeColor = System.Drawing.Color.Red;
            this.CheckBox1.Location = new System.Drawing.Point(136, -2);
            this.CheckBox1.Name = "CheckBox1";
            this.CheckBox1.Size = new System.Drawing.Size(224, 37);
            this.CheckBox1.TabIndex = 7;
            this.CheckBox1.Text = "现在位置是考试起点";
            this.CheckBox1.Visible = false;
            //
            //f_text
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(390, 210);
            this.Controls.Add(this.TextBox1);
            this.Controls.Add(this.CheckBox1);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button4);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Button1);
            this.Location = new System.Drawing.Point(50, 50);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "f_text";
            this.Text = "请输入内容";
            this.ResumeLayout(false);

        }
    }
}
