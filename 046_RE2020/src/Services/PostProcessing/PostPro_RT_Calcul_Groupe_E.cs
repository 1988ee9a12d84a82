/*
 * Computes a group's hourly Tic series from operative temperature times occupancy and keeps its
 * peak. It then lowers that peak by the group's DTI and floors the result at 26 °C.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;

namespace RE2020.Services.PostProcessing
{
	class PostPro_RT_Calcul_Groupe_E : COMETH_Objet
	{ 
		public void Post_Traitement_Final( RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
		{
			int lNb_Jours_Projet = Cadenceur.Duree_Simul.Valeur;

			// 1) Calcul de la Tic maximale du groupe
			aRT_Data_Sortie_Groupe_E.O_Tic = 0;
			// Hours O_Tic_Start to O_Tic_End − 1 map to O_Tic_h from index 0. Because O_Tic starts
			// at 0, an empty range or all-negative products leave the peak at 0.
			for (int lTic_Index = aData_Sortie_Groupe.O_Tic_Start; lTic_Index < aData_Sortie_Groupe.O_Tic_End; lTic_Index++)
			{
				aRT_Data_Sortie_Groupe_E.O_Tic_h[lTic_Index - aData_Sortie_Groupe.O_Tic_Start].Valeur = aData_Sortie_Groupe.O_Temp_op_moy[lTic_Index] * aData_Sortie_Groupe.O_Ind_occ[lTic_Index];
				aRT_Data_Sortie_Groupe_E.O_Tic = Math.Max(aRT_Data_Sortie_Groupe_E.O_Tic, aData_Sortie_Groupe.O_Temp_op_moy[lTic_Index] * aData_Sortie_Groupe.O_Ind_occ[lTic_Index]);
			}
			// pour chaque groupe, on retire le DTI
			aRT_Data_Sortie_Groupe_E.O_Tic = aRT_Data_Sortie_Groupe_E.O_Tic - aData_Sortie_Groupe.O_DTI;

			// on prend pour valeur plancher de Tic 26 °C
			if (aRT_Data_Sortie_Groupe_E.O_Tic < 26)
			{
				aRT_Data_Sortie_Groupe_E.O_Tic = 26.0;
			}
		}
	}
}
