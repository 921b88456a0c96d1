/*
 * Defines judge_hz, nested in an otherwise empty judgec class, as a mutable record that other code
 * reads and writes through plain get/set properties. It groups numbers, strings and flags,
 * including three pairs of a boolean flag and a string (sql1_is/sql1, sql2_is/sql2, sql3_is/sql3).
 * Those pairs are linked by name only, since nothing here ties a flag to its string. Only km
 * converts its value; every other property returns exactly what was last stored.
 */
using System;

namespace gpscar
{
	public class judgec
	{
		public class judge_hz
		{
			private short j_a0188;
			/// <summary>
			/// Most strings start as "", so a fresh instance can be used without null checks;
			/// j_gps1 and j_gps2 have no initializer and start null.
			/// </summary>
			private string j_wztype = "";
			private decimal j_wz;
			private string j_gs = "";
			private bool j_sql1_is = false;
			private string j_sql1 = "";
			private bool j_sql2_is = false;
			private string j_sql2 = "";
			private bool j_sql3_is = false;
			private string j_sql3 = "";
			private string j_wav = "";
			private string j_wavtext = "";
			private short j_wavcoufen = 0;
			private string j_type = "";
			/// <summary>
			/// km is kept as a string that starts empty, so reading km before any assignment makes
			/// decimal.Parse throw a FormatException.
			/// </summary>
			private string j_km = "";
			private string j_gps1;
			private string j_gps2;
			/// <summary>
			/// Unlike the other flags, j_isend starts true.
			/// </summary>
			private bool j_isend = true;
			private bool j_isst = false;
			private string j_fenz = "";
			private bool j_b6 = false;
			private decimal j_copymm = 0;
			private decimal j_copymmjj = 0;
			/// <summary>
			/// j_b2 starts as the text "0", not as an empty string.
			/// </summary>
			private string j_b2 = "0";
			public short a0188
			{
				get
				{
					return j_a0188;
				}
				set
				{
					j_a0188 = value;
				}
			}
			public string wztype
			{
				get
				{
					return j_wztype;
				}
				set
				{
					j_wztype = value;
				}
			}
			public decimal wz
			{
				get
				{
					return j_wz;
				}
				set
				{
					j_wz = value;
				}
			}
			public string gs
			{
				get
				{
					return j_gs;
				}
				set
				{
					j_gs = value;
				}
			}
			public bool sql1_is
			{
				get
				{
					return j_sql1_is;
				}
				set
				{
					j_sql1_is = value;
				}
			}
			public string sql1
			{
				get
				{
					return j_sql1;
				}
				set
				{
					j_sql1 = value;
				}
			}
			public bool sql2_is
			{
				get
				{
					return j_sql2_is;
				}
				set
				{
					j_sql2_is = value;
				}
			}
			public string sql2
			{
				get
				{
					return j_sql2;
				}
				set
				{
					j_sql2 = value;
				}
			}
			public bool sql3_is
			{
				get
				{
					return j_sql3_is;
				}
				set
				{
					j_sql3_is = value;
				}
			}
			public string sql3
			{
				get
				{
					return j_sql3;
				}
				set
				{
					j_sql3 = value;
				}
			}
			public string wav
			{
				get
				{
					return j_wav;
				}
				set
				{
					j_wav = value;
				}
			}
			public string wavtext
			{
				get
				{
					return j_wavtext;
				}
				set
				{
					j_wavtext = value;
				}
			}
			public short wavcoufen
			{
				get
				{
					return j_wavcoufen;
				}
				set
				{
					j_wavcoufen = value;
				}
			}
			public string type
			{
				get
				{
					return j_type;
				}
				set
				{
					j_type = value;
				}
			}
			public decimal km
			{
				get
				{
					// Both this parse and the setter's Convert.ToString use the current culture,
					// so a value round-trips under one culture; for example, 12.50m is stored as
					// "12.50" and read back as 12.50m.
					return decimal.Parse(j_km);
				}
				set
				{
					j_km = Convert.ToString(value);
				}
			}
			public string gps1
			{
				get
				{
					return j_gps1;
				}
				set
				{
					j_gps1 = value;
				}
			}
			public string gps2
			{
				get
				{
					return j_gps2;
				}
				set
				{
					j_gps2 = value;
				}
			}
			public bool isend
			{
				get
				{
					return j_isend;
				}
				set
				{
					j_isend = value;
				}
			}
			public bool isst
			{
				get
				{
					return j_isst;
				}
				set
				{
					j_isst = value;
				}
			}
			public string fenz
			{
				get
				{
					return j_fenz;
				}
				set
				{
					j_fenz = value;
				}
			}
			public bool b6
			{
				get
				{
					return j_b6;
				}
				set
				{
					j_b6 = value;
				}
			}
			public decimal copymm
			{
				get
				{
					return j_copymm;
				}
				set
				{
					j_copymm = value;
				}
			}
			public decimal copymmjj
			{
				get
				{
					return j_copymmjj;
				}
				set
				{
					j_copymmjj = value;
				}
			}
			public string b2
			{
				get
				{
					return j_b2;
				}
				set
				{
					j_b2 = value;
				}
			}
		}
	}
}
