// Brought from 046_RE2020 (E_Isolation_Reseau_Urbain.cs): the only copy of E_Isolation_Reseau_Urbain in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Isolation_Reseau_Urbain
    {
        /// <summary>
        /// This is the only member without a RentaRo_Enum label.
        /// </summary>
        [XmlEnum("0")] Sans_objet = 0,
        /// <summary>
        /// Each step up in code lowers both classes by one: code 1 is secondary 4/primary 5, and
        /// code 4 is secondary 1/primary 2.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Isolation du secondaire classe 4 et isolation du primaire classe 5")] classe_secondaire_4_primaire_5 = 1,
        [XmlEnum("2"), RentaRo_Enum("Isolation du secondaire classe 3 et isolation du primaire classe 4")] classe_secondaire_3_primaire_4 = 2,
        [XmlEnum("3"), RentaRo_Enum("Isolation du secondaire classe 2 et isolation du primaire classe 3")] classe_secondaire_2_primaire_3 = 3,
        [XmlEnum("4"), RentaRo_Enum("Isolation du secondaire classe 1 et isolation du primaire classe 2")] classe_secondaire_1_primaire_2 = 4
    }
}
