using COMETH.Moteur;
using COMETH.Moteur.Bat.Baie;

namespace COMETH.Moteur.Bat.Baie
{
    

    /// <summary>
    /// Type de Protection Mobiles
    /// </summary>
    internal enum E_Type_PM
    {
        /// <summary>
        /// pas de PM
        /// </summary>
        Pas_PM = 0,
        /// <summary>
        /// Volet
        /// </summary>
        Volet = 1,
        /// <summary>
        /// Store enroulable
        /// </summary>
        Store_Enroulable = 2,
        /// <summary>
        /// Store vénitien
        /// </summary>
        Store_Venitien = 3,
        /// <summary>
        /// Résille vénitienne
        /// </summary>
        Resille_Venitienne = 4,
        /// <summary>
        /// Résille store ou volet
        /// </summary>
        Resille_Store_Volet = 5,
    }

    }
