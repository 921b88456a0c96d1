/*
 * Looks up the program's string resources by name from the embedded resource set, in the culture
 * held by Culture.
 */
using System.Globalization;
using System.Resources;

namespace gpscar.My.Resources;

/// <summary>The project's string resources (My/Resources.resx).</summary>
internal static class Resources
{
    private static readonly ResourceManager resourceMan =
        new ResourceManager("gpscar.My.Resources.Resources", typeof(Resources).Assembly);

    /// <summary>
    /// When null, each lookup uses the current UI culture.
    /// </summary>
    internal static CultureInfo Culture { get; set; }

    /// <summary>The program's name.</summary>
    internal static string carname => resourceMan.GetString("carname", Culture);
}
