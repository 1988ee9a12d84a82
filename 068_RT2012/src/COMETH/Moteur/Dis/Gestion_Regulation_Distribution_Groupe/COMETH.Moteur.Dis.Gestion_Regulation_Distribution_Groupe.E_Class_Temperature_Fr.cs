using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe;

namespace COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe
{
    

    /// <summary>
    /// Classe Refroidissement
    /// </summary>
    internal enum E_Class_Temperature_Fr
    {
        /// <summary>
        /// Basse
        /// </summary>
        Basse = 1,
        /// <summary>
        /// Moyenne
        /// </summary>
        Moyenne = 2,
        /// <summary>
        /// Poutres par défaut
        /// </summary>
        Poutres_Par_Defaut = 3,
        /// <summary>
        /// Haute
        /// </summary>
        Haute = 4,
    }

    }
