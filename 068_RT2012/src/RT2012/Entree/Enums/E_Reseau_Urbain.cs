// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Reseau_Urbain in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Heat network is code "0" and cold network is code "1". In E_Numero_Generateur_ECS the same
    /// two networks are numbered 600 and 601, so converting between these types needs an explicit
    /// mapping rather than a cast.
    /// </summary>
    public enum E_Reseau_Urbain
    {
        /// <summary>
        /// Réseau de chaleur
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Réseau de chaleur")]
        reseau_de_chaleur = 0,

        /// <summary>
        /// Réseau de froid
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Réseau de froid")]
        reseau_de_froid = 1
    }
}
