using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur.Cadenceur;
using RT2012.Entree.Eex;
using RT2012.Sortie;
using RT2012.Sortie.RT_Data_Sortie_E;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Classe réalisant les calculs spécifiques aux postes Eref / Tic ref
    /// </summary>
    internal static class PostPro_RT_ERef
    {   
        /// <summary>
        /// Exécution du post traitement Eref
        /// </summary>
        /// <param name="aRT_Data_Projet">Les datas d'entrée RT</param>
        /// <param name="aSortie_Projet">Les datas de sortie cine</param>
        /// <param name="aRT_Data_Sortie_Projet">Les datas de sortie RT du projet</param>
        public static void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            // The simulation runs in Tic_ref mode, filling O_Tic and O_Tic_h, which are then moved
            // into the reference fields.
            PostPro_RT_E.Run(aRT_Data_Projet, aSortie_Projet, aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection, E_Mode_de_calcul.Tic_ref);
            foreach (RT_Data_Sortie_Batiment_E aBat in aRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection)
            {
                foreach (RT_Data_Sortie_Zone_E aZone in aBat.Data_Sortie_Zone_E_Collection)
                {
                    foreach (RT_Data_Sortie_Groupe_E aGroupe in aZone.Data_Sortie_Groupe_E_Collection)
                    {

                        // Looks up the group by its own Index in the same zone, moves the peak and
                        // hourly values into the _ref fields, and zeroes the originals for the
                        // next computation.
                        RT_Data_Sortie_Groupe_E aGroupThRef = (RT_Data_Sortie_Groupe_E)aZone.Data_Sortie_Groupe_E_Collection.GetElementAtIndex(aGroupe.Index);
                        aGroupe.O_Tic_Ref = aGroupThRef.O_Tic;
                        aGroupThRef.O_Tic = 0;
                        // O_Tic_h must hold at least as many entries as O_Tic_ref_h.
                        for (int h = 0; h < aGroupe.O_Tic_ref_h.Count; h++)
                        {
                            aGroupe.O_Tic_ref_h[h].Valeur = aGroupThRef.O_Tic_h[h].Valeur;
                            aGroupThRef.O_Tic_h[h].Valeur = 0;
                        }
                    }
                }
            }
        }
    }
}
