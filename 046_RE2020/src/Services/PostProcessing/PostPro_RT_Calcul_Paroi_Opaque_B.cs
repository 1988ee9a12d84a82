/*
 * Copies the engine's O_Bther value for an opaque wall into the Bther field of the B result object
 * during the final pass.
 */
using RE2020.Core.Engine;
using RE2020.Core;

namespace RE2020.Services.PostProcessing
{
    internal class PostPro_RT_Calcul_Paroi_Opaque_B : COMETH_Objet
    {
        #region Méthodes de classe

        public void Post_Traitement_Final(RT_Data_Sortie_Paroi_Opaque_B aRT_Data_Sortie_Paroi_Opaque_B,
                                          COMETH_Data_Sortie_Paroi_Opaque aData_Sortie_Paroi_Opaque)
        {
            aRT_Data_Sortie_Paroi_Opaque_B.Bther = aData_Sortie_Paroi_Opaque.O_Bther;
            return;
        }
        #endregion
    }
}
