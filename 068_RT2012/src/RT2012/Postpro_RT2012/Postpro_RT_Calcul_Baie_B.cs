using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH.Data.Sortie.Bat.Data_Baie;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Copies the window heat-transfer values from the simulation output into the regulation
    /// output, with no conversion.
    /// </summary>
    static class PostPro_RT_Calcul_Baie_B
    {
        public static void Post_Traitement_Final(RT_Data_Sortie_Baie_B aRT_Data_Sortie_Baie_B, COMETH_Data_Sortie_Baie aData_Sortie_Baie)
        {
            aRT_Data_Sortie_Baie_B.Uap_Reel = aData_Sortie_Baie.O_Uap;
            aRT_Data_Sortie_Baie_B.Usp_Reel = aData_Sortie_Baie.O_Usp; 

        }// fin de fonction Post_Traitement_Final

    }// fin de classe Postpro_RT_Calcul_Baie_B
}// fin de namespace
