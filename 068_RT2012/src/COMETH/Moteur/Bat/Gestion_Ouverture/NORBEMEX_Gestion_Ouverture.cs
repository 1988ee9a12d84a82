using RT2012.Extensions;
using COMETH.Moteur.Bat.Groupe;


namespace COMETH.Moteur.Bat.Gestion_Ouverture
{
    /// <summary>
    /// Opening management parameters; the two-dimensional arrays hold values per index pair and
    /// must be sized consistently.
    /// </summary>
    public interface NORBEMEX_Gestion_Ouverture : IObjetBase
    {
        RT_Type_Gestion_Ouverture_Baie[] Mode_Gestion { get; }

        double Pderog_Ouv { get; }

        double[,] Delta_Theta_op_1 { get; }

        double[,] Delta_Theta_op_2 { get; }

        double[,] Theta_op_base { get; }

        double[,] Delta_Theta { get; }

        double[,] Theta_ei_Seuil_Bas { get; }

        double[,] Theta_ei_Seuil_Haut { get; }

        /// <summary>
        /// One automatic non-derogation value per entry, parallel to Mode_Gestion.
        /// </summary>
        double[] P_auto_nonderog { get; }
    }

    public interface I_COMETH_Gestion_Ouverture_Baies {


        /// <summary>
        /// Calcul le taux d'ouvrant d'une baie
        /// </summary>
        /// <param name="aRouv">Taux d'ouvrant de la fenêtre</param>
        /// <param name="aCpr">Coefficients de perméabilité à l'air de la fenêtre</param>
        /// <returns>Renvoi le taux de la baie</returns>
        double Calcul_Rouv(double aRouv, double aCpr);

        /// <summary>
        /// Mets à jour les coefficient seion la température exterieure
        /// </summary>
        /// <param name="aTemp">La température extérieure</param>
        void Recoit_Nouvelle_Info(double aTemp);

        /// <summary>
        /// Saison du groupe
        /// </summary>
        E_Saison Saison { get; set; }

        /// <summary>
        /// Indicateur de confort d'été
        /// </summary>
        COMETH_Calcul_Confort_Dete Indicateurs_Confort_dete { get; set; }
    }
}
