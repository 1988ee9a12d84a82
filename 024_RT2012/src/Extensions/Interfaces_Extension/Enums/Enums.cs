using System;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
    /// <summary>
    ///  Emetteur Chauffage PGM Type
    /// </summary>
    public enum E_Type_Pgrm_Ch
    {
        /// <summary>
        /// Sans Horloge
        /// </summary>
        [RentaRo_Enum("Pas d'horloge (fonctionnement permanent)")]
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_Horloge = 0,

        /// <summary>
        /// Horloge à heure fixe
        /// </summary>
        [RentaRo_Enum("Horloge à heure fixe")]
        [System.Xml.Serialization.XmlEnum("1")]
        Horloge_Heure_Fixe = 1,

        /// <summary>
        /// Horloge à heure fixe avec controle ambiance
        /// </summary>
        [RentaRo_Enum("Horloge à heure fixe associée à un contrôle d’ambiance")]
        [System.Xml.Serialization.XmlEnum("2")]
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2,

        /// <summary>
        /// Optimiseur
        /// </summary>
        [RentaRo_Enum("Optimiseur")]
        [System.Xml.Serialization.XmlEnum("3")]
        Optimiseur = 3
    }

    /// <summary>
    /// Emetteur FroidPGM Type
    /// </summary>
    public enum E_Type_Pgrm_Fr
    {
        /// <summary>
        /// Sans Horloge
        /// </summary>
        [RentaRo_Enum("Pas d'horloge (fonctionnement permanent)")]
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_Horloge = 0,

        /// <summary>
        /// Horloge à heure fixe
        /// </summary>
        [RentaRo_Enum("Horloge à heure fixe")]
        [System.Xml.Serialization.XmlEnum("1")]
        Horloge_Heure_Fixe = 1,

        /// <summary>
        /// Horloge à heure fixe avec controle ambiance
        /// </summary>
        [RentaRo_Enum("Horloge à heure fixe associée à un contrôle d’ambiance")]
        [System.Xml.Serialization.XmlEnum("2")]
        Horloge_Heure_Fixe_Avec_Controle_Ambiance = 2
    }
}
