/*
 * Fills a group's output record from its computed group results. The adaptive comfort period
 * bounds come from Climat, the discomfort hour counts are copied, the hourly series are summed
 * into totals, and a mean per discomfort hour is derived from those totals.
 */
using System.Linq;
using RE2020.Sortie.RT_Data_Sortie_D;
using COMETH.Data.Sortie.Bat.Data_Groupe;

namespace RE2020.PostPro_RT
{
    class PostPro_RT_Calcul_Groupe_D : COMETH.Moteur.COMETH_Objet
    {
        #region Constructeur 
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public PostPro_RT_Calcul_Groupe_D()
            : base()
        {
        }
        #endregion

        #region Methods
        /// <summary>
        /// Post_Traitement_Final
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Groupe_D aRT_Data_Sortie_Groupe_D, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // The comfort period bounds come from Climat rather than from the group data.
            aRT_Data_Sortie_Groupe_D.O_DebutConfAdapt = Climat.DebutConfAdapt;
            aRT_Data_Sortie_Groupe_D.O_FinConfAdapt = Climat.FinConfAdapt;

            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf = aData_Sortie_Groupe.Nb_h_inconf;
            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf_1 = aData_Sortie_Groupe.Nb_h_inconf_1;
            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf_2 = aData_Sortie_Groupe.Nb_h_inconf_2;

            // The LINQ Sum adds every hourly value into one total, so the order of the hours does
            // not matter.
            aRT_Data_Sortie_Groupe_D.O_Dies = aData_Sortie_Groupe.DiesHoraire.Sum();
            aRT_Data_Sortie_Groupe_D.O_NbDegresHeures = aData_Sortie_Groupe.NbDegresHeures.Sum();
            // For example, a summed O_Dies of 120 over 40 discomfort hours gives 3; with zero
            // discomfort hours the mean is set to 0 instead of dividing by zero.
            aRT_Data_Sortie_Groupe_D.O_PPDMoyen = aData_Sortie_Groupe.Nb_h_inconf != 0 ? aRT_Data_Sortie_Groupe_D.O_Dies / aData_Sortie_Groupe.Nb_h_inconf : 0;

        }
        #endregion
    }
}
