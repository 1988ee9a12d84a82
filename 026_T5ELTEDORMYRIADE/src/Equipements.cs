/*
 * Declares four enums of three choices each, a Sans_objet at 0 followed by two options at 1 and 2.
 * Each member's XmlEnum code equals its numeric value, so a cast to int and the text an
 * XmlSerializer reads or writes agree. Most members also carry a RentaRo_Enum text, but Sans_objet
 * has none in the compressor enum or in E_Id_Fou_Gen.
 */
using RentaRo;

using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Uses the same codes 0, 1 and 2 as E_Ex_Valeur_Certifiee nested in T5_ELTEDOR_MYRIADE_Data,
    /// but the two are separate types.
    /// </summary>
    public enum E_Existe_Valeur_Certifiee
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree = 2
    }

    public enum E_Fonctionnement_Compresseur
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Code 1's text covers continuous running or on-off cycles, while code 2 covers on-off
        /// cycles only; the burner enum below follows the same split.
        /// </summary>
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        [XmlEnum("1")]
        Fonctionnement_mode_continu_compresseur = 1,

        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        [XmlEnum("2")]
        Fonctionnement_cycle_marche_arret_compresseur = 2
    }

    public enum E_Fonctionnement_Bruleur
    {
        [RentaRo_Enum("Sans objet")]
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement en mode continu du brûleur ou en cycles marche arrêt")]
        Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret = 1,

        [RentaRo_Enum("Fonctionnement en cycles marche arrêt du brûleur")]
        [XmlEnum("2")]
        Fonctionnement_cycles_marche_arret_bruleur = 2
    }

    public enum E_Id_Fou_Gen
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("ECS seule")]
        ECS_Seule = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Chauffage et ECS")]
        Chauffage_Et_ECS = 2

        
    };
}
