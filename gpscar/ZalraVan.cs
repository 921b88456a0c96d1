/*
 * Maps the four choices of the HKEY enum to the registry's root keys and reads or writes one named
 * value under a subkey path. A read returns the value as text, or null when the subkey or value is
 * missing. A write creates any missing subkeys on the path, returns 0 on success and turns any
 * exception into 1.
 */
using System;
using Microsoft.Win32;

namespace gpscar;

/// <summary>Reads and writes registry values (Microsoft.Win32.Registry).</summary>
public class ZalraVan
{
    public enum HKEY
    {
        HKEY_CLASSES_ROOT,
        HKEY_CURRENT_USER,
        HKEY_LOCAL_MACHINE,
        HKEY_USERS
    }

    private static RegistryKey Root(HKEY root)
    {
        switch (root)
        {
            case HKEY.HKEY_CLASSES_ROOT: return Registry.ClassesRoot;
            case HKEY.HKEY_CURRENT_USER: return Registry.CurrentUser;
            case HKEY.HKEY_LOCAL_MACHINE: return Registry.LocalMachine;
            // HKEY_USERS and any value outside the enum both fall through to the Users root.
            default: return Registry.Users;
        }
    }

    /// <summary>The value as text, or null when the key or value is missing.</summary>
    public string ReadValue(HKEY root, string key, string name)
    {
        using (RegistryKey k = Root(root).OpenSubKey(key))
        {
            return k == null ? null : k.GetValue(name)?.ToString();
        }
    }

    /// <summary>0 on success, 1 on failure.</summary>
    public int WriteValue(HKEY root, string key, string name, object value, RegistryValueKind kind)
    {
        try
        {
            using (RegistryKey k = Root(root).CreateSubKey(key))
            {
                k.SetValue(name, value, kind);
            }
            return 0;
        }
        catch (Exception)
        {
            return 1;
        }
    }
}
