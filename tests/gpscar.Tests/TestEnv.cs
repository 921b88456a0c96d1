using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using gpscar;
using Xunit;

// The screens share Form2.Default, Module1's state and the message loop: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace gpscar.Tests;

/// <summary>Shared set-up for gpscar tests: logs of the sound and speech stand-ins, a fresh
/// appdata.db, message pumping, answering of modal boxes, and a pty pair standing in for a COM port.</summary>
public static class TestEnv
{
    public static readonly string Dir = Path.GetDirectoryName(typeof(Form2).Assembly.Location);
    public static readonly string SoundLog = Path.Combine(Path.GetTempPath(), "gpscar-sound-" + Process.GetCurrentProcess().Id + ".log");
    public static readonly string SpeechLog = Path.Combine(Path.GetTempPath(), "gpscar-tts-" + Process.GetCurrentProcess().Id + ".log");
    private static readonly string Pristine = Path.Combine(Path.GetTempPath(), "gpscar-appdata-" + Process.GetCurrentProcess().Id + ".db");

    static TestEnv()
    {
        Environment.SetEnvironmentVariable("COREDLL_SOUND_LOG", SoundLog);
        Environment.SetEnvironmentVariable("TTS_LOG", SpeechLog);
        // made from the build's SQL: the appdata.db beside gpscar.exe keeps what earlier runs wrote
        File.Delete(Pristine);
        using (var db = new System.Data.SQLite.SQLiteConnection("Data Source=" + Pristine))
        {
            db.Open();
            using var cmd = new System.Data.SQLite.SQLiteCommand(File.ReadAllText(Path.Combine(Dir, "appdata.sql")), db);
            cmd.ExecuteNonQuery();
        }
    }

    /// <summary>A new main screen (not shown) on a fresh copy of the shipped appdata.db, with the
    /// logs emptied. comPort, when given, is the device behind COM1.</summary>
    public static Form2 FreshMain(string comPort = null)
    {
        foreach (Form f in new List<Form>(OpenForms()))
        {
            f.Dispose();
        }
        Form2.Default.Dispose();
        File.Copy(Pristine, Path.Combine(Dir, "appdata.db"), true);
        File.WriteAllText(SoundLog, "");
        File.WriteAllText(SpeechLog, "");
        Environment.SetEnvironmentVariable("COREDLL_COM1", comPort);
        Module1.newgps = new Module1.c_gps();
        return Form2.Default;
    }

    public static IEnumerable<Form> OpenForms()
    {
        foreach (Form f in Application.OpenForms) yield return f;
    }

    /// <summary>Runs the message loop until the condition holds or the time runs out.</summary>
    public static bool Pump(Func<bool> until, int ms = 5000)
    {
        var sw = Stopwatch.StartNew();
        while (!until())
        {
            if (sw.ElapsedMilliseconds > ms) return false;
            Application.DoEvents();
            Thread.Sleep(20);
        }
        return true;
    }

    /// <summary>While in use, answers the modal boxes that open, from a timer, and keeps each
    /// box's caption|text in Seen: a MessageBox gets Answer and its text goes to Messages; another
    /// dialog gets the next queued step (Then), else the step given for its type or a base type
    /// (On), and is closed after it if still open. Steps run outside the tick (they may open boxes
    /// of their own); an error in one is rethrown at Dispose. A box still open 3 s after its answer
    /// is cancelled, so nothing hangs.</summary>
    public sealed class Modals : IDisposable
    {
        public readonly List<string> Seen = new List<string>(), Messages = new List<string>();
        public DialogResult Answer = DialogResult.OK;
        private readonly Queue<Action<Form>> steps = new Queue<Action<Form>>();
        private readonly Dictionary<Type, Action<Form>> byType = new Dictionary<Type, Action<Form>>();
        private readonly Dictionary<Form, DateTime> answered = new Dictionary<Form, DateTime>();
        private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
        private Exception error;

        public Modals()
        {
            timer.Tick += Tick;
            timer.Start();
        }

        public Modals Then<T>(Action<T> step) where T : Form
        {
            steps.Enqueue(f => step((T)f));
            return this;
        }

        public Modals On<T>(Action<T> step) where T : Form
        {
            byType[typeof(T)] = f => step((T)f);
            return this;
        }

        private void Tick(object sender, EventArgs e)
        {
            foreach (Form f in new List<Form>(OpenForms()))
            {
                if (!f.Modal || !f.Visible) continue;
                if (answered.TryGetValue(f, out DateTime at))
                {
                    if (DateTime.Now - at > TimeSpan.FromSeconds(3)) f.DialogResult = DialogResult.Cancel;
                    continue;
                }
                var text = (string)f.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(f);
                Seen.Add(f.Text + "|" + text);
                if (text != null)
                {
                    Messages.Add(text);
                    f.DialogResult = Answer;
                    answered[f] = DateTime.Now;
                    continue;
                }
                answered[f] = DateTime.MaxValue;
                Action<Form> step = steps.Count > 0 ? steps.Dequeue() : null;
                for (Type t = f.GetType(); step == null && t != null; t = t.BaseType) byType.TryGetValue(t, out step);
                f.BeginInvoke((Action)(() =>
                {
                    try { step?.Invoke(f); }
                    catch (Exception ex) { error ??= ex; }
                    if (!f.IsDisposed && f.DialogResult == DialogResult.None) f.Close();
                    answered[f] = DateTime.Now;
                }));
            }
        }

        public void Dispose()
        {
            timer.Dispose();
            if (error != null) throw new Exception("dialog step failed", error);
            Assert.Empty(steps);
        }
    }

    /// <summary>Two linked ptys made by socat: the program opens Device, the test talks on Peer.</summary>
    public sealed class Pty : IDisposable
    {
        private readonly Process socat;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "gpscar-pty-" + Guid.NewGuid().ToString("N"));
        public string Device => Path.Combine(dir, "com");
        private readonly FileStream peer;

        public Pty()
        {
            Directory.CreateDirectory(dir);
            socat = Process.Start(new ProcessStartInfo("socat",
                $"pty,raw,echo=0,link={Device} pty,raw,echo=0,link={Path.Combine(dir, "peer")}") { UseShellExecute = false });
            Assert.True(Pump(() => File.Exists(Device) && File.Exists(Path.Combine(dir, "peer")), 5000), "socat made no ptys");
            peer = new FileStream(Path.Combine(dir, "peer"), FileMode.Open, FileAccess.ReadWrite);
        }

        public void Write(byte[] data)
        {
            peer.Write(data, 0, data.Length);
            peer.Flush();
        }

        /// <summary>Reads count bytes from the peer side, pumping messages while it waits.</summary>
        public byte[] Read(int count, int ms = 5000)
        {
            var buf = new byte[count];
            int got = 0;
            Task<int> pending = null;
            var sw = Stopwatch.StartNew();
            while (got < count && sw.ElapsedMilliseconds < ms)
            {
                pending ??= peer.ReadAsync(buf, got, count - got);
                if (pending.Wait(20))
                {
                    got += pending.Result;
                    pending = null;
                }
                Application.DoEvents();
            }
            Array.Resize(ref buf, got);
            return buf;
        }

        public void Dispose()
        {
            try { socat.Kill(); } catch (InvalidOperationException) { }
            socat.Dispose();
        }
    }
}
