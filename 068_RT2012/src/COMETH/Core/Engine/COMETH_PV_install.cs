// Brought from 046_RE2020 (Core/Engine/COMETH_PV_install.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Xml.Serialization;


namespace COMETH
{
    /// <summary>
    /// Holds the inverters of a PV installation and, on every new hour, recomputes Pond as the sum
    /// over inverters of MPPT power times PV efficiency.
    /// </summary>
    [Serializable()]
    public class COMETH_PV_install : COMETH_Objet
    {
        #region Constructors
        public COMETH_PV_install(NORBEMEX_PV_install aIPV_install)
        {
            // Subscribing to OnNewHour is what keeps Pond current.
            Cadenceur.OnNewHour += PV_install_init_pas_en_cours;
            m_OnduleurPV_Collection = new COMETH_Onduleur_PV_Collection();
        }

        #endregion Constructors
        #region Properties

        public COMETH_Onduleur_PV_Collection OnduleurPV_Collection
        {
            get { return m_OnduleurPV_Collection; }
            // Replacing the collection takes effect from the next hour, when the handler rereads
            // the field.
            set { m_OnduleurPV_Collection = value; }
        }

        /// <summary>
        /// Value from the latest hourly recomputation; 0 before the first new hour.
        /// </summary>
        public double Pond { get => m_Pond; }
        #endregion Properties
        #region Methods
        #region cadenceur
        /// <summary>
        /// Resets the sum, then adds each inverter's Puissance_MPPT × Rendement_PV. For example, 3
        /// × 0.95 + 2 × 0.9 = 4.65. An empty collection gives 0.
        /// </summary>
        private void PV_install_init_pas_en_cours(object sender, EventArgs e)
        {
            m_Pond = 0;
            foreach (COMETH_Onduleur_PV lCOMETH_Onduleur_PV in m_OnduleurPV_Collection)
            {
                m_Pond += (lCOMETH_Onduleur_PV.Puissance_MPPT() * lCOMETH_Onduleur_PV.Rendement_PV());
            }
        }
        #endregion cadenceur
        #endregion Methods
        #region Fields
        private double m_Pond;
        private COMETH_Onduleur_PV_Collection m_OnduleurPV_Collection;
        #endregion
    }
}
