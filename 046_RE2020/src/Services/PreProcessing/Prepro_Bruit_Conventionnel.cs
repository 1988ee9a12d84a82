using System;

using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Prepro_Bruit_Conventionnel
    /// <version>02/01/2022</version>
    /// <remarks>
    /// <code>
    /// | Version |    Date    |                                                                Description |
    /// |---------|------------|----------------------------------------------------------------------------|
    /// | 0.1.0.0 | 2018/12/09 | Réorgansisation du calcul du bruit                                         |
    /// | 1.0.0.0 | 2022/01/02 | Revue de code, légèreté corrections.                                       |
    /// </code>
    /// </remarks>     
    /// </summary>
    internal class Prepro_Bruit_Conventionnel
    {
        internal Prepro_Bruit_Conventionnel()
        {

        }

        ~Prepro_Bruit_Conventionnel()
        {

        }

        /// <summary>
        /// Calcul du coefficient prise en compte du rythme d'occupation.
        /// </summary>
        /// <param name="aExp_BR">Expérimentateur, voir 4.1.3 de la r2020_15062021
        /// </param>
        /// <param name="aIndOccZone">
        /// Si vrai, <c>Cpr</c> vaut 1 pour tous les types de logement.
        /// Si non, <c>Cpr</c>, est défini selon le type de logement comme l'indique  table de la section 17.5.5. Tableau 50
        /// </param>
        /// <param name="aPocc">Coefficient de pondération de la présence en occupation</param>
        /// <returns>Coefficients de pondération sur les durées journalières cumulées de présence en occupation et en inoccupation de l’habitation
        /// , en fonction du nombre de pièces.
        /// </returns>
        internal Double[] Get_Cpr(int aExp_BR, Double aIndOccZone, Double aPocc)
        {
            Double[] S1 = { 1d, 1d, 1d, 1d };/*  tableau 49 */
            Double[] S2 = { 0.7, 0.7, 0.7, 0.3 }; /*tableau 47*/
            Double[] S3 = { 0.7, 0.7, 0.7, 0.3 };

            // aIndOccZone is tested for exact equality with 1.0; any other value selects the fixed
            // table. Example: aExp_BR 2, aIndOccZone 1, aPocc 0.8 gives {0.56, 0.56, 0.56, 0.24}.
            if (aExp_BR == 1)
                return (aIndOccZone == 1) ? new Double[] { aPocc, aPocc, aPocc, aPocc } : S1;
            else if (aExp_BR == 2)
                return (aIndOccZone == 1) ? new Double[] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc } : S2;
            else if (aExp_BR == 3)
                return (aIndOccZone == 1) ? new Double[] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc } : S3;
            else
                throw new InputDataException("Coefficient de bruit n'existe pas. Doit être 1, 2 ou 3");
        }

    }
}
