// Stand-in for the Windows CE video players (mp4.exe, VPlay.exe) that this machine lacks.
// It plays nothing: it fails on a missing file and otherwise records, in the file named by
// PLAYER_LOG (or on standard output), which program was asked to play which file.
using System;
using System.IO;

static class Player
{
    static int Main(string[] args)
    {
        string name = Path.GetFileName(Environment.GetCommandLineArgs()[0]);
        if (args.Length == 0 || !File.Exists(args[0]))
        {
            Console.Error.WriteLine(name + ": no such video: " + string.Join(" ", args));
            return 1;
        }
        string line = name + " " + Path.GetFullPath(args[0]);
        string log = Environment.GetEnvironmentVariable("PLAYER_LOG");
        if (string.IsNullOrEmpty(log)) Console.WriteLine(line);
        else File.AppendAllText(log, line + Environment.NewLine);
        return 0;
    }
}
