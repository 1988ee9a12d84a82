// Brought from 046_RE2020 (E_Systeme_Thermodynamique_Refroidissement.cs): the only copy of E_Systeme_Thermodynamique_Refroidissement in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enumération repertoriant les types de systemes thermodynamique électriques autorisables dans la règle RE2020 pour le refroidissement.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Refroidissement
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Refroidisseurs air / eau")]
        Refroidisseurs_air_eau = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Refroidisseurs air extérieur / air recyclé")]
        Refroidisseurs_air_exterieur_air_recycle = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Refroidisseurs air extrait / air neuf")]
        Refroidisseurs_air_extrait_air_neuf = 3,

        /// <summary>
        /// Codes 4 and 5 each cover two source pairs under one choice, so a saved 4 cannot tell
        /// water from glycol water.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Refroidisseurs eau / eau et eau glycolée / eau")]
        Refroidisseurs_eau_eau_et_eau_glycolee_eau = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("Refroidisseurs eau / air et eau de boucle / air")]
        Refroidisseurs_eau_air_et_eau_de_boucle_air = 5,

        /// <summary>
        /// The groundwater pairs have their own codes, 6 and 7, apart from the combined codes 4 and
        /// 5.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("Refroidisseurs eau de nappe / air")]
        Refroidisseur_eau_de_nappe_air = 6,

        [XmlEnum("7")]
        [RentaRo_Enum("Refroidisseurs eau de nappe / eau")]
        Refroidisseur_eau_de_nappe_eau = 7,
       }
}
