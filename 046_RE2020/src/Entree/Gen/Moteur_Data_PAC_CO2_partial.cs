/*
 * Fills the generator properties declared in the other part of this class from its PAC_CO2_Data at
 * start-up, while the hourly and end-of-run handlers do nothing.
 */
using System;

using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    partial class Moteur_Data_PAC_CO2
    {
        #region IMoteur_Extension Membres

        /// <summary>
        /// Must run after Data is set, since every line reads pData and a missing or wrongly typed
        /// Data makes the first line throw. Index and Name go into the base-class fields m_Id and
        /// m_Name, and the rest map one to one onto this class's properties.
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            Id_Fl_Amont = pData.Id_Fl_Amont;
            Id_Source_Amont = pData.Id_Source_Amont;
            Rdim = pData.Rdim;
            Id_Fl_Aval = pData.Id_Fl_Aval;
            Idpriorite_Ecs = pData.Idpriorite_Ecs;
            Performance = pData.Performance;
            Pabs = pData.Pabs;
            COR = pData.COR;
            Theta_Aval = pData.Theta_Aval;
            Theta_Amont = pData.Theta_Amont;
            Statut_Donnee = pData.Statut_Donnee;
            Val_Cop = pData.Val_Cop;
            Val_Pabs = pData.Val_Pabs;
            Statut_Val_Pivot = pData.Statut_Val_Pivot;
            Statut_Taux = pData.Statut_Taux;
            Taux = pData.Taux;
            Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            Statut_Fonct_Part = pData.Statut_Fonct_Part;
            Statut_Fonctionnement_Continu = pData.Statut_Fonctionnement_Continu;
            LRContmin = pData.LRContmin;
            CCP_LRcontmin = pData.CCP_LRcontmin;
        }

        /// <summary>
        /// Empty: no per-hour state is reset here.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        #endregion IMoteur_Extension Membres
    }
}
