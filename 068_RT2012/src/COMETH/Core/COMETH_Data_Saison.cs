// Brought from 046_RE2020 (Core/COMETH_Data_Saison.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Season thresholds for heating (ch) and cooling (fr). Each threshold sits in a private field
    /// with a default, so a new object already has usable values before any setter runs.
    /// </summary>
    public class COMETH_Data_Saison : COMETH_Data_Input_Base, NORBEMEX_Saison_Groupe
    {
        /// <summary>
        /// Exposes m_cat_amb, declared just below. It defaults to 0 because the field has no
        /// initializer.
        /// </summary>
        public int cat_amb { get => m_cat_amb; set => m_cat_amb = value; }

        private int m_cat_amb;
        /// <summary>
        /// These initializers are float literals widened to double. Since 20 and 1 are exactly
        /// representable, the stored defaults are exactly 20.0 and 1.0.
        /// </summary>
        private double m_seuil_debut_ch = 20.0f;
        private double m_seuil_fin_ch = 1.0f;
        private double m_seuil_debut_fr = 20.0f;
        private double m_seuil_fin_fr = 1.0f;

        public double seuil_debut_ch { get => m_seuil_debut_ch; set => m_seuil_debut_ch = value; }
        public double seuil_fin_ch { get => m_seuil_fin_ch; set => m_seuil_fin_ch = value; }
        public double seuil_debut_fr { get => m_seuil_debut_fr; set => m_seuil_debut_fr = value; }
        public double seuil_fin_fr { get => m_seuil_fin_fr; set => m_seuil_fin_fr = value; }
        public int Nb_occ_ref { get; set; }
    }
}
