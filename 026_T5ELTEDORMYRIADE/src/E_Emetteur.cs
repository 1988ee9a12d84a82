using RentaRo;

using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// This enum sits at namespace level, separate from the E_Emetteur nested inside
    /// T5_ELTEDOR_MYRIADE_Data. Both use the same codes 0 to 4, and they must stay aligned for the
    /// XML values to mean the same thing.
    /// </summary>
    public enum E_Emetteur
    {
        [System.Xml.Serialization.XmlEnum("0")]
        Sans_objet = 0,

        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,

        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,

        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible = 3,

        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        systemes_a_air = 4
    }
}
