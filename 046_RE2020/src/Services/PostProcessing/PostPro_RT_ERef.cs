/*
 * Runs the Annexe E post-processing in reference mode. It then moves each group's resulting peak
 * and hourly Tic values into the reference fields and zeroes the originals, so the same output
 * objects keep the reference values while O_Tic and O_Tic_h start again from 0.
 */
using System.Linq;

using RE2020.Core;
using RE2020.Core.Engine;

using RE2020.Services;
using RE2020.Services.PostProcessing;

namespace RE2020.Services.PostProcessing
{
	class PostPro_RT_ERef : COMETH_Objet
	{ 
		public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
		{			
			PostPro_RT_E lPostPro_RT_E = new PostPro_RT_E();
			lPostPro_RT_E.Run(aRT_Data_Projet, aSortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, E_Mode_de_calcul.Th_ERef);
			
			// première passe pour stocker les température opérative E_ref ( dans O_Tic_ref )
			foreach (RT_Data_Sortie_Batiment_E lData_Sortie_Batiment_E in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection)
			{
				foreach (RT_Data_Sortie_Zone_E lData_Sortie_Zone_E in lData_Sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
				{
					foreach (RT_Data_Sortie_Groupe_E lGroupe_E in lData_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
					{
						// Find returns the first group of the same zone with this Index; that
						// group is the one both read from and zeroed.
						RT_Data_Sortie_Groupe_E lGroup_ref = lData_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection.Find((RT_Data_Sortie_Groupe_E aGroup) => aGroup.Index == lGroupe_E.Index);
						// CE2 groups get NaN as their reference peak, but their hourly values are
						// still copied below.
						if (lGroupe_E.O_Type_Groupe == E_Type_Groupe.CE2)
						{
							lGroupe_E.O_Tic_Ref = double.NaN;
						}
						else
						{
							lGroupe_E.O_Tic_Ref = lGroup_ref.O_Tic;
						}
						lGroup_ref.O_Tic = 0;

						// The loop length comes from O_Tic_ref_h, so O_Tic_h must hold at least as
						// many entries.
						for (int li = 0; li < lGroupe_E.O_Tic_ref_h.Count; li++)
						{
							lGroupe_E.O_Tic_ref_h[li].Valeur = lGroup_ref.O_Tic_h[li].Valeur;
							lGroup_ref.O_Tic_h[li].Valeur = 0;
						}
					}
				}
			}
		}
	}
}
