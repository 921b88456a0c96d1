/*
 * Checks NMEA RMC parsing in two ways: live, through a pseudo-terminal wired to the main form, and
 * directly, through Form2.gps_rmc. It also checks the distance helper Getjwdjl on degree-minute
 * strings. The live test reads the result from Module1.newgps, the fix shared with the rest of the
 * program, and polls it with TestEnv.Pump until the expected status shows up.
 */
using System.Text;
using Xunit;

namespace gpscar.Tests;

public class GpsTests
{
    /// <summary>
    /// Builds a complete sentence with its NMEA checksum: the XOR of every character between '$'
    /// and '*', written as two upper-case hex digits.
    /// </summary>
    private static string Nmea(string body)
    {
        int sum = 0;
        foreach (char c in body) sum ^= c;
        return "$" + body + "*" + sum.ToString("X2");
    }

    [Fact]
    public void RmcFromReceiverReachesNewgps()
    {
        using var pty = new TestEnv.Pty();
        Form2 main = TestEnv.FreshMain(pty.Device);
        main.Show();
        pty.Write(Encoding.ASCII.GetBytes(Nmea("GPRMC,081836,A,3751.6500,N,14507.3600,E,10.0,360.0,130998,011.3,E") + "\r\n"));
        Assert.True(TestEnv.Pump(() => Module1.newgps.gA == "A"), "no fix arrived");
        // g1 takes the longitude field and g2 the latitude, both still in ddmm.mmmm form rather
        // than decimal degrees; g3 takes the course field.
        Assert.Equal(14507.36m, Module1.newgps.g1);
        Assert.Equal(3751.65m, Module1.newgps.g2);
        Assert.Equal(360m, Module1.newgps.g3);
        // The speed field is 10.0 knots, and 10 × 1.852 gives the 18.52 km/h stored in speed.
        Assert.Equal(18.52m, Module1.newgps.speed);
        // a sentence split over two reads, then a void fix
        pty.Write(Encoding.ASCII.GetBytes(Nmea("GPRMC,081900,V,,,,,,,130998,,") .Substring(0, 10)));
        // gA can only turn to V if these two pieces are joined, so the serial reader has to carry
        // the unfinished text from one read into the next.
        pty.Write(Encoding.ASCII.GetBytes(Nmea("GPRMC,081900,V,,,,,,,130998,,").Substring(10) + "\r\n"));
        Assert.True(TestEnv.Pump(() => Module1.newgps.gA == "V"), "the void fix did not arrive");
        main.Close();
    }

    [Theory]
    [InlineData("GPRMC,1,A,3000.5,N,12000.25,E,0.0,45.5,010120,,", "A", 12000.25, 3000.5, 45.5)]
    [InlineData("GNRMC,1,V,,,,,,,010120,,", "V", 0, 0, 0)]
    public void RmcRules(string body, string status, double lon, double lat, double course)
    {
        // A void sentence with empty fields still yields a fix object: gA is V and the coordinates
        // are 0, not null. The GNRMC talker prefix is accepted just like GPRMC.
        var fix = Form2.gps_rmc(Nmea(body));
        Assert.Equal(status, fix.gA);
        Assert.Equal((decimal)lon, fix.g1);
        Assert.Equal((decimal)lat, fix.g2);
        Assert.Equal((decimal)course, fix.g3);
    }

    [Theory]
    [InlineData("3000.0000", "12000.0000", "3001.0000", "12000.0000", "1.8553")] // one minute of latitude
    [InlineData("3000.5", "12000.25", "3000.5000", "12000.2500", "0")] // a short first point is the same point
    [InlineData("3000.1234", "12000.2500", "3000.12345", "12000.25", "0")] // a fifth digit is below 0.0001 minute
    public void DistanceBetweenDegreeMinuteReadings(string wd1, string jd1, string wd2, string jd2, string km)
    {
        Assert.Equal(km, new GpsCount().Getjwdjl(wd1, jd1, wd2, jd2));
    }

    [Theory]
    [InlineData("$GPRMC,1,A,3000.5,N,12000.25,E,0.0,45.5,010120,,*00")] // wrong checksum
    [InlineData("$GPGGA,1,3000.5,N,12000.25,E,1,08,0.9,545.4,M,46.9,M,,")] // not RMC
    [InlineData("$GPRMC,1,A,30x0.5,N,12000.25,E,0.0,45.5,010120,,")] // unreadable number
    [InlineData("$GPRMC,1,A,3000.5")] // cut short
    public void BadSentenceIsNoFix(string sentence)
    {
        Assert.Null(Form2.gps_rmc(sentence));
    }
}
