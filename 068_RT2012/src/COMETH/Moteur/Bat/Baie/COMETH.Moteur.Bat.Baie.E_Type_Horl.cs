using COMETH.Moteur;
using COMETH.Moteur.Bat.Baie;

namespace COMETH.Moteur.Bat.Baie
{
    

    /// <summary>
    /// Type d'horloge
    /// </summary>
    internal enum E_Type_Horl
    {
        /// <summary>
        /// 0: Pas de distinction jour / nuit
        /// </summary>
        Pas_Dist_Jour_Nuit = 0,
        /// <summary>
        /// 1: Horloge crépusculaire
        /// </summary>
        Horl_Crepusculaire = 1,
        /// <summary>
        /// 2: Horloge personnalisée (décalage quelconque)
        /// </summary>
        Horl_Personnalisable = 2,
    }

    }
