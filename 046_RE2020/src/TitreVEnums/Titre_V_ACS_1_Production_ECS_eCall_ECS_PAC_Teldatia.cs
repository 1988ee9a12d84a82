/// <summary>
/// RE2020.TitreVEnums.E_Fonctionnement_Compresseur_Teldatia
/// RE2020.TitreVEnums.E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia
/// </summary>
namespace RE2020.TitreVEnums
{
    using RE2020.GARTARADecoration;
    using RE2020.GARTARADecoration;
    using System.Xml.Serialization;

    #region Enumerations
    /// <summary>
    /// XmlSerializer writes and reads each member as its XmlEnum text, so the numeric strings, not
    /// the member names, must stay stable in the XML.
    /// </summary>
    public enum E_Fonctionnement_Compresseur_Teldatia
    {
        #region Fields
        /// <summary>
        /// Code 0 is also default(E_Fonctionnement_Compresseur_Teldatia), so an unset field reads as
        /// the default mode.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Fonctionnement par défaut du compresseur")]
        Valeur_Par_Defaut = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,

        /// <summary>
        /// Code 2 covers only on-off cycling, whereas the label for code 1 allows either continuous
        /// running or on-off cycling.
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        Fonctionnement_cycle_marche_arret_compresseur = 2
        #endregion
    }

    /// <summary>
    /// Here the default-value member is 3, not 0, so an unset field of this type reads as
    /// Valeur_Certifiee.
    /// </summary>
    public enum E_Valeur_Certifiee_Justifiee_Declaree_Defaut_Teldatia
    {
        #region Fields
        /// <summary>
        /// Each explicit value equals its XmlEnum code, so casting the integer gives the same
        /// member that the XML text names.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,

        // 1
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,

        // 2
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 2,

        // 3
        [XmlEnum("3")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 3
        #endregion
    }
    #endregion

}
