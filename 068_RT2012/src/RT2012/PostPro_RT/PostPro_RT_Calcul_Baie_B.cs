

/*
 * Copies the window's engine results Uap and Usp, unchanged, into its RT output object during
 * final post-processing.
 */
using COMETH.Moteur;
using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Baie;
using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH;

namespace RT2012.PostPro_RT
{
    class PostPro_RT_Calcul_Baie_B : COMETH_Objet
    {
        public void Post_Traitement_Final(RT_Data_Sortie_Baie_B aRT_Data_Sortie_Baie_B, COMETH_Data_Sortie_Baie aData_Sortie_Baie)
        {
            aRT_Data_Sortie_Baie_B.Uap_Reel = aData_Sortie_Baie.O_Uap;
            aRT_Data_Sortie_Baie_B.Usp_Reel = aData_Sortie_Baie.O_Usp;
        }
    }
}
