/*
 * Builds a group's hourly series of occupancy-weighted mean operative temperature over the group's
 * tick range, then sets O_Tic to the peak of that series minus O_DTI, never below 26.
 */
using System;
using System.Linq;
using COMETH;
using COMETH.Moteur;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Typologie;
using RT2012.Entree.Bat;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Zone;

namespace RT2012.PostPro_RT
{
  internal class PostPro_RT_Calcul_Groupe_E : COMETH_Objet
  {
    // NP: Fonction invoquée á la fin de chaque simulation
    public void Post_Traitement_Final(RT_Data_Sortie_Groupe_E aRT_Data_Sortie_Groupe_E, COMETH.COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
    {
      aRT_Data_Sortie_Groupe_E.O_Tic = 0;
      // Slot 0 of O_Tic_h is O_Tic_Start, and O_Tic_End is excluded. O_Tic starts at 0, so a range
      // with no positive product leaves the peak at 0.
      for (int lNum = aData_Sortie_Groupe.O_Tic_Start; lNum < aData_Sortie_Groupe.O_Tic_End; lNum++)
      {
        aRT_Data_Sortie_Groupe_E.O_Tic_h[lNum - aData_Sortie_Groupe.O_Tic_Start].Valeur = aData_Sortie_Groupe.O_Temp_op_moy[lNum] * aData_Sortie_Groupe.O_Ind_occ[lNum];
        aRT_Data_Sortie_Groupe_E.O_Tic = Math.Max(aRT_Data_Sortie_Groupe_E.O_Tic, aData_Sortie_Groupe.O_Temp_op_moy[lNum] * aData_Sortie_Groupe.O_Ind_occ[lNum]);
      }
      aRT_Data_Sortie_Groupe_E.O_Tic = aRT_Data_Sortie_Groupe_E.O_Tic - aData_Sortie_Groupe.O_DTI;
      // Example: a peak of 30 with O_DTI 2 gives 28, while a peak of 27 with O_DTI 3 gives 24,
      // which is raised to 26.
      if (aRT_Data_Sortie_Groupe_E.O_Tic < 26)
        aRT_Data_Sortie_Groupe_E.O_Tic = 26;
    }
  }
}
