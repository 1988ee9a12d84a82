/*
 * Copies O_Uap and O_Usp from the engine's window output into Uap_Reel and Usp_Reel of the B
 * result object during the final pass.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing
{
    internal class PostPro_RT_Calcul_Baie_B : COMETH_Objet
    {
        #region Méthodes de classe

        public void Post_Traitement_Final(RT_Data_Sortie_Baie_B aRT_Data_Sortie_Baie_B,
                                          COMETH_Data_Sortie_Baie aData_Sortie_Baie)
        {
            aRT_Data_Sortie_Baie_B.Uap_Reel = aData_Sortie_Baie.O_Uap;
            aRT_Data_Sortie_Baie_B.Usp_Reel = aData_Sortie_Baie.O_Usp;
            return;
        }
        #endregion
    }
}
