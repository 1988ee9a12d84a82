/*
 * Groups heating emitters into typology classes, each class bundling several emitter kinds listed
 * in its RentaRo_Enum text; XML codes 0 to 6 match the integer values in declaration order.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Typologie d'émetteur de Chauffage
    /// </summary>
    public enum E_Typologie_Emetteur_Ch
        {
        /// <summary>
        /// Sans_objet, code 0, has no RentaRo_Enum label and is the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,

        [XmlEnum("1")]
        [RentaRo_Enum("Soufflage d'air chaud (convecteurs, ventilo-convecteurs, aérothermes ...)")]
        Soufflage_Air_Chaud,

        [XmlEnum("2")]
        [RentaRo_Enum("Emetteurs muraux rayonnants (panneaux rayonnants, radiateur à eau chaude ...)")]
        Emetteur_Muraux_Rayonnants,

        [XmlEnum("3")]
        [RentaRo_Enum("Planchers chauffants, tubes rayonnants gaz basse température, panneaux radiants lumineux gaz, poêle à bois")]
        Planchers_Chauffants,

        [XmlEnum("4")]
        [RentaRo_Enum("Murs chauffants, panneaux rayonnants de plafonds, cassettes rayonnantes basse ou moyenne température, poêle à accumulation")]
        Murs_Chauffants,

        [XmlEnum("5")]
        [RentaRo_Enum("Plafonds chauffants, radiants électriques infrarouges moyens ou infrarouges courts")]
        Plafond_Chauffant,

        /// <summary>
        /// Code 6 stands apart from the typology classes: it selects a custom Pem value instead of
        /// a class.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Valeur de Pem personnalisée")]
        Pem_personnalise
        }
    }
