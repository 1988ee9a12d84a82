/*
 * Declares an internal class, derived from COMETH_Data_Objet_Base, that holds five private double
 * arrays for mixed intergroup distribution. No member here reads or writes them and the
 * constructor is empty, so every array starts null.
 */
using CstbEditor;
using System.Xml.Serialization;
using COMETH.Data;
using CSTB.Fonctions;
using Data_Distribution_Intergroupe_Mixte_MTA;
using static RE2020.Extensions.Data_Objet_Base;
using static RE2020.Extensions.RT_Service;
using static COMETH.COMETH_Semipermanent;
using static Data_Distribution_Intergroupe_Mixte_MTA.Mixte_MTA_Data;

namespace COMETH.Data.Sortie.Dis.Data_Distribution_Intergroupe_MTA
{
    class COMETH_Data_Sortie_Distribution_Intergroupe_Mixte_MTA : CstbEditor.COMETH_Data_Objet_Base
    {
        // propriétés de la classe
        private double[] m_Mod_pertes;
        private double[] m_Theta_in_prim;
        /// <summary>
        /// température retour
        /// </summary>
        private double[] m_Theta_out_prim;
        /// <summary>
        /// Puissance thermique
        /// </summary>
        private double[] m_Q_totale;

        /// <summary>
        /// This class never gives these arrays a length, so any code that indexes them must
        /// allocate them first.
        /// </summary>
        private double[] m_Mod_circ;

        // Les constructeurs
        public COMETH_Data_Sortie_Distribution_Intergroupe_Mixte_MTA()
        {
        }
    }
}
