using RE2020.Extensions.Enums;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface des données du calcul d'une distribution intergroupe chauffage (entrées COMETH)
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe
    {
        #region Properties

        /// <summary>
        /// Nom de la distribution intergroupe de chauffage
        /// </summary>
        string Name { get; }
        /// <summary>
        /// Index de la distribution intergroupe de chauffage
        /// </summary>
        int Index { get; }
        ///<summary>
        /// Longueur du réseau primaire de chauffage en volume chauffé
        ///</summary>
        double Lvc_Prim { get; }
        ///<summary>
        /// Longueur du réseau primaire de chauffage hors volume chauffé
        ///</summary>
        double Lhvc_Prim { get; }
        ///<summary>
        /// Type de réseau primaire de chauffage
        ///</summary>
        RT_Type_2nd Type_Prim { get; }
        ///<summary>
        /// Fonction du réseau primaire
        ///</summary>
        E_Fonction_Prim Fonction_Prim { get; }
        ///<summary>
        /// Puissance de la pompe du circuit primaire
        ///</summary>
        double Pcirc_Prim { get; }
        ///<summary>
        /// Vitesse de l’air dans la partie aérienne du circuit de chauffage situé en volume 
        ///</summary>
        double Umoyen_Vc_Prim { get; }
        ///<summary>
        /// Vitesse de l’air dans la partie aérienne du circuit de chauffage situé hors volume 
        ///</summary>
        double Umoyen_Hvc_Prim { get; }
        ///<summary>
        /// Puissance de la pompe du circuit primaire de chauffage calculée
        ///</summary>
        double Pcirc_Vc { get; }
        /// <summary>
        /// Index de l'espace tampon associé à l'élément
        /// </summary>
        int Id_Et { get; }
        #endregion
    }
}
