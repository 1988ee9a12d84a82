// Brought from 046_RE2020 (Core/Enums/E_Presence_Resistance_Electrique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "Resistance_Electrique" (Tab_Pac_Double)
    /// du Treeview : Tableau_Conexes_Detail, sous-element de la Collection 
    ///</summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    public enum E_Presence_Resistance_Electrique
    {
        /// <summary>
        /// Pas de résistance électrique d'appoint
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de résistance électrique d'appoint")]
        Absence_Resistance_Elec = 0,
        /// <summary>
        /// Appoint électrique activé jour et nuit
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Appoint électrique activé jour et nuit")]
        Jour_Et_Nuit = 1,
        /// <summary>
        /// Appoint électrique activé de nuit uniquement
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Appoint électrique activé de nuit uniquement")]
        Nuit_Seulement = 2
    }
}
