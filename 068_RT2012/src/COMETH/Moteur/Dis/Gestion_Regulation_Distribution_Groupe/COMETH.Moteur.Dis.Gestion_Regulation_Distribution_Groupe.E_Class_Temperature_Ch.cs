using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe;

namespace COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe
{
     
    /// <summary>
    /// Classe Chauffage
    /// </summary>
    internal enum E_Class_Temperature_Ch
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
        /// Haute
        /// </summary>
        Haute = 3,
    }

    }
