// Stand-in for the device's text-to-speech engine that Module1.t_pl speaks through.
// Nothing is heard: each text spoken is appended as one line to the file named by the
// environment variable TTS_LOG (when it is set).
using System;
using System.IO;

namespace Tts;

public static class TtsEngine
{
    private static readonly object gate = new object();

    public static void Speak(string text)
    {
        string log = Environment.GetEnvironmentVariable("TTS_LOG");
        if (string.IsNullOrEmpty(log)) return;
        lock (gate)
        {
            File.AppendAllText(log, text + Environment.NewLine);
        }
    }
}
