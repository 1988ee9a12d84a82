
namespace COMETH.Moteur.Bat.Gestion_Ouverture
{
    /// <summary>
    /// Computes the outdoor air entering through openings; the temperature must be fed in first
    /// through Recoit_Nouvelle_Temperature.
    /// </summary>
    internal interface I_COMETH_Ouverture_Baies
    {
        /// <summary>
        ///  Calcul des débits du point N°1 ((1er niveau)- d’entree d’air extérieur par les ouvrants.
        /// </summary>
        /// <returns>renvoie un struct de retour contenant les debits d'air </returns>
        COMETH_Echange_Air Calcul_Air_Entrant();

        /// <summary>
        /// Overventilation airflow through the openings.
        /// </summary>
        double Qv_surv
        {
            get;
        }

        /// <summary>
        /// traite la température extérieure
        /// </summary>
        void Recoit_Nouvelle_Temperature(double aTemp);

    }
}
