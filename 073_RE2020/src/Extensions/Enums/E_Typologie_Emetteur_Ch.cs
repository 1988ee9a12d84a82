/*
 * Classifies heating emitters into five families plus a custom choice, with 0 as none. XmlEnum
 * writes the number text, and RentaRo_Enum gives a label listing example devices.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Enums
{
    public enum E_Typologie_Emetteur_Ch
    {
        /// <summary>
        /// Sans_objet is the only member without a label, and as 0 it is what an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage d'air chaud (convecteurs, ventilo-convecteurs, aérothermes ...)")]
        Soufflage_Air_Chaud = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Emetteurs muraux rayonnants (panneaux rayonnants, radiateur à eau chaude ...)")]
        Emetteur_Muraux_Rayonnants = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Planchers chauffants, tubes rayonnants gaz basse température, panneaux radiants lumineux gaz, poêle à bois")]
        Planchers_Chauffants = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Murs chauffants, panneaux rayonnants de plafonds, cassettes rayonnantes basse ou moyenne température, poêle à accumulation")]
        Murs_Chauffants = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Plafonds chauffants, radiants électriques infrarouges moyens ou infrarouges courts")]
        Plafond_Chauffant = 5,
        /// <summary>
        /// Value 6 selects a custom Pem value instead of a family of emitters.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        Pem_personnalise = 6,
    }
}
