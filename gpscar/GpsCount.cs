/*
 * Converts two GPS positions given as degree-minute strings (latitude wd, longitude jd, in
 * ddmm.mmmm style) into decimal degrees and returns the great-circle distance between them as
 * text. Getjwdjl checks and normalises each string, then splits it into degrees, whole minutes and
 * ten-thousandths of a minute according to where the dot sits. It passes the four decimal values
 * to GetDistance, which applies the haversine formula and rounds the result. Any rejected or
 * unparsable input yields the string "100".
 */
using System;
using System.Data.SQLite;

namespace gpscar
{
    public class GpsCount
    {

        /// <summary>

        /// 地球平均半径
        /// </summary>
        private static double EARTH_RADIUS = 6378.137;

 
        /// <summary>
        /// Returns the distance from (wd1, jd1) to (wd2, jd2) as text, or "100" when input is too
        /// short, lacks a checked dot or fails to parse.
        /// </summary>
        public string Getjwdjl(string wd1, string jd1, string wd2, string jd2)
        {
            // d, m and dfz are reused for all four strings; Sdf and Edf receive the longitudes,
            // Wdf and Ndf the latitudes, all in decimal degrees.
            int d;
            int m;
            double dfm;
            int dfz;
            double Sdf;
            double Edf;
            double Wdf;
            double Ndf;

            try
            {
                // The non-short-circuit | evaluates every Length, so a null string throws here and
                // the catch returns "100".
                if (wd1.Length < 3 | jd1.Length < 3 | wd2.Length < 3 | jd2.Length < 3)
                {
                    return "100";
                    //无效
                }

                // Only wd2 and jd2 are checked for a dot; if wd1 or jd1 lacks one, Split('.')[1]
                // throws and the catch returns "100".
                if (wd2.IndexOf(".") == -1)
                {
                    return "100";
                }

                // Pad or cut each fraction to four digits, because it is later read as ten-thousandths
                // of a minute. For example, "3958.5" becomes "3958.5000", so dfz = 5000, which is 0.5
                // minute.
                if (wd1.Split('.')[1].Length != 4)
                {
                    wd1 = wd1.Split('.')[0] + "." + wd1.Split('.')[1].PadRight(4, '0').Substring(0, 4);
                }
                if (jd1.Split('.')[1].Length != 4)
                {
                    jd1 = jd1.Split('.')[0] + "." + jd1.Split('.')[1].PadRight(4, '0').Substring(0, 4);
                }
                if (wd2.Split('.')[1].Length != 4)
                {
                    wd2 = wd2.Split('.')[0] + "." + wd2.Split('.')[1].PadRight(4, '0').Substring(0, 4);
                }
                if (jd2.IndexOf(".") == -1)
                {
                    return "100";
                }
                if (jd2.Split('.')[1].Length != 4)
                {
                    jd2 = jd2.Split('.')[0] + "." + jd2.Split('.')[1].PadRight(4, '0').Substring(0, 4);
                }

                //经
                if (jd1.IndexOf(".") == 5)
                {
                    // A dot at index 5 means three degree digits: "11620.5000" gives d = 116, m =
                    // 20, dfz = 5000, so Sdf = 116 + 20.5 / 60 ≈ 116.3417.
                    d = int.Parse(jd1.Substring(0, 3));

                    m = int.Parse(jd1.Substring(3, 2));

                    dfz = int.Parse(jd1.Substring(6, jd1.Length - 6));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Sdf = d + dfm / 60;
                }
                else
                {
                    // Any other dot position is read as two degree digits with the fraction
                    // starting at index 5, e.g. "9630.0000" gives 96 + 30 / 60 = 96.5.
                    d = int.Parse(jd1.Substring(0, 2));

                    m = int.Parse(jd1.Substring(2, 2));

                    dfz = int.Parse(jd1.Substring(5, jd1.Length - 5));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Sdf = d + dfm / 60;
                }
                if (jd2.IndexOf(".") == 5)
                {
                    d = int.Parse(jd2.Substring(0, 3));

                    m = int.Parse(jd2.Substring(3, 2));

                    dfz = int.Parse(jd2.Substring(6, jd2.Length - 6));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Edf = d + dfm / 60;
                }
                else
                {
                    d = int.Parse(jd2.Substring(0, 2));

                    m = int.Parse(jd2.Substring(2, 2));

                    dfz = int.Parse(jd2.Substring(5, jd2.Length - 5));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Edf = d + dfm / 60;
                }


                //纬
                if (wd1.IndexOf(".") == 4)
                {
                    // Latitudes use one fewer degree digit: a dot at index 4, as in "3958.5000",
                    // gives 39 + 58.5 / 60 = 39.975.
                    d = int.Parse(wd1.Substring(0, 2));

                    m = int.Parse(wd1.Substring(2, 2));

                    dfz = int.Parse(wd1.Substring(5, wd1.Length - 5));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Wdf = d + dfm / 60;
                    
                }
                else
                {
                    // Otherwise one degree digit is taken, so "958.5000" gives 9 + 58.5 / 60 =
                    // 9.975.
                    d = int.Parse(wd1.Substring(0, 1));

                    m = int.Parse(wd1.Substring(1, 2));

                    dfz = int.Parse(wd1.Substring(4, wd1.Length - 4));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Wdf = d + dfm / 60;
                   
                }
                if (wd2.IndexOf(".") == 4)
                {
                    d = int.Parse(wd2.Substring(0, 2));

                    m = int.Parse(wd2.Substring(2, 2));

                    dfz = int.Parse(wd2.Substring(5, wd2.Length - 5));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Ndf = d + dfm / 60;
                   
                }
                else
                {
                    d = int.Parse(wd2.Substring(0, 1));

                    m = int.Parse(wd2.Substring(1, 2));

                    dfz = int.Parse(wd2.Substring(4, wd2.Length - 4));

                    dfm = m + Convert.ToDouble(dfz) / 10000;

                    Ndf = d + dfm / 60;
                    
                }

                // GetDistance takes latitude before longitude for each point, hence the order Wdf,
                // Sdf, Ndf, Edf.
                double returnA = GetDistance(Wdf, Sdf, Ndf, Edf);
                return returnA.ToString();
            }
            catch (Exception)
            {
                // Parse and index errors from int.Parse, Substring or Split all end here with the
                // same "100" as the explicit rejections.
                return "100";
            }

        }

        #region 根据经纬度算距离
        private static double rad(double d)
        {
            double r = d * Math.PI / 180.0;
            return r;
        }
        /// <summary>
        /// 求两经纬度的距离
        /// </summary>
        public static double GetDistance(double lat1, double lng1, double lat2, double lng2)
        {
            double radLat1 = rad(lat1);
            double radLat2 = rad(lat2);
            double a = radLat1 - radLat2;
            double b = rad(lng1) - rad(lng2);

            // a and b are the latitude and longitude differences in radians; this haversine
            // expression gives the central angle, which multiplying by EARTH_RADIUS turns into
            // kilometres, the unit of 6378.137.
            double result = 2 * Math.Asin(Math.Sqrt(Math.Pow(Math.Sin(a / 2), 2) + Math.Cos(radLat1) * Math.Cos(radLat2) * Math.Pow(Math.Sin(b / 2), 2)));
            result = result * EARTH_RADIUS;
            // Rounds to four decimals: 12.345678 becomes Math.Round(123456.78) / 10000 = 12.3457.
            double goal = Math.Round(result * 10000) / 10000;
            return goal;
        }
        #endregion


    }
}
