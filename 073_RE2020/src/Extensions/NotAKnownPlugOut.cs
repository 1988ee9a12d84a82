using System;

namespace RE2020.Extensions
{
    /// <summary>
    /// Classe d'exception levée par ObtientTypeDataMasque et ObtientTypeDataParoiOpaqueExt.
    /// </summary>
    public class NotAKnownPlugOut : Exception
    {
        /// <summary>Construit une NotAKnownPlugOut à partir du nom XML du type dont on a demandé les informations.</summary>
        /// <param name="aType">Le nom XML du type dont on a demandé les informations.</param>
        public NotAKnownPlugOut(string aType)
            : base("Le type " + aType + " ne correspond à aucune plugOut connu")
        { }

        /// <summary>Construit une NotAKnownPlugOut à partir du Type dont on a demandé les informations.</summary>
        /// <param name="aType">Le Type dont on a demandé les informations.</param>
        public NotAKnownPlugOut(Type aType)
            : base("Le type " + aType.ToString() + " ne correspond à aucune plugOut RE2020 connu.\n Vérifier que ce composant bien dans le jeu de données d'entrée de la RE2020.")
        { }
    }
}
