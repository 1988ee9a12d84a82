using RE2020.Extensions;
using System.Collections.Generic;

namespace COMETH.Moteur.Bat.Ascenseur
{
    /// <summary>
    /// Lift inputs used with the zones it connects to, one ZonesConnect entry per connection.
    /// </summary>
    public interface NORBEMEX_Ascenseur : IObjetBase
    {
        /// <summary>
        /// Hauteur de l'ascenseur
        /// </summary>
        double H { get; set; }
        /// <summary>
        /// Nombre de stationnement de l'ascenseur
        /// </summary>
        int Netage { get; set; }
        /// <summary>
        /// Débit volumétrique hors insufflation par liaison directe 
        /// </summary>
        double Q { get; set; }
        /// <summary>
        /// Volume interne de l'ascenseur
        /// </summary>
        double V { get; set; }
        /// <summary>
        /// Technologie de motorisation de l'ascenseur
        /// </summary>
        E_Typologie_Ascenseur TechMac { get; set; }
        /// <summary>
        /// Coefficient de pression du vide-ascenseur en toiture
        /// </summary>
        double Cp { get; set; }
        /// <summary>
        /// Variateur de vitesse verticale de l'ascenseur
        /// </summary>
        bool ScVeille { get; set; }
        /// <summary>
        /// Prise d'air pour insufflation directe dans l'ascenseur
        /// </summary>
        double Pti { get; set; }
        /// <summary>
        /// Première perte de charges rencontrées par l'ascenseur
        /// </summary>
        double dP1 { get; set; }
        /// <summary>
        /// Temps de fonctionnement de dP1
        /// </summary>
        double T1 { get; set; }
        /// <summary>
        /// Deuxième perte de charges rencontrées par l'ascenseur
        /// </summary>
        double dP2 { get; set; }
        /// <summary>
        /// Temps de fonctionnement de dP2
        /// </summary>
        double T2 { get; set; }

        /// <summary>
        /// Connexions de l'ascenseur à chaque étage
        /// </summary>
        List<Zone_Connect> ZonesConnect { get; set; }
    }
}
