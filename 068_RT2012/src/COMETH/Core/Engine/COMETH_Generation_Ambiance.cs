// Brought from 046_RE2020 (Core/Engine/COMETH_Generation_Ambiance.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Gen.Gestion_Regulation_Generation;
namespace COMETH
{
    /// <summary>
    /// Ambient temperature around generation equipment placed outside: a blend of the outdoor
    /// temperature and a season reference, weighted by the regulation's B2nd factor.
    /// </summary>
    public class COMETH_AmbianceExterieurePourGeneration : COMETH_Objet, NORBEMEX_Ambiance
    {
        private COMETH_Gestion_Regulation_Generation mGestionRegulationGeneration;
        private double m_Theta_Amb = 0.0d;
        public COMETH_AmbianceExterieurePourGeneration(COMETH_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation)
        {
            mGestionRegulationGeneration = aCOMETH_Gestion_Regulation_Generation;
        }

        /// <summary>
        /// Recomputed on every read from the current season flags and outdoor temperature; the
        /// field only keeps the last value read.
        /// </summary>
        public double Theta_amb
        {
            get
            {
                // Heating only uses reference 20, cooling only uses 26, and both or neither uses
                // the midpoint 23. With B2nd 0.4, outdoor 5 and heating only, the result is 0.4 ×
                // 5 + 0.6 × 20 = 14.
                if (mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_ch == 1 && mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_fr == 0)
                {
                    // B2nd 1 follows the outdoor temperature fully, while B2nd 0 gives the
                    // reference alone.
                    m_Theta_Amb = mGestionRegulationGeneration.B2nd * Climat.Theta_ext.Valeur + (1 - mGestionRegulationGeneration.B2nd) * 20;
                }
                else if (mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_ch == 0 && mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_fr == 1)
                {
                    m_Theta_Amb = mGestionRegulationGeneration.B2nd * Climat.Theta_ext.Valeur + (1 - mGestionRegulationGeneration.B2nd) * 26;
                }
                else
                {
                    m_Theta_Amb = mGestionRegulationGeneration.B2nd * Climat.Theta_ext.Valeur + (1 - mGestionRegulationGeneration.B2nd) * (46 / 2.0);
                }
                return m_Theta_Amb;
            }
        }

    }
    /// <summary>
    /// Ambient temperature for generation equipment placed inside: the same season references as
    /// the exterior case, with no outdoor weighting.
    /// </summary>
    public class COMETH_AmbianceInterieurePourGeneration : COMETH_Objet, NORBEMEX_Ambiance
    {
        private COMETH_Gestion_Regulation_Generation mGestionRegulationGeneration;
        private double m_Theta_Amb = 0.0d;
        public COMETH_AmbianceInterieurePourGeneration(COMETH_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation)
        {
            mGestionRegulationGeneration = aCOMETH_Gestion_Regulation_Generation;
        }

        public double Theta_amb
        {
            get
            {
                if (mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_ch == 1 && mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_fr == 0)
                {
                    m_Theta_Amb = 20;
                }
                else if (mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_ch == 0 && mGestionRegulationGeneration.Saison_Generation.Aut_eff_gen_fr == 1)
                {
                    m_Theta_Amb = 26;
                }
                else
                {
                    // Both or neither season flag set gives the midpoint 23, matching the exterior
                    // class's fallback.
                    m_Theta_Amb = (20.0+26.0)/2.0;
                }
                return m_Theta_Amb;
            }
        }
    }
}
