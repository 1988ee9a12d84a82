/*
 * Adds the heat of the supply fan to the upstream outlet temperature and the fan power to the
 * supply-fan consumption entry. Humidity passes through unchanged.
 */
using System.Collections.Generic;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    class COMETH_Ventilateur_Soufflage : COMETH_System_Ventilation_Mecanique
    {
        #region Constantes
        private const double ToM3h = 3600f;
        #endregion
        #region Attributs

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
        protected double m_T_souf1;             //Température de l’air soufflé sans l’influence des auxiliaires de ventilation [°C]
        protected double m_C_vent;              // Consommation électrique du ventilateur de soufflage [W]
        
        #endregion
        #region Accesseurs

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get
            {
                return m_Ventil_Specifique_Soufflage_Collection;
            }
            set
            {
                m_Ventil_Specifique_Soufflage_Collection = value;
            }
        }

        public double T_souf1
        {
            get
            {
                return m_T_souf1;
            }
        }

        public double C_vent
        {
            get
            {
                return m_C_vent;
            }
            set
            {
                m_C_vent = value;
            }
        }
        #endregion
        #region Constructeurs

        public COMETH_Ventilateur_Soufflage()
            : base(null)
        {

        }
        #endregion
        #region Méthodes

        override public void Run_System()
        {
            base.Run_System();
            Calcul_T_air_souffle();
        }

        /// <summary>
        /// The += needs the dictionary from the base class to already hold the Aux_Ven_Souffle key.
        /// </summary>
        override public Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> laux = base.Calcul_Conso_System();
            laux[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] += m_C_vent;

            return (laux);
        }

        /// <summary>
        /// Sums the mass flow of all supply outlets as Rho_Souff × Qv_souf_cond. It then raises the
        /// upstream temperature by 80 % of the fan power over 1006 × that flow. Example: 100 W and
        /// 0.5 kg/s give a rise of 80/503 ≈ 0.16 °C.
        /// </summary>
        private void Calcul_T_air_souffle()
        {
            double lDebit_Total = 0;
            foreach (var laData_Ventilation_collection in m_Ventil_Specifique_Soufflage_Collection)
            {
                lDebit_Total += laData_Ventilation_collection.Rho_Souff * laData_Ventilation_collection.Qv_souf_cond;
            }
            
            m_T_souf1 = base.T_air_out() + 0.8 * m_C_vent / (1006 * lDebit_Total);
        }

        override public double T_air_out()
        {
            return (m_T_souf1);
        }

        /// <summary>
        /// Returns the upstream outlet temperature, before the fan heat is added.
        /// </summary>
        override public double T_air_in_Prev_Comp()
        {
            return (base.T_air_out());
        }

        override public double W_air_out()
        {
            return (base.W_air_out());
        }
        #endregion
    }
}
