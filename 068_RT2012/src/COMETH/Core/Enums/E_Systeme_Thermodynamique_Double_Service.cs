// Brought from 046_RE2020 (Core/Enums/E_Systeme_Thermodynamique_Double_Service.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace COMETH
{
    /// <summary>
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "Systeme_Double_Service" (Tab_Pac_Double)
    /// du Treeview : Dual Service Heat Pump
    ///</summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    public enum E_Systeme_Thermodynamique_Double_Service
    {
        /// <summary>
        /// Sans_objet has an XmlEnum but no RentaRo_Enum label, unlike every other member, so
        /// code reading the labels must cope with a missing one. XML stores the digits, so
        /// renumbering breaks existing files.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Pac air exterieur / eau")]
        Pac_air_exterieur_eau=1,
        [XmlEnum("2")]
        [RentaRo_Enum("Pac eau de nappe / eau")]
        Pac_eau_de_nappe_eau=2,
        [XmlEnum("3")]
        [RentaRo_Enum("Pac eau glycolee / eau")]
        Pac_eau_glycolee_eau=3,
        [XmlEnum("4")]
        [RentaRo_Enum("Pac sol / eau")]
        Pac_sol_eau=4,
        [XmlEnum("5")]
        [RentaRo_Enum("Pac air extrait / eau")]
        Pac_air_extrait_eau=5,
        [XmlEnum("6")]
        [RentaRo_Enum("Pac air ambiant / eau")]
        Pac_air_ambiant_eau=6
    }
}
