/*
 * Heating emitter groups written to XML as "1" to "5", each label listing example devices, plus
 * Sans_objet as value 0 and the unset default.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Typologie_Emetteur_Ch
    {
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Labels are long French descriptions, while the XML stores only the digit.
        /// </summary>
        [RentaRo_Enum("Soufflage d'air chaud (convecteurs, ventilo-convecteurs, aérothermes ...)")]
        [XmlEnum("1")]
        Soufflage_Air_Chaud,
        [RentaRo_Enum("Emetteurs muraux rayonnants (panneaux rayonnants, radiateur à eau chaude ...)")]
        [XmlEnum("2")]
        Emetteur_Muraux_Rayonnants,
        [RentaRo_Enum("Planchers chauffants, tubes rayonnants gaz basse température, panneaux radiants lumineux gaz, poêle à bois")]
        [XmlEnum("3")]
        Planchers_Chauffants,
        [RentaRo_Enum("Murs chauffants, panneaux rayonnants de plafonds, cassettes rayonnantes basse ou moyenne température, poêle à accumulation")]
        [XmlEnum("4")]
        Murs_Chauffants,
        [RentaRo_Enum("Plafonds chauffants, radiants électriques infrarouges moyens ou infrarouges courts")]
        [XmlEnum("5")]
        Plafond_Chauffant,
        /// <summary>
        /// This member, written as "6", does not name an emitter group; its label selects a custom
        /// Pem value instead.
        /// </summary>
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        [XmlEnum("6")]
        Pem_personnalise
    }
}
