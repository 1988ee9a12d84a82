/*
 * Stores one consumption value for each of six energy types in a fixed array, indexed by the
 * energy enum cast to int, with helpers to reset or scale all values.
 */
namespace RE2020
{
	public class RT_Consommations_Energies
	{
		private double[] m_Consomations;
		
		public RT_Consommations_Energies()
		{
            m_Consomations = new double[NB_ENERGIES];
		}

		/// <summary>
		/// The enum's integer value is the array index, so it must be between 0 and 5, or an
		/// IndexOutOfRangeException is thrown.
		/// </summary>
		public double this[E_Id_En_Gen aType_Energie]
		{
			get
			{
				//['Type_Energie' donne l'index dans le tableau 'm_Consomations']
				return m_Consomations[(int)aType_Energie];
			}

			set
			{
				m_Consomations[(int)aType_Energie] = value;
			}
		}

		public void Clear()
        {
			for (uint aIndex_Energie = 0; aIndex_Energie < NB_ENERGIES; aIndex_Energie++)
            {
				m_Consomations[aIndex_Energie] = 0.0;
            }
        }

		/// <summary>
		/// Scales every stored value in place. For example, a coefficient of 0 has the same effect
		/// as Clear.
		/// </summary>
		public void Multiply(double aCoefficient)
        {
			for (uint aIndex_Energie = 0; aIndex_Energie < NB_ENERGIES; aIndex_Energie++)
			{
				m_Consomations[aIndex_Energie] *= aCoefficient;
			}
		}

		static private uint NB_ENERGIES = 6;

	}
}
