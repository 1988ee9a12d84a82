using System;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Constantes;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Gen;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Classe réalisant les calculs relatifs aux boucles solaires
    /// </summary>
    internal static class PostPro_RT_Calcul_Boucle_Solaire
    {
        /// <summary>
        /// retourne l'Aepnr
        /// </summary>
        /// <param name="aRT_Data_Batiment_C">data de sortie du bâtiment C</param>
        /// <returns>l'aepnr</returns>
        public static double Aepenr_Boucle_Solaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C)
        {
            // Solar energy less its auxiliary electricity converted to primary energy, floored at
            // zero and divided by SHON × 1000. A SHON of zero yields infinity or NaN.
            return Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat - COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite) * aRT_Data_Batiment_C.O_E_ef_aux_bat) / (aRT_Data_Batiment_C.O_Shon_RT * 1000);
        }

        /// <summary>
        /// Post traitement horaire de la boucle solaire
        /// </summary>
        /// <param name="aRT_Data_Batiment_C">datas de sortie RT du bâtiment</param>
        /// <param name="aData_Sortie_Boucle_Solaire">datas de sortie CINE</param>
        public static void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C,
                                                   COMETH_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire,
                                                   double aRatioCh,
                                                   double aRatioFr,
                                                   double aRatioECS,
                                                   double aRatChECS)
        {
            // Uses the current simulation hour to index the hourly series. Both sums accumulate
            // over the whole run, so the building totals must start at zero.
            int i = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
            // Both the production and the auxiliary consumption are weighted by the same ratio
            // from the four given shares.
            aRT_Data_Batiment_C.O_E_Sol_bat += aData_Sortie_Boucle_Solaire.O_P_sol[i] * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
            aRT_Data_Batiment_C.O_E_ef_aux_bat += aData_Sortie_Boucle_Solaire.O_p_p[i] * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
        }
    }
}
