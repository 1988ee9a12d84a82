/*
 * Mirrors the heating emitter typology for cooling: code 0 is Sans_objet with no label, codes 1 to
 * 5 are emitter classes, and code 6 selects a custom Pem value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Typologie d'émetteur de Froid
    /// </summary>
    public enum E_Typologie_Emetteur_Fr
        {
        /// <summary>
        /// With no RentaRo_Enum label, this is the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,

        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
        Soufflage_Air_Froid,

        [XmlEnum("2")]
        [RentaRo_Enum("Poutre froide")]
        Poutre_Froide,

        [XmlEnum("3")]
        [RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
        Plafonds_Rafraichissants,

        [XmlEnum("4")]
        [RentaRo_Enum("Murs rafraîchissants")]
        Murs_Rafraichissants,

        [XmlEnum("5")]
        [RentaRo_Enum("Planchers rafraîchissants")]
        Plancher_Rafraichissant,

        [XmlEnum("6")]
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        Pem_personnalise
        }
    }
