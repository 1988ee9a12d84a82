using System;

namespace RE2020
{
    /// <summary>
    /// Interface pour les moteurs dont les calculs sont effectués par des DLL "Extensions"
    /// </summary>
    public interface IMoteur_Extension
    {
        /// <summary>
        /// Completion des données d'entrée, allocation des resultats, creation de graphe pour accelerer les calculs
        /// </summary>
        void Initialise();

        /// <summary>
        /// Évènement déclenché au pas d'initialisation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Init_OnNewHour(object sender, EventArgs e);

        /// <summary>
        /// Evènement déclenché en fin de calcul
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Termine(object sender, EventArgs e);

    }
}
