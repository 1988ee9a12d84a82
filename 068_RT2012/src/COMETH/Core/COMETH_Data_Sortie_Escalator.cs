// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Escalator.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// COMETH Data de sortie des escalator (vecteurs sur l'ensemble de la durée de la simulation)
    /// </summary>
    public class COMETH_Data_Sortie_Escalator : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// O_Pesc_h gets one slot per simulated hour, but O_Cef_esc is a single double, so it can
        /// hold only one value for the run, not one per hour.
        /// </summary>
        public COMETH_Data_Sortie_Escalator()
        {
            this.O_Pesc_h = new double[this.Cadenceur.Duree_Simul.Valeur];
        }

        /// <summary>
        /// Demande électrique horaire des escalator Du bâtiment
        /// </summary>
        [RentaRo_Property(Title = "Demande électrique horaire des escalator du batiment", Unit = "W")]
        public double[] O_Pesc_h { get; set; }

        /// <summary>
        /// consommation électrique horaire des escalator Du bâtiment
        /// </summary>
        [RentaRo_Property(Title = "consommation électrique horaire des escalator du batiment", Unit = "Wh")]
        public double O_Cef_esc { get; set; }


    }
}
