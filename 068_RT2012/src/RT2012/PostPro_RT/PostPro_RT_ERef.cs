using System;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Extensions.Enums;
using COMETH.Moteur; 
using COMETH;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Classe principale représentant la sortie du calcul pour la réglementation thermique 2012.
    /// </summary>
    [System.Diagnostics.CodeAnalysis.SuppressMessage("StyleCop.CSharp.DocumentationRules", "SA1600:ElementsMustBeDocumented", Justification = "Justificatif sera inclus ultérieurement.")]
    class PostPro_RT_ERef : COMETH_Objet
    {
        /// <summary>
        /// Runs the summer-comfort pass in mode Tout, then moves the resulting Tic values into the
        /// reference fields. The Tic fields are then reset to zero for a later pass.
        /// </summary>
        public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT2012.Sortie.RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            PostPro_RT_E lPostPro_RT_E = new PostPro_RT_E();
            lPostPro_RT_E.Run(aRT_Data_Projet, aSortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, E_Mode_de_calcul.CalculE_CE1);

            foreach (RT_Data_Sortie_Batiment_E lSortie_Batiment_E in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection)
            {
                foreach (RT_Data_Sortie_Zone_E lSortie_Zone_E in lSortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_E lGroupe_E in lSortie_Zone_E.Data_Sortie_Groupe_E_Collection)
                    {
                        // This looks up the group with the same Index inside the same zone.
                        RT_Data_Sortie_Groupe_E lSortie_Groupe_E = lSortie_Zone_E.Data_Sortie_Groupe_E_Collection.Find(e => e.Index == lGroupe_E.Index);

                        // CE2 groups get NaN as their reference Tic, so the report shows no value
                        // for them. Other groups keep the Tic just computed.
                        if (lGroupe_E.O_Type_Groupe == E_Type_Groupe.CE2)
                        {
                            lGroupe_E.O_Tic_Ref = double.NaN; //on donne à la grpe dont la zone est NON CE1 la valeur NaN pour la donnée rapport de sortie
                        }
                        else
                        {
                            lGroupe_E.O_Tic_Ref = lSortie_Groupe_E.O_Tic; //on donne à la grpe dont la zone est CE1 ou OUI CE1 le TIC de référence
                        }

                        // Resetting must come after the reference copy, or the reference would
                        // read zero.
                        lSortie_Groupe_E.O_Tic = 0;

                        // The loop count comes from the reference hourly series. The Tic hourly
                        // series must therefore hold at least as many entries.
                        int lNb_h = lGroupe_E.O_Tic_ref_h.Count;
                        for (int h = 0; h < lNb_h; h++)
                        {
                            lGroupe_E.O_Tic_ref_h[h].Valeur = lSortie_Groupe_E.O_Tic_h[h].Valeur;
                            lSortie_Groupe_E.O_Tic_h[h].Valeur = 0;
                        }
                    }
                }
            }
        }
    }
}
