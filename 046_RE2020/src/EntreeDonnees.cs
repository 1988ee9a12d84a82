using System;

namespace RE2020
{
    /// <summary>
    /// Attribut identifiant une propriété comme une entrée de données.
    /// Le chemin est du type : Projet/Usage/Climatisation[Id='abc']/Thermostat 
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class EntreeDonnees : Attribute
    {
        /// <summary>
        /// La description de la donnée en entrée
        /// </summary>
        public string Chemin { get; set; }
        /// <summary>
        /// The path is stored as given, with no check of its form against the pattern shown above.
        /// </summary>
        public EntreeDonnees(string unChemin)
        {
            Chemin = unChemin;
        }
    }
}
