/*
 * Classifies cooling emitters into five families plus a custom choice, with 0 meaning none, each
 * serialized as its number text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Typologie_Emetteur_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
        Soufflage_Air_Froid = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Poutre froide")]
        Poutre_Froide = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
        Plafonds_Rafraichissants = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Murs rafraîchissants")]
        Murs_Rafraichissants = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Planchers rafraîchissants")]
        Plancher_Rafraichissant = 5,
        /// <summary>
        /// Shares value 6 and its label with E_Typologie_Emetteur_Ch for a custom Pem value.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        Pem_personnalise = 6,
    }
}
