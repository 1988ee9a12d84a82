using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Starts at 1 with no member for 0, so default(E_Type_Emetteur_Jalvavik) is unnamed. Labels
    /// run from high-inertia floor and ceiling emitters down to air systems.
    /// </summary>
    public enum E_Type_Emetteur_Jalvavik
    {
        [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissants d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissants d'inertie faible")]
        VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        Systemes_a_air = 4
    }
}
