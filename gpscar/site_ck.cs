/*
 * Manages the site_class category table. On load, fill_site_c reads every category and builds one
 * button per row in Panel1. Clicking a button copies that row's code, name, enabled flag and
 * default flag into TextBox1, TextBox2, ComboBox1 and TextBox3. The add, modify, delete and
 * set-default buttons build SQL from those fields, escaping typed text with sqlstr, and run it
 * through Form2.Default. After a successful add, modify or delete, the fields are cleared and the
 * buttons are rebuilt.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using Microsoft.VisualBasic;
using System.Windows.Forms;

namespace gpscar
{

	public partial class site_ck : System.Windows.Forms.Form
	{
		private Font bufont; // the category buttons' font, made once for every refill

		public site_ck()
		{
			// Assigned before InitializeComponent, so it is already set when the controls and the
			// Load handler are wired.
			this.carname = My.Resources.Resources.carname;

			//此调用是 Windows 窗体设计器所必需的。
			InitializeComponent();
		}

		private void Button5_Click(object sender, System.EventArgs e)
		{
		}

		private void Button4_Click(object sender, System.EventArgs e)
		{
		}

		public void site_ck_Load(object sender, System.EventArgs e)
		{
			// The same fill is run again after each successful add, modify or delete, so the panel
			// reflects the table.
			fill_site_c();
		}

		public short fill_site_c()
		{
			// The loop reads columns by index, 0 to 3, so reordering this select changes what each
			// button shows and what it stores in its Tag.
			DataTable tb = Form2.Default.runsqltb("select a21,c_name,isend,ismen  from site_class order by a21");
			// Old buttons are disposed, which also takes them off the panel, before refilling, so
			// repeated calls neither stack duplicates nor keep their handles, and a deleted last
			// category leaves no button.
			while (Panel1.Controls.Count > 0)
			{
				Panel1.Controls[0].Dispose();
			}
			// With no rows the panel is left empty and 0 is returned; 1 means the buttons were
			// rebuilt.
			if (tb.Rows.Count < 1)
			{
				Module1.zmsg("无项目信息！请添加！");
				return 0;
			}
            Font font = bufont ?? (bufont = new Font("", 14, FontStyle.Bold )); //设置按钮字体大小，第一个参数的是字体名字你可以换，默认系统的
			List<Button> li = new List<Button>(); //listbutton集合
			Button bu;
			for (short i = 0; i <= tb.Rows.Count - 1; i++)
			{
				bu = new Button();
				bu.Font = font; //设置按钮字体
				bu.Text = Strings.Trim(Convert.ToString(tb.Rows[i][1]));
                // The Tag holds "code|isend|ismen". For example, a row (5, name, 1, 0) gives
                // "5|1|0", which bu_clik splits back in that order.
                bu.Tag = Strings.Trim(Convert.ToString(tb.Rows[i][0]))
					 + "|" + Strings.Trim(Convert.ToString(tb.Rows[i][2]) ) + "|" + Strings.Trim(Convert.ToString(tb.Rows[i][3]));
				bu.Width = 100; //你可以设置大小也可以不设置默认大小
				bu.Height = 55;
				bu.Click += bu_clik; //设置点击事件
				li.Add(bu); //添加到集合
			}

			setting.Default.putbuton(Panel1, li, 100, 55, 5, 5); //把这个集合的按钮填充到你需要的P里
			return 1;
		}

		private static string sqlstr(string s)
		{
			// Doubles single quotes, so "a'b" becomes "a''b" and stays one SQL string literal;
			// every statement below passes typed text through it.
			return s.Replace("'", "''");
		}

		private void bu_clik(object sender, System.EventArgs e)
		{
			TextBox2.Text = ((Button)sender).Text;
			//{类别代码 启用 默认}
			string[] shudut = ((Button)sender).Tag.ToString().Split('|');
			TextBox1.Text = shudut[0].Trim();
			// Only an exact "1" shows as enabled; any other value, including empty, shows as
			// disabled.
			if (shudut[1].Trim() == "1")
			{
				ComboBox1.Text = "启用";
			}
			else
			{
				ComboBox1.Text = "禁用";
			}
			TextBox3.Text = shudut[2].Trim();
		}

		public void Button1_Click(object sender, System.EventArgs e)
		{
			// 新增
			if (TextBox1.Text == "" || TextBox2.Text == "" || ComboBox1.Text == "")
			{
				Module1.zmsg("项目内容不能为空！");
				return;
			}
			string found;
			// An empty string means no row matched. The name is checked before the code, so a
			// clash on both reports only the name.
			found = Convert.ToString(Form2.Default.runsql2("select c_name from site_class where c_name='" + sqlstr(TextBox2.Text.Trim()) + "'"));
			if (!string.IsNullOrEmpty(found))
			{
				Module1.zmsg("名称重复");
			}
			else
			{
				found = Convert.ToString(Form2.Default.runsql2("select a21 from site_class where a21='" + sqlstr(TextBox1.Text.Trim()) + "'"));
				if (! string.IsNullOrEmpty(found))
				{
					Module1.zmsg("编号重复！");
					try
					{
						// Offers the next code, e.g. "7" becomes "8". Text that isn't a number
						// stays as is because the exception is swallowed, and nothing is inserted
						// until the button is pressed again.
						TextBox1.Text = Convert.ToString(decimal.Parse(TextBox1.Text) + 1);
					}
					catch (Exception)
					{
					}
				}
				else
				{
					string isend;
					// Any combo text other than "禁用", including text typed into the combo, is
					// stored as enabled.
					if (ComboBox1.Text == "禁用")
					{
						isend = "0";
					}
					else
					{
						isend = "1";
					}
					string sql = "insert into site_class(a21,c_name,isend,ismen)values('" + sqlstr(TextBox1.Text.Trim()) + "','" + sqlstr(TextBox2.Text.Trim()) + "',";
					// New rows always start with ismen 0, so an added category is never the
					// default.
					sql = sql + "'" + isend.Trim() + "',0)";
					string result = Convert.ToString(Form2.Default.runsql(sql));
					if (result == "1")
					{
						Module1.zmsg("成功");
						TextBox1.Text = "";
						TextBox2.Text = "";
						fill_site_c();
					}
					else
					{
						Module1.zmsg(result, "失败");
					}
				}
			}

		}

		public void Button7_Click(object sender, System.EventArgs e)
		{
			//编号加一
			try
			{
				TextBox1.Text = Convert.ToString(decimal.Parse(TextBox1.Text) + 1);
			}
			catch (Exception)
			{
			}
		}

		public void Button8_Click(object sender, System.EventArgs e)
		{
			//编号减一
			try
			{
				// Never goes below 0. Fractional text such as "2.5" fails int.Parse and is left
				// unchanged, though Button7 accepts it.
				if (int.Parse(TextBox1.Text) > 0)
				{
					TextBox1.Text = Convert.ToString(decimal.Parse(TextBox1.Text) - 1);
				}
			}
			catch (Exception)
			{
			}
		}

		public void Button3_Click(object sender, System.EventArgs e)
		{
			//删除
			if (TextBox1.Text.Trim() == "" || TextBox2.Text == "")
			{
				Module1.zmsg("未选中！");
				return;
			}
			// Codes 2 and 3 are refused here, compared trimmed as the delete below takes them.
			if (TextBox1.Text.Trim() == "2" || TextBox1.Text.Trim() == "3")
			{
				Module1.zmsg("默认不可删！");
				return;
			}
			string found;
			// Any site row whose b1 equals this code blocks the delete.
			found = Convert.ToString(Form2.Default.runsql2("select sitename from site where b1='" + sqlstr(TextBox1.Text.Trim()) + "'"));
			if (!string.IsNullOrEmpty(found))
			{
				Module1.zmsg("此类下有站点，不能删除");
				return;
			}
			// The delete runs only when the confirmation dialog returns OK.
			if (Module1.zmsg("确实要删除！" + TextBox2.Text.Trim(), "", 1) == System.Windows.Forms.DialogResult.OK)
			{
				string sqs = "delete from site_class where a21='" + sqlstr(TextBox1.Text.Trim()) + "'";
				string result = Convert.ToString(Form2.Default.runsql(sqs));
				if (result == "1")
				{
					TextBox1.Text = "";
					TextBox2.Text = "";
					fill_site_c();
				}
				else
				{
					Module1.zmsg(result);
				}
			}
		}

		public void Button2_Click(object sender, System.EventArgs e)
		{
			//修改
			if (TextBox1.Text.Trim() == "" || TextBox2.Text == "")
			{
				Module1.zmsg("未选中！");
				return;
			}
			if (Module1.zmsg("确实要修改！" + TextBox2.Text.Trim(), "", 1) == System.Windows.Forms.DialogResult.OK)
			{
				string isend;
				if (ComboBox1.Text == "禁用")
				{
					isend = "0";
				}
				else
				{
					isend = "1";
				}
				// a21 identifies the row, so only the name and enabled flag change here; ismen is
				// left as it was.
				string sqs = "update site_class set c_name='" + sqlstr(TextBox2.Text.Trim()) + "' ,isend='" + isend.Trim() + "' where a21='" + sqlstr(TextBox1.Text.Trim()) + "'";
				string result = Convert.ToString(Form2.Default.runsql(sqs));
				if (result == "1")
				{
					TextBox1.Text = "";
					TextBox2.Text = "";
					fill_site_c();
				}
				else
				{
					Module1.zmsg(result);
				}
			}
		}

		public void Button4_Click_1(object sender, System.EventArgs e)
		{
			//设置默认
			if (TextBox1.Text.Trim() == "" || TextBox2.Text == "")
			{
				Module1.zmsg("未选中！");
				return;
			}
			// Clears the default flag on every row first, so at most one category is marked
			// default; the second update runs only if the first reports at least one row
			// affected.
			if (Form2.Default.runsql("update site_class set ismen='0'") > 0)
			{
				string sss = "update site_class set ismen='1' where a21='" + sqlstr(TextBox1.Text.Trim()) + "'";
				string result = Convert.ToString(Form2.Default.runsql(sss));
				if (result == "1")
				{
					// The buttons are not rebuilt here, so TextBox3 and the button Tags show the
					// old default until the next fill.
					Module1.zmsg("修改成功");
				}
				else
				{
					Module1.zmsg("修改不成功");
				}
			}
			else
			{
				Module1.zmsg("修改不成功");
			}
		}

		/// <summary>
		/// Toggles the same InputPanel1 as Button5_Click_1; no input mode is chosen, so both
		/// buttons act identically.
		/// </summary>
		public void Button6_Click(object sender, System.EventArgs e)
		{
			//英文输入键盘
			if (InputPanel1.Enabled)
			{
				InputPanel1.Enabled = false;
			}
			else
			{
				InputPanel1.Enabled = true;
			}
		}

		public void Button5_Click_1(object sender, System.EventArgs e)
		{
			//汉字输入键盘
			if (InputPanel1.Enabled)
			{
				InputPanel1.Enabled = false;
			}
			else
			{
				InputPanel1.Enabled = true;
			}
		}

		public void Button9_Click(object sender, System.EventArgs e)
		{
			//退出
			Close();
		}

		private void Panel1_GotFocus(object sender, System.EventArgs e)
		{
		}

	}

}
