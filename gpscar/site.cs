/*
 * Lets the user pick a stop from buttons grouped by class, and hands the choice back through
 * labels. On load, fill_site_c fills ComboBox2 with the classes from site_class and picks a
 * default class. Either that default or a saved combo index then decides which class fill_site
 * shows. fill_site queries site, replaces every button in Panel1 and wires each new one to
 * bu_clik. bu_clik writes the chosen number, type and name into Label1, label5 and Label2 and
 * closes the form. Label4 keeps the last combo index, so an instance loaded again reopens on the
 * same class.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Data;
namespace gpscar
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class site : Form
    {

        /// <summary>
        /// Holds the stop buttons; AutoScroll lets a long list scroll instead of being cut off.
        /// </summary>
        internal Panel Panel1;
        internal Button Button1;
        /// <summary>
        /// Receives the chosen stop's a0188 number when a button is clicked.
        /// </summary>
        internal Label Label1;
        /// <summary>
        /// Receives the chosen stop's button text, its sitename.
        /// </summary>
        internal Label Label2;
        internal ComboBox ComboBox2;
        internal Label Label3;
        /// <summary>
        /// Carries the last ComboBox2 index between loads as text.
        /// </summary>
        internal Label Label4;
        /// <summary>
        /// Receives the chosen stop's b2 type.
        /// </summary>
        internal Label label5;
        private Font buttonFont; // the site buttons' font, made once for every refill
        private System.ComponentModel.Container components = null;

        public site()
        {
            this.InitializeComponent();
        }
        private void Panel1_GotFocus(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Closing here leaves Label1, Label2 and label5 at whatever they held, either their design
        /// texts or an earlier pick.
        /// </summary>
        public void Button1_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        public void site_Load(object sender, EventArgs e)
        {
            string classFilter;
            // Returns the class a21 marked ismen, or 3 when none is marked or the table is empty;
            // it is then passed to fill_site as the class filter.
            short defaultClass = fill_site_c();
            classFilter = defaultClass.ToString();
            // Label4 starts as "-1". Any other value is a saved combo index; setting SelectedIndex
            // raises SelectedIndexChanged, which builds the buttons, so fill_site is called
            // directly only on the "-1" path.
            if (this.Label4.Text != "-1")
            {
                this.ComboBox2.SelectedIndex = Int16.Parse(this.Label4.Text);
            }
            else
                fill_site(classFilter);

        }
        public short fill_site_c()
        {
            // Only classes with isend=1 are listed, and the loop reads the columns by position: 0
            // is a21, 1 is c_name, 2 is ismen.
            System.Data.DataTable tb = Form2.Default.runsqltb("select a21,c_name,ismen  from site_class where isend=1 order by a21");
            if (tb.Rows.Count < 1)
            {
                Module1.zmsg("无项目信息！请添加！", "", 0);
                return 3;
            }
            ComboBox2.Items.Clear();
            int rn;
            Font F;
            List<System.Windows.Forms.Button> b;
            // Starting at 3 makes 3 the default class when no row is marked ismen.
            rn = 3;
            F = new Font("", 14, FontStyle.Bold);
            b = new List<System.Windows.Forms.Button>();
            for (short kk = 0; kk <= tb.Rows.Count - 1; kk += 1)
            {
                // Items read "a21|c_name"; the selection handler takes the part before '|' as the
                // class filter.
                ComboBox2.Items.Add(Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][0])) + "|" + Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][1])));
               
                // If several rows are marked ismen, the last one in a21 order wins.
                if (Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2])) == "True")
                {
                    // int.Parse throws if a21 is not numeric, and Convert.ToInt16 below throws
                    // above 32767.
                    rn = int.Parse(Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][0])));
                }
            }
            return Convert.ToInt16(rn);
        }
        /// <summary>
        /// "0" lists every stop, "" leaves the panel unchanged and returns 0, and any other value
        /// lists stops whose b1 matches it or is null. Returns 1 once buttons are placed.
        /// </summary>
        public short fill_site(string type)
        {
            System.Data.DataTable tb;
            // The comparison is exact, so " 0" with a space falls to the filtered query.
            if (type == "0")
            {
                tb = Form2.Default.runsqltb("select sitename as 名称,a0188 as 编号,b2  from site  order by a0188");
            }
            else if (type == "")
                return 0;
            else
                tb = Form2.Default.runsqltb("select sitename as 名称,a0188 as 编号,b2  from site where b1 isnull or b1='" + type.Replace("'", "''") + "' order by a0188");
            // Old buttons are disposed, which also takes them off the panel, once the query has
            // run, so a class with no sites leaves none of the previous class's buttons.
            while (Panel1.Controls.Count > 0)
            {
                // Index 0 is always used because each disposal shrinks the collection, and the
                // loop ends when it is empty.
                Panel1.Controls[0].Dispose();
            }
            if (tb.Rows.Count < 1)
            {
                Module1.zmsg("无项目信息！请添加！", "", 0);
                return 0;
            }
            Font F;
            List<System.Windows.Forms.Button> b;
            // The font is created on the first fill and then shared by every button of every later
            // fill.
            F = buttonFont ?? (buttonFont = new Font("", 14, FontStyle.Bold));
            b = new List<System.Windows.Forms.Button>();
            for (short kk = 0; kk <= tb.Rows.Count - 1; kk += 1)
            {
                System.Windows.Forms.Button Bu = new System.Windows.Forms.Button();
                Bu.Font = F;
                Bu.Text = Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][0]));
                // Tag holds "a0188|b2", for example "12|3"; bu_clik splits it back into number and
                // type.
                Bu.Tag = Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][1])) + "|" + Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2]));
                // This size matches the 80 by 35 passed to putbuton below.
                Bu.Width = 80; Bu.Height = 35;
                Bu.Click += new EventHandler(this.bu_clik);
                // Types 1 to 4 each get a colour; any other type keeps the default button colour.
                if (Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2])) == "4")
                    Bu.BackColor = Color.LightCoral;
                else
                    if (Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2])) == "3")
                        Bu.BackColor = Color.Wheat;
                    else
                        if (Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2])) == "2")
                            Bu.BackColor = Color.Transparent;
                        else
                            if (Microsoft.VisualBasic.Strings.Trim(Convert.ToString(tb.Rows[kk][2])) == "1")
                                Bu.BackColor = Color.White;

                b.Add(Bu);

            }

            // The buttons reach Panel1 only through this call, which receives the panel, the list
            // and the button size.
            setting.Default.putbuton(Panel1, b, 80, 35, 5, 5);
            return 1;

        }
        /// <summary>
        /// The Tag always contains a '|' because fill_site builds it that way, so index 1 exists.
        /// </summary>
        private void bu_clik(System.Object sender, System.EventArgs e)
        {
            // Number, type and name are left in labels that stay readable after Close.
            this.Label1.Text = Convert.ToString(((System.Windows.Forms.Button)sender).Tag).Split('|')[0];
            this.label5.Text = Convert.ToString(((System.Windows.Forms.Button)sender).Tag).Split('|')[1];
            this.Label2.Text = ((System.Windows.Forms.Button)sender).Text;
            this.Close();
        }

        public void Panel1_GotFocus_1(object sender, EventArgs e)
        {

        }

        public void ComboBox2_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            // The index is saved before refilling so that a later load can restore this class.
            this.Label4.Text = System.Convert.ToString(this.ComboBox2.SelectedIndex);
            // For an item "5|Line" the filter is "5"; an empty Text gives "", and fill_site then
            // returns without touching the panel.
            this.fill_site(Microsoft.VisualBasic.Strings.Trim(this.ComboBox2.Text.Split('|')[0]));
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Components are released only on an explicit Dispose, not from a finalizer.
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Wires Load to site_Load and the combo's SelectedIndexChanged to its handler; that wiring
        /// is what makes setting SelectedIndex in site_Load rebuild the buttons.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.Panel1 = new System.Windows.Forms.Panel();
            this.Button1 = new System.Windows.Forms.Button();
            this.Label1 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.ComboBox2 = new System.Windows.Forms.ComboBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.SuspendLayout();

            //
            //Panel1
            //
            this.Panel1.AutoScroll = true;
            this.Panel1.Location = new System.Drawing.Point(3, 12);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(551, 338);
            this.Panel1.GotFocus += new System.EventHandler(this.Panel1_GotFocus_1);
            //
            //Button1
            //
            this.Button1.Location = new System.Drawing.Point(206, 368);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(78, 36);
            this.Button1.TabIndex = 2;
            this.Button1.Text = "关闭";
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            //
            //Label1
            //
            this.Label1.Location = new System.Drawing.Point(47, 368);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(119, 24);
            this.Label1.Text = "站点";
            //
            //Label2
            //
            this.Label2.Location = new System.Drawing.Point(290, 353);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(95, 23);
            this.Label2.Text = "站点";
            //
            //ComboBox2
            //
            this.ComboBox2.Font = new System.Drawing.Font("Tahoma", 18, System.Drawing.FontStyle.Regular);
            this.ComboBox2.Location = new System.Drawing.Point(435, 356);
            this.ComboBox2.Name = "ComboBox2";
            this.ComboBox2.Size = new System.Drawing.Size(116, 35);
            this.ComboBox2.TabIndex = 66;
            this.ComboBox2.SelectedIndexChanged += new System.EventHandler(this.ComboBox2_SelectedIndexChanged_1);
            //
            //Label3
            //
            this.Label3.Location = new System.Drawing.Point(378, 368);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(51, 24);
            this.Label3.Text = "语音库";
            //
            //Label4
            //
            this.Label4.Location = new System.Drawing.Point(12, 390);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(35, 13);
            this.Label4.Text = "-1";
            //
            //label5 
            //
            this.label5.Location = new System.Drawing.Point(290, 380);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(82, 24);
            this.label5.Text = "b2";
            //
            //site
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(566, 407);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.ComboBox2);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button1);
            this.Controls.Add(this.Panel1);
            this.Location = new System.Drawing.Point(100, 20);
            this.Name = "site";
            this.Text = "选择站点";
            this.Load += new System.EventHandler(this.site_Load);
            this.ResumeLayout(false);
        }
    }
}
