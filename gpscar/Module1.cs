using System;
using System.Threading;
using System.Windows.Forms;

namespace gpscar;

/// <summary>
/// The program's shared state and helpers: message boxes, speech, the current GPS fix, the GPS
/// corrections and the settings read at start, and the small data classes the lists show.
/// </summary>
public static class Module1
{
    /// <summary>The latest fix from the GPS receiver (Form2 keeps it up to date).</summary>
    public static c_gps newgps = new c_gps();

    /// <summary>GPS corrections from gpswc.</summary>
    public static decimal gps1;
    public static decimal gps2;
    public static decimal gps3;

    /// <summary>system_set 'b4': auxiliary judging on (1) or off (0).</summary>
    public static int judeauto;

    /// <summary>system_set 'b23': light play mode, 0 choose, 1 random.</summary>
    public static int lh_playmood;

    /// <summary>Light class of the product edition; nothing in the files sets it.</summary>
    public static int lh_pbclass = 0;

    /// <summary>Permission data: "0" means no permissions are kept (none are in the files).</summary>
    public static string isqx = "0";
    public static string[] qx = new string[0];

    /// <summary>Style 1 asks OK/Cancel; anything else shows an OK box.</summary>
    public static DialogResult zmsg(string msg, string title = "", int style = 0)
    {
        return MessageBox.Show(msg, title, style == 1 ? MessageBoxButtons.OKCancel : MessageBoxButtons.OK);
    }

    public static DialogResult zmsg(string msg, string title, MessageBoxButtons buttons)
    {
        return MessageBox.Show(msg, title, buttons);
    }

    /// <summary>Speaks text; mode 1 returns when it has been spoken, 0 returns at once.</summary>
    public static void t_pl(string text, int mode)
    {
        if (mode == 1)
        {
            Tts.TtsEngine.Speak(text);
        }
        else
        {
            new Thread(() => Tts.TtsEngine.Speak(text)) { IsBackground = true }.Start();
        }
    }

    /// <summary>Sets a property of the control called name on parent (or under it).</summary>
    public static void SetValueControlProperty(Control parent, string name, string property, object value)
    {
        Control[] found = parent.Controls.Find(name, true);
        if (found.Length > 0)
        {
            found[0].GetType().GetProperty(property).SetValue(found[0], value, null);
        }
    }

    /// <summary>A GPS fix: gA "A" valid / "V" void, g1 longitude and g2 latitude as NMEA
    /// degree-minute numbers, g3 course in degrees, speed in km/h.</summary>
    public class c_gps
    {
        public string gA { get; set; } = "V";
        public decimal g1 { get; set; }
        public decimal g2 { get; set; }
        public decimal g3 { get; set; }
        public decimal speed { get; set; }
    }

    /// <summary>A stop of a route (line_mx joined with site), or a site of a site_time list.</summary>
    public class c_gpssite
    {
        public string sitebh { get; set; }
        public string sitename { get; set; }
        public short sitesx { get; set; }
        public decimal sitegps1 { get; set; }
        public decimal sitegps2 { get; set; }
        public decimal sitegps3 { get; set; }
        public string stgps { get; set; }
        public string endgps { get; set; }
        public decimal s1 { get; set; }
        public decimal s2 { get; set; }
        public short smood { get; set; }
        public short Direction { get; set; }
        public string sitewav { get; set; }
        public short fenzu { get; set; }
        public short mm { get; set; }

    }

    /// <summary>A light of a light group.</summary>
    public class n_lh
    {
        public string lhbh { get; set; }
        public string lhname { get; set; }
        public string lha02 { get; set; }
        public short lhsx { get; set; }
        public short lhmm { get; set; }
        public string lhtype { get; set; }
        public string lhwav { get; set; }
        public string lhbz { get; set; }
        public short lhwavtype { get; set; }

    }

    /// <summary>A named setting value.</summary>
    public class set_val
    {
        public string val_name { get; set; }
    }
}
