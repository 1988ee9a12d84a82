using System;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// Type Tour refroidissement
    /// </summary>
    public enum RT_Tour_Refroidissement
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Tour humide
        /// </summary>
        [RentaRo_Enum("Tour humide")]
        [XmlEnum("1")]
        Tour_Humide = 1,

        /// <summary>
        /// Tour sèche
        /// </summary>
        [RentaRo_Enum("Tour sèche")]
        [XmlEnum("2")]
        Tour_Seche = 2
    }

    /// <summary>
    /// Type Vitrage
    /// </summary>
    public enum RT_Type_Vitrage
    {
        /// <summary>
        /// Vitrage transparent ou réfléchissant
        /// </summary>
        [RentaRo_Enum("Vitrage transparent ou réflechissant")]
        [System.Xml.Serialization.XmlEnum("0")]
        Transparent_Ou_Reflechissant = 0,

        /// <summary>
        /// Antisolaire
        /// </summary>
        [RentaRo_Enum("Vitrage anti-solaire")]
        [System.Xml.Serialization.XmlEnum("1")]
        Antisolaire = 1
    }
}
