/*
 * Folds one group's hourly results into its comfort indicator at the end of the simulation. Each
 * hour in the group's Tic window is scored as mean operative temperature times occupancy
 * indicator. The group value is the highest hourly score, less O_DTI, and never below 26.
 */
using System;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Constantes;
using COMETH.Moteur.Gen;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Sortie.RT_Data_Sortie_E;
using COMETH;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// classe réalisant les calculs spécifiques à Eref et TIc ref
    /// </summary>
    internal static class PostPro_RT_Calcul_Groupe_E
    {
        public static void Post_Traitement_Final(RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E,
                                                                     COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            int end = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
            aRT_Data_Sortie_Groupe_E.O_Tic = 0;
            for (int h = aData_Sortie_Groupe.O_Tic_Start; h < aData_Sortie_Groupe.O_Tic_End; h++)
            {
                // Hourly scores are stored from index 0, shifted by O_Tic_Start, so O_Tic_h needs
                // at least O_Tic_End minus O_Tic_Start entries.
                aRT_Data_Sortie_Groupe_E.O_Tic_h[h - aData_Sortie_Groupe.O_Tic_Start].Valeur = aData_Sortie_Groupe.O_Temp_op_moy[h] * aData_Sortie_Groupe.O_Ind_occ[h];
                aRT_Data_Sortie_Groupe_E.O_Tic = Math.Max(aRT_Data_Sortie_Groupe_E.O_Tic, aData_Sortie_Groupe.O_Temp_op_moy[h] * aData_Sortie_Groupe.O_Ind_occ[h]);
            }
            // Example: a peak of 29.5 with O_DTI 1 gives 28.5, while a peak of 26.4 gives 25.4 and
            // is raised to 26. An empty window leaves the peak at 0 before the offset.
            aRT_Data_Sortie_Groupe_E.O_Tic= aRT_Data_Sortie_Groupe_E.O_Tic- aData_Sortie_Groupe.O_DTI;
            if (aRT_Data_Sortie_Groupe_E.O_Tic < 26)
            { aRT_Data_Sortie_Groupe_E.O_Tic = 26; }

        }
    }

}
