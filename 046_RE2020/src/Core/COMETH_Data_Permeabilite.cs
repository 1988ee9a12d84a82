/*
 * Holds four permeability coefficients exposed through the NORBEMEX_Permeabilite interface, each
 * property reading and writing its own private field, under the record name Flux_Permeabilite.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
	internal class COMETH_Data_Permeabilite : COMETH_Data_Input_Base, NORBEMEX_Permeabilite
	{
		private	double	m_Cdef;
		private	double	m_Z;
		private	double	m_Cp;
		private	double	m_n;

		/// <summary>
		/// Sets all four coefficients at once, in the order Cdef, Z, Cp, n.
		/// </summary>
		public COMETH_Data_Permeabilite( double aCdef, double aZ, double aCp, double a_n )
		{
			m_Name = "Flux_Permeabilite";
			m_Cdef = aCdef;
			m_Z = aZ;
			m_Cp = aCp;
			m_n = a_n;
		}

		/// <summary>
		/// Leaves every coefficient at zero until it is set through the properties.
		/// </summary>
		public COMETH_Data_Permeabilite()
		{
			m_Name = "Flux_Permeabilite";
		}

		#region NORBEMEX_Permeabilite Membres

		public double Cdef
		{
			get { return m_Cdef; }
			set { m_Cdef = value; }
		}

		public double Z
		{
			get { return m_Z; }
			set { m_Z = value; }
		}

		public double Cp
		{
			get { return m_Cp; }
			set { m_Cp = value; }
		}

		public double n
		{
			get { return m_n; }
			set { m_n = value; }
		}

		#endregion
	}
}
