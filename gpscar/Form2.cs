using System;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace gpscar;

/// <summary>
/// The main screen and the program's start. It holds the database helpers that every screen
/// uses (one SQLite connection to appdata.db in the program folder), keeps Module1.newgps up to
/// date from the GPS receiver, and opens the set-up screens.
/// </summary>
public class Form2 : Form
{
    private static Form2 defaultInstance;

    private readonly string apppath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
    private readonly SQLiteConnection conn;
    private readonly Sound newsound = new Sound();
    private readonly StringBuilder gpsbuffer = new StringBuilder();

    /// <summary>Runs while an exam is in progress.</summary>
    internal Timer Timer1;
    internal SerialPort GpsPort;
    internal Button Button1;
    internal Button Button2;
    internal Button Button3;
    internal Button Button4;
    internal Button Button5;

    [STAThread]
    public static void Main()
    {
        Application.Run(Form2.Default);
    }

    public Form2()
    {
        conn = new SQLiteConnection("Data Source=" + Path.Combine(apppath, "appdata.db"));
        InitializeComponent();
        if (defaultInstance == null)
        {
            defaultInstance = this;
        }
    }

    public static Form2 Default
    {
        get
        {
            if (defaultInstance == null || defaultInstance.IsDisposed)
            {
                defaultInstance = new Form2();
            }
            return defaultInstance;
        }
        set { defaultInstance = value; }
    }

    private void InitializeComponent()
    {
        Timer1 = new Timer();
        GpsPort = new SerialPort();
        Button1 = MenuButton("快速设置", 0, (s, e) => new setting().Show());
        Button2 = MenuButton("选择灯光组", 1, (s, e) => new line { Text = "选择灯光组" }.Show());
        Button3 = MenuButton("系统设置", 2, (s, e) => new systemset().Show());
        Button4 = MenuButton("串口控件调试", 3, (s, e) => new Form1().Show());
        Button5 = MenuButton("退出", 4, (s, e) => Close());
        GpsPort.Location = new Point(0, 0);
        GpsPort.Size = new Size(1, 1);
        GpsPort.DataReceived += GpsPort_DataReceived;
        SuspendLayout();
        Controls.AddRange(new Control[] { Button1, Button2, Button3, Button4, Button5, GpsPort });
        ClientSize = new Size(800, 480);
        Name = "Form2";
        Text = gpscar.My.Resources.Resources.carname;
        Load += Form2_Load;
        FormClosed += Form2_FormClosed;
        ResumeLayout(false);
    }

    private static Button MenuButton(string text, int row, EventHandler click)
    {
        Button b = new Button();
        b.Text = text;
        b.Font = new Font("", 16f, FontStyle.Bold);
        b.Size = new Size(260, 60);
        b.Location = new Point(270, 30 + row * 85);
        b.Click += click;
        return b;
    }

    public void Form2_Load(object sender, EventArgs e)
    {
        Module1.judeauto = Convert.ToString(runsql2("select set_vlues from system_set where set_name='b4'")) == "1" ? 1 : 0;
        Module1.lh_playmood = Convert.ToString(runsql2("select set_vlues from system_set where set_name='b23'")) == "1" ? 1 : 0;
        DataTable wc = runsqltb("select gps1,gps2,gps3 from gpswc");
        if (wc.Rows.Count > 0)
        {
            Module1.gps1 = Convert.ToDecimal(wc.Rows[0][0], CultureInfo.InvariantCulture);
            Module1.gps2 = Convert.ToDecimal(wc.Rows[0][1], CultureInfo.InvariantCulture);
            Module1.gps3 = Convert.ToDecimal(wc.Rows[0][2], CultureInfo.InvariantCulture);
        }
        // The GPS receiver sends NMEA text at 9600 baud on COM1.
        GpsPort.PortName = "COM1";
        GpsPort.BaudRate = 9600;
        if (GpsPort.Open())
        {
            GpsPort.EnableEvents();
        }
    }

    private void Form2_FormClosed(object sender, FormClosedEventArgs e)
    {
        GpsPort.DisableEvents();
        GpsPort.Close();
        conn.Close();
    }

    /// <summary>Collects the receiver's text and takes each complete RMC sentence as the fix.</summary>
    private void GpsPort_DataReceived(SerialPort source, SerialPort.EventMasks Mask)
    {
        gpsbuffer.Append(source.InputStreamString);
        string text = gpsbuffer.ToString();
        int end = text.LastIndexOf('\n');
        if (end < 0)
        {
            return;
        }
        gpsbuffer.Remove(0, end + 1);
        foreach (string line in text.Substring(0, end).Split('\n'))
        {
            Module1.c_gps fix = gps_rmc(line.Trim());
            if (fix != null)
            {
                Module1.newgps = fix;
            }
        }
    }

    /// <summary>
    /// Reads an NMEA RMC sentence ($GPRMC or $GNRMC): status A (valid) or V (void), longitude and
    /// latitude as degree-minute numbers, course, and speed converted from knots to km/h.
    /// Returns null for any other sentence, a wrong checksum or unreadable fields.
    /// </summary>
    public static Module1.c_gps gps_rmc(string sentence)
    {
        if (sentence == null || !(sentence.StartsWith("$GPRMC,") || sentence.StartsWith("$GNRMC,")))
        {
            return null;
        }
        int star = sentence.IndexOf('*');
        if (star > 0)
        {
            int sum = 0;
            foreach (char c in sentence.Substring(1, star - 1))
            {
                sum ^= c;
            }
            if (!int.TryParse(sentence.Substring(star + 1), NumberStyles.HexNumber, null, out int given) || given != sum)
            {
                return null;
            }
            sentence = sentence.Substring(0, star);
        }
        string[] f = sentence.Split(',');
        if (f.Length < 9 || (f[2] != "A" && f[2] != "V"))
        {
            return null;
        }
        try
        {
            Module1.c_gps fix = new Module1.c_gps();
            fix.gA = f[2];
            fix.g2 = Number(f[3]);
            fix.g1 = Number(f[5]);
            fix.speed = Math.Round(Number(f[7]) * 1.852m, 2);
            fix.g3 = Number(f[8]);
            return fix;
        }
        catch (FormatException)
        {
            return null;
        }
    }

    private static decimal Number(string s)
    {
        return s == "" ? 0 : decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture);
    }

    private void OpenConnection()
    {
        if (conn.State != ConnectionState.Open)
        {
            conn.Open();
        }
    }

    /// <summary>Closes the connection so that appdata.db can be replaced; the next query reopens it.</summary>
    public void closedb()
    {
        lock (conn)
        {
            conn.Close();
        }
    }

    /// <summary>A command on the open connection, with its values as parameters (?, in order).</summary>
    private SQLiteCommand Command(string str, object[] values)
    {
        OpenConnection();
        SQLiteCommand cmd = new SQLiteCommand(str, conn);
        foreach (object v in values)
        {
            cmd.Parameters.Add(new SQLiteParameter { Value = v });
        }
        return cmd;
    }

    /// <summary>Runs a statement, with its values as parameters (?, in order) where it has any:
    /// the number of rows it changed, or -1 on an error.</summary>
    public int runsql(string str, params object[] values)
    {
        lock (conn)
        {
            try
            {
                using (SQLiteCommand cmd = Command(str, values))
                {
                    return cmd.ExecuteNonQuery();
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }
    }

    /// <summary>Runs a query; an error gives an empty table.</summary>
    public DataTable runsqltb(string str)
    {
        lock (conn)
        {
            DataTable tb = new DataTable();
            try
            {
                OpenConnection();
                using (SQLiteDataAdapter da = new SQLiteDataAdapter(str, conn))
                {
                    da.Fill(tb);
                }
            }
            catch (Exception)
            {
                tb = new DataTable();
            }
            return tb;
        }
    }

    /// <summary>The first column of the first row, with the query's values as parameters (?, in
    /// order) where it has any: null when there is no row or on an error.</summary>
    public object runsql2(string str, params object[] values)
    {
        lock (conn)
        {
            try
            {
                using (SQLiteCommand cmd = Command(str, values))
                {
                    return cmd.ExecuteScalar();
                }
            }
            catch (Exception)
            {
                return null;
            }
        }
    }

    /// <summary>The stops of the routes that the condition picks, in the columns of
    /// setting.fill_site_mx and then those that setting.changlindeshow reads by name.</summary>
    public DataTable fill_site_mx(string condition)
    {
        string strsql = "SELECT line.a01, line.linename, line.mood, site.sitename, site.sitewav, line_mx.gps1, line_mx.gps2, "
            + "line_mx.mood AS mx_mood, line_mx.type, line_mx.l_index, site.a0188, line_mx.gps3, "
            + "line_mx.stgps, line_mx.endgps, line_mx.bz1, line_mx.bz2, line_mx.bz4, line_mx.bz5 "
            + "FROM line_mx INNER JOIN line ON line_mx.a01 = line.a01 INNER JOIN site ON line_mx.a0188 = site.a0188 ";
        if (condition != "")
        {
            strsql = strsql + "where " + condition;
        }
        return runsqltb(strsql + " order by line_mx.l_index");
    }

    /// <summary>Announces a site or a light and returns when done: wavtype 1 speaks wav as text,
    /// otherwise the sound file sound\&lt;wav&gt;.wav plays.</summary>
    public void playsitenl(string wav, byte wavtype, string lhbz)
    {
        if (wavtype == 1)
        {
            Module1.t_pl(wav, 1);
        }
        else
        {
            newsound.playwav(Path.Combine(Path.Combine(apppath, "sound"), wav + ".wav"), 1);
        }
    }
}
