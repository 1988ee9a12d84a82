using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    #region RT_Types_SortiesCalendrier
    /// <summary>
    /// RT_Types_SortiesCalendrier
    /// </summary>
    [DataContract]
    public enum RT_Types_SortiesCalendrier
    {
        /// <summary>
        /// T_Simul
        /// </summary>
        T_Simul = 0,

        /// <summary>
        /// Duree_Simul
        /// </summary>
        Duree_Simul = 1,

        /// <summary>
        /// EHLO
        /// </summary>
        EHLO = 2,

        /// <summary>
        /// Htsmd
        /// </summary>
        Htsmd = 3,

        /// <summary>
        /// Htsmf
        /// </summary>
        Htsmf = 4,

        /// <summary>
        /// IHJ
        /// </summary>
        IHJ = 5,

        /// <summary>
        /// IHS
        /// </summary>
        IHS = 6,

        /// <summary>
        /// IMOIS
        /// </summary>
        IMOIS = 7,

        /// <summary>
        /// ISEM
        /// </summary>
        ISEM = 8,

        /// <summary>
        /// Jour_annee
        /// </summary>
        Jour_annee = 9,

        /// <summary>
        /// Jour_Mois
        /// </summary>
        Jour_Mois = 10,

        /// <summary>
        /// Jsem
        /// </summary>
        Jsem = 11,

        /// <summary>
        /// Heure_Legal
        /// </summary>
        Heure_Legal = 12,

        /// <summary>
        /// Heure_Locale_Semaine
        /// </summary>
        Heure_Locale_Semaine = 13,

        /// <summary>
        /// Periode_Journee
        /// </summary>
        Periode_Journee = 14,

    }
    #endregion // RT_Types_SortiesCalendrier

    #region RT_Types_SortiesClimat
    /// <summary>
    /// RT_Types_SortiesClimat
    /// </summary>
    [DataContract]
    public enum RT_Types_SortiesClimat
    {
        /// <summary>
        /// Mode
        /// </summary>
        Mode = 0,

        /// <summary>
        /// Vent
        /// </summary>
        Vent = 1,

        /// <summary>
        /// Theta_ext
        /// </summary>
        Theta_ext = 2,

        /// <summary>
        /// Wesite
        /// </summary>
        Wesite = 3,

        /// <summary>
        /// Temp_Ciel
        /// </summary>
        Temp_Ciel = 4,

        /// <summary>
        /// Teau
        /// </summary>
        Teau = 5,

        /// <summary>
        /// Hs
        /// </summary>
        Hs = 6,

        /// <summary>
        /// As
        /// </summary>
        As = 7,

        /// <summary>
        /// Temp_Base
        /// </summary>
        Temp_Base = 8,

        /// <summary>
        /// Rho_ext
        /// </summary>
        Rho_ext = 9,
    }
    #endregion // RT_Types_SortiesClimat
}
