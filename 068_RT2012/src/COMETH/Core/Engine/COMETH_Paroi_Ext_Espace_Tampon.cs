// Brought from 046_RE2020 (Core/Engine/COMETH_Paroi_Ext_Espace_Tampon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.EspaceTampon;
namespace COMETH
{
	/// <summary>
	/// Holds one wall between a buffer space and the outside, with values copied from its NORBEMEX
	/// input record. It computes the solar quantities for its orientation only when asked. Isr and
	/// Etp keep the value of the last Calcul_Isr or Calcul_Etp call, and read 0 before the first
	/// call.
	/// </summary>
	public class COMETH_Paroi_Ext_Espace_Tampon : COMETH_Objet, IMoteur_Paroi_Ext_Espace_Tampon
	{
		private int[] m_Id_Mas;
		private int m_Id_Ori;
		private double m_Rouv_max;
		private double m_Swe_ap;
		private double m_Swe_sp;
		private double m_Tle_ap;
		private double m_Tle_sp;
		private double m_Uue;
		private double m_Aue;
		private double m_Isr;
		private double m_Etp;
		/// <summary>
		/// Factors that scale only the direct and diffuse parts; the reflected part is never
		/// scaled. At 1.0 they leave both parts unchanged, and Copy does not read them from the
		/// input record.
		/// </summary>
		private double m_FfDir = 1.0;
		private double m_FfDiff = 1.0;
		public COMETH_Paroi_Ext_Espace_Tampon(NORBEMEX_Data_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
		{
			this.Copy(aParoi_Ext_Espace_Tampon);
		}
		public int[] Id_Mas
		{
			get
			{
				return m_Id_Mas;
			}
			set
			{
				m_Id_Mas = value;
			}
		}
		public int Id_Ori
		{
			get
			{
				return m_Id_Ori;
			}
			set
			{
				m_Id_Ori = value;
			}
		}
		public double Rouv_max
		{
			get
			{
				return m_Rouv_max;
			}
			set
			{
				m_Rouv_max = value;
			}
		}
		public double Swe_ap
		{
			get
			{
				return m_Swe_ap;
			}
			set
			{
				m_Swe_ap = value;
			}
		}
		public double Swe_sp
		{
			get
			{
				return m_Swe_sp;
			}
			set
			{
				m_Swe_sp = value;
			}
		}
		public double Tle_ap
		{
			get
			{
				return m_Tle_ap;
			}
			set
			{
				m_Tle_ap = value;
			}
		}
		public double Tle_sp
		{
			get
			{
				return m_Tle_sp;
			}
			set
			{
				m_Tle_sp = value;
			}
		}
		public double Uue
		{
			get
			{
				return m_Uue;
			}
			set
			{
				m_Uue = value;
			}
		}
		public double Aue
		{
			get
			{
				return m_Aue;
			}
			set
			{
				m_Aue = value;
			}
		}
		public double Isr
		{
			get
			{
				return m_Isr;
			}
		}
		public double Etp
		{
			get
			{
				return m_Etp;
			}
		}
		public double FfDir
		{
			get
			{
				return m_FfDir;
			}
			set
			{
				m_FfDir = value;
			}
		}
		public double FfDiff
		{
			get
			{
				return m_FfDiff;
			}
			set
			{
				m_FfDiff = value;
			}
		}
		/// <summary>
		/// Copies every input value except FfDir and FfDiff. Id_Mas is an array, so the wall holds
		/// the same array object as the input, not a copy of its elements.
		/// </summary>
		private void Copy(NORBEMEX_Data_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
		{
			this.m_Id_Mas = aParoi_Ext_Espace_Tampon.Id_Mas;
			this.m_Id_Ori = aParoi_Ext_Espace_Tampon.Id_Ori;
			this.m_Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
			this.m_Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
			this.m_Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
			this.m_Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
			this.m_Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;
			this.m_Uue = aParoi_Ext_Espace_Tampon.Uue;
			this.m_Aue = aParoi_Ext_Espace_Tampon.Aue;
		}
		/// <summary>
		/// Looks up the three irradiance parts for the orientation Id_Ori, then stores and returns
		/// their weighted sum. Example: FfDir 0.6 with direct 300, FfDiff 0.8 with diffuse 100, and
		/// reflected 20 give 180 + 80 + 20 = 280.
		/// </summary>
		public double Calcul_Isr()
		{
			m_Isr = m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(this.Id_Ori) + m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(this.Id_Ori) + EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(this.Id_Ori);
			return m_Isr;
		}
		/// <summary>
		/// Applies the same weighting as Calcul_Isr to the illuminance values. The result is only
		/// stored, so Etp must be read after this call.
		/// </summary>
		public void Calcul_Etp()
		{
			m_Etp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(this.Id_Ori) + m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(this.Id_Ori) + EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(this.Id_Ori);
		}
	}
}
