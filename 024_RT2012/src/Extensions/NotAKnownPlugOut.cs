using System;

namespace RT2012.Extensions
{
    /// <summary>
    /// Classe fille d'Exception
    /// Exception lancée dans le cas où une classe est
    /// passée en paramètre à la classe PlugOutManager
    /// et n'est pas connue par elle.
    /// </summary>
    public class NotAKnownPlugOut : Exception
    {
        /// <summary>
        /// Used when an XML element name matches no known plug-in type.
        /// </summary>
        public NotAKnownPlugOut(String aType) : base("Le type " + aType + " ne correspond à aucune plugOut connu")
        {
        }
        /// <summary>
        /// Used when a System.Type matches no known plug-in; aType must not be null.
        /// </summary>
        public NotAKnownPlugOut(System.Type aType) : base("Le type " + aType.ToString() + " ne correspond à aucune plugOut RT2012 connu.\n Vérifier que ce composant bien dans le jeu de données d'entrée de la RT2012.")
        {
        }
    }
}
