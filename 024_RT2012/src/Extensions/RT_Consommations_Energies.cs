using System;

namespace RT2012.Extensions
{
    /// <summary>
    /// Property class handling Energy Consumptions in COMETH Context
    /// </summary>
	public class RT_Consommations_Energies
	{
        /// <summary>
        /// Sizes the array for the RT_Types_Energies values; an enum value of 6 or more makes the
        /// indexer throw IndexOutOfRangeException.
        /// </summary>
        static uint NB_ENERGIES = 6;

        double[] m_Consomations;

        /// <summary>Initializes a new instance of the RT_Consommations_Energies class.</summary>
        public RT_Consommations_Energies()
        {
            m_Consomations = new double[NB_ENERGIES];
        }

        /// <param name="aType_Energie">Type d'énergie auquel on veut accéder</param>
        /// <returns>Consommation d'énergie du type fourni (kWh/m²/an)</returns>
        public double this[RT_Types_Energies aType_Energie]
        {
            get { return m_Consomations[(int)aType_Energie]; }
            set { m_Consomations[(int)aType_Energie] = value; }
        }

        /// <summary>
        /// Scales every energy in place, for example 10 kWh/m²/an × 0.5 gives 5.
        /// </summary>
        public void Multiply(double aCoefficient)
        {
            for (int i = 0; i < RT_Consommations_Energies.NB_ENERGIES; i++)
                m_Consomations[i] *= aCoefficient;
        }

        public void Clear()
        {
            for (int i = 0; i < RT_Consommations_Energies.NB_ENERGIES; i++)
                m_Consomations[i] = 0.0;
        }
	}


}
