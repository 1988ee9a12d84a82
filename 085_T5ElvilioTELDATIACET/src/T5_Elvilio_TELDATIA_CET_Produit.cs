using System.Xml.Serialization;

using RT2012.Extensions;

using RentaRo;


namespace T5_Elvilio_TELDATIA_CET
{
    #region Enumération du compresseur

    /// <summary> E_Fonctionnement_Compresseur
    /// Fonctionnement du compresseur
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        /// <summary> Valeur par défaut
        /// Fonctionnement par défaut du compresseur
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Fonctionnement par défaut du compresseur")]
        Valeur_Par_Defaut = 0,

        /// <summary> Fonctionnement_mode_continu_compresseur
        /// Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,

        /// <summary> Fonctionnement_cycle_marche_arret_compresseur
        /// Fonctionnement en cycle marche arrêt du compresseur
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        Fonctionnement_cycle_marche_arret_compresseur = 2
    }

    #endregion Enumération du compresseur

    #region Enumeration sur les limites 

    /// <summary> E_Lim_T
    /// Limité sur la température minimum et maximum de la source
    /// </summary>
    public enum E_Lim_T
    {
        /// <summary> Pas_de_limite
        /// Pas de limite des températures de sources
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,

        /// <summary> Limite_sur_Tmax_et_Tmin
        /// Arrêt sur les limites des deux températures de source simultanément
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Arrêt sur les limites des deux températures de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,

        /// <summary> Limite_sur_Tmax_ou_Tmin
        /// Arrêt sur la limite de l'une ou l'autre température de source
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2
    }

    #endregion Enumeration sur les limites 

    #region Enumeration COP - Paramètre du modèle

    /// <summary> E_Valeur_Certifie_Justifiee_Defaut
    /// Différents de valeur de COP envisageables
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        /// <summary> Valeur_Certifiee
        /// Valeur certifiée
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,

        /// <summary> Valeur_Justifiee
        /// Valeur justifiée
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,

        /// <summary> Valeur_Par_Defaut
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2
    }

    /// <summary> E_Valeur_Certifiee_Justifiee_Declaree_Defaut
    /// Différents de valeur de COP  avec les déclarées envisageables
    /// </summary>
    public enum E_Valeur_Certifiee_Justifiee_Declaree_Defaut
    {
        /// <summary> Valeur_Certifiee
        /// Valeur certifiée
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,

        /// <summary> Valeur_Justifiee
        /// Valeur justifiée
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,

        /// <summary> Valeur_Declaree
        /// Valeur déclarée
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 2,

        /// <summary> Valeur_Par_Defaut
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("3"), RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 3
    }

    #endregion Enumeration COP - Paramètre du modèle

}
