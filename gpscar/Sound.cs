using System;
using System.Runtime.InteropServices;

namespace gpscar;

public class Sound
{
    private enum Flags
    {
        SND_SYNC = 0,
        SND_ASYNC = 1,
        SND_NODEFAULT = 2,
        SND_MEMORY = 4,
        SND_LOOP = 8,
        SND_NOSTOP = 0x10,
        SND_NOWAIT = 0x2000,
        SND_ALIAS = 0x10000,
        SND_ALIAS_ID = 0x110000,
        SND_FILENAME = 0x20000,
        SND_RESOURCE = 0x40004
    }

    [DllImport("CoreDll.DLL", EntryPoint = "PlaySound", SetLastError = true)]
    private static extern int WCE_PlaySound(string szSound, IntPtr hMod, int flags);

    [DllImport("CoreDll.DLL", EntryPoint = "PlaySound", SetLastError = true)]
    private static extern int WCE_PlaySoundBytes(byte[] szSound, IntPtr hMod, int flags);

    /// <summary>
    /// A t of 0 plays the file asynchronously (flags 0x20001) and 1 plays it synchronously
    /// (0x20000, because SND_SYNC is 0). Any other t returns -1 without making a call. Otherwise
    /// the boxed PlaySound result is returned.
    /// </summary>
    public object playwav(string files, short t)
    {
        object result;
        if (t == 0)
        {
            int flags = (int)(Flags.SND_ASYNC | Flags.SND_FILENAME);
            result = WCE_PlaySound(files, IntPtr.Zero, flags);
        }
        else if (t == 1)
        {
            int flags = (int)Flags.SND_FILENAME;
            result = WCE_PlaySound(files, IntPtr.Zero, flags);
        }
        else
        {
            result = -1;
        }
        return result;
    }
}
