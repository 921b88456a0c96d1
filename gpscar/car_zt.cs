/*
 * Holds one set of status values as a mutable data object with no behaviour of its own. Each
 * public property is a bare get/set pair over its own private field, with no validation,
 * conversion or change notification, so a value read back is exactly the last value stored. Most
 * values are bytes, two are shorts and two are strings. No field has an initializer, so every new
 * instance starts with numeric values at zero and both strings null.
 */
namespace gpscar
{
	/// <summary>
	/// The properties are independent of one another, so callers may fill them in any order, and a
	/// partly filled instance is still usable as far as this class is concerned.
	/// </summary>
	public class car_zt
	{
		/// <summary>
		/// A short holds only -32768 to 32767, so a caller with an int value must narrow it before
		/// assigning; the same holds for m_zt_zuans.
		/// </summary>
		private short m_zt_speed;
		private byte m_zt_yingdzt;
		private short m_zt_zuans;
		private byte m_zt_fadjizt;
		/// <summary>
		/// This field starts as null rather than empty, so readers should test for null before
		/// calling string methods on zt_dangw; m_zt_gps behaves the same way.
		/// </summary>
		private string m_zt_dangw;
		/// <summary>
		/// Byte fields take 0 to 255 and default to 0, so a value that was never assigned cannot be
		/// told apart from an explicit 0.
		/// </summary>
		private byte m_zt_zdqiy;
		private byte m_zt_laba;
		private byte m_zt_dianhkg;
		private byte m_zt_zidongtb;
		private byte m_zt_lihe;
		private byte m_zt_l_skd;
		private byte m_zt_l_wd;
		private byte m_zt_l_jsd;
		private byte m_zt_l_zzx;
		private byte m_zt_l_yzx;
		private byte m_zt_l_ygd;
		private byte m_zt_l_jgd;
		private byte m_zt_yisa1;
		private byte m_zt_yisa2;
		private byte m_zt_yisa3;
		private byte m_zt_isyur;
		private byte m_zt_isyur2;
		private byte m_zt_jisizw;
		private byte m_zt_jisicm;
		private byte m_zt_shous;
		private byte m_zt_anqd;
		private byte m_zt_fusa;
		private string m_zt_gps;
		private byte m_zt_tuoly;

		/// <summary>
		/// The setter stores the value as given, so any range check belongs to the caller; every
		/// other property here works the same way.
		/// </summary>
		public short zt_speed
		{
			get
			{
				return m_zt_speed;
			}
			set
			{
				m_zt_speed = value;
			}
		}

		public byte zt_yingdzt
		{
			get
			{
				return m_zt_yingdzt;
			}
			set
			{
				m_zt_yingdzt = value;
			}
		}

		public short zt_zuans
		{
			get
			{
				return m_zt_zuans;
			}
			set
			{
				m_zt_zuans = value;
			}
		}

		public byte zt_fadjizt
		{
			get
			{
				return m_zt_fadjizt;
			}
			set
			{
				m_zt_fadjizt = value;
			}
		}

		public string zt_dangw
		{
			get
			{
				return m_zt_dangw;
			}
			set
			{
				m_zt_dangw = value;
			}
		}

		public byte zt_zdqiy
		{
			get
			{
				return m_zt_zdqiy;
			}
			set
			{
				m_zt_zdqiy = value;
			}
		}

		public byte zt_laba
		{
			get
			{
				return m_zt_laba;
			}
			set
			{
				m_zt_laba = value;
			}
		}

		public byte zt_dianhkg
		{
			get
			{
				return m_zt_dianhkg;
			}
			set
			{
				m_zt_dianhkg = value;
			}
		}

		public byte zt_zidongtb
		{
			get
			{
				return m_zt_zidongtb;
			}
			set
			{
				m_zt_zidongtb = value;
			}
		}

		public byte zt_lihe
		{
			get
			{
				return m_zt_lihe;
			}
			set
			{
				m_zt_lihe = value;
			}
		}

		public byte zt_l_skd
		{
			get
			{
				return m_zt_l_skd;
			}
			set
			{
				m_zt_l_skd = value;
			}
		}

		public byte zt_l_wd
		{
			get
			{
				return m_zt_l_wd;
			}
			set
			{
				m_zt_l_wd = value;
			}
		}

		public byte zt_l_jsd
		{
			get
			{
				return m_zt_l_jsd;
			}
			set
			{
				m_zt_l_jsd = value;
			}
		}

		public byte zt_l_zzx
		{
			get
			{
				return m_zt_l_zzx;
			}
			set
			{
				m_zt_l_zzx = value;
			}
		}

		public byte zt_l_yzx
		{
			get
			{
				return m_zt_l_yzx;
			}
			set
			{
				m_zt_l_yzx = value;
			}
		}

		public byte zt_l_ygd
		{
			get
			{
				return m_zt_l_ygd;
			}
			set
			{
				m_zt_l_ygd = value;
			}
		}

		public byte zt_l_jgd
		{
			get
			{
				return m_zt_l_jgd;
			}
			set
			{
				m_zt_l_jgd = value;
			}
		}

		public byte zt_yisa1
		{
			get
			{
				return m_zt_yisa1;
			}
			set
			{
				m_zt_yisa1 = value;
			}
		}

		public byte zt_yisa2
		{
			get
			{
				return m_zt_yisa2;
			}
			set
			{
				m_zt_yisa2 = value;
			}
		}

		public byte zt_yisa3
		{
			get
			{
				return m_zt_yisa3;
			}
			set
			{
				m_zt_yisa3 = value;
			}
		}

		public byte zt_isyur
		{
			get
			{
				return m_zt_isyur;
			}
			set
			{
				m_zt_isyur = value;
			}
		}

		public byte zt_isyur2
		{
			get
			{
				return m_zt_isyur2;
			}
			set
			{
				m_zt_isyur2 = value;
			}
		}

		public byte zt_jisizw
		{
			get
			{
				return m_zt_jisizw;
			}
			set
			{
				m_zt_jisizw = value;
			}
		}

		public byte zt_jisicm
		{
			get
			{
				return m_zt_jisicm;
			}
			set
			{
				m_zt_jisicm = value;
			}
		}

		public byte zt_shous
		{
			get
			{
				return m_zt_shous;
			}
			set
			{
				m_zt_shous = value;
			}
		}

		public byte zt_anqd
		{
			get
			{
				return m_zt_anqd;
			}
			set
			{
				m_zt_anqd = value;
			}
		}

		public byte zt_fusa
		{
			get
			{
				return m_zt_fusa;
			}
			set
			{
				m_zt_fusa = value;
			}
		}

		public string zt_gps
		{
			get
			{
				return m_zt_gps;
			}
			set
			{
				m_zt_gps = value;
			}
		}

		public byte zt_tuoly
		{
			get
			{
				return m_zt_tuoly;
			}
			set
			{
				m_zt_tuoly = value;
			}
		}
	}
}
