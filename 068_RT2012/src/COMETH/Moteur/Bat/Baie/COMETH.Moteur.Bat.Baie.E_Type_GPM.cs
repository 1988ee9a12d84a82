using COMETH.Moteur;
using COMETH.Moteur.Bat.Baie;

namespace COMETH.Moteur.Bat.Baie
{
    

    /// <summary>
    /// Type de GPM (Gestion Protection Mobiles)
    /// </summary>
    internal enum E_Type_GPM
    {
        /// <summary>
        /// Automatique (contre flux solaire)
        /// </summary>
        Automatique = 1,
        /// <summary>
        /// Manuel non motorisé
        /// </summary>
        Manuel_Non_Motorisee = 2,
        /// <summary>
        /// Manuel motorisé
        /// </summary>
        Manuel_Motorisee = 3,
        /// <summary>
        /// Sun tracking
        /// </summary>
        Sun_Tracking = 4,
        /// <summary>
        /// Manuel lame fixe
        /// </summary>
        Manuel_Lame_Fixe = 5,
        /// <summary>
        /// Automatique à 45%
        /// </summary>
        Automatique_45 = 6,
        /// <summary>
        /// Toujours fermé
        /// </summary>
        Toujours_Ferme = 7,
    }

    }
