

/*
 * Copies the opaque wall's Bther result, unchanged, from the engine output into its RT output
 * object during the final post-processing step.
 */
using COMETH.Moteur;
using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;
using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH;

namespace RT2012.PostPro_RT
{
    public class PostPro_RT_Calcul_Paroi_Opaque_B : COMETH_Objet
    {
        /// <summary>
        /// Post traitement final de la paroi opaque
        /// </summary>
        public void Post_Traitement_Final(RT_Data_Sortie_Paroi_Opaque_B aRT_Data_Sortie_Paroi_Opaque_B, COMETH_Data_Sortie_Paroi_Opaque aData_Sortie_Paroi_Opaque)
        {
            aRT_Data_Sortie_Paroi_Opaque_B.Bther = aData_Sortie_Paroi_Opaque.O_Bther;
        }
    }
}
